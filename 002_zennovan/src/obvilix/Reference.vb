' Provides a SOAP client for an accounting web service, plus the XML-serializable account and
' transaction records it exchanges. Each remote operation is offered three ways. The blocking call
' passes its arguments through Invoke and casts the first returned value. Two Async overloads post
' the same arguments through InvokeAsync and later raise a matching Completed event. The endpoint
' is read from application settings at construction. The Url and UseDefaultCredentials properties
' share a flag, so credentials switched on automatically for a local endpoint are dropped when the
' client is pointed at another host.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace obvilix
    
    ''' <summary>
    ''' Client bound to the AccountingSoap binding. The XmlInclude entry registers SupportedSoftware
    ''' arrays with the serializer, although no operation signature in this class names that type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AccountingSoap", [Namespace]:="http://ledgerservice.example/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SupportedSoftware()))>  _
    Public Class Accounting
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' These six completion delegates, one per operation, are each built on the first async
        ''' call of that operation and reused afterwards. InvokeAsync calls the stored delegate back
        ''' with an InvokeCompletedEventArgs once the reply, fault or cancellation is known.
        ''' </summary>
        Private GetAccountingAccountsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SynchronizeAccountsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAccountingPaymentsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WSLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomersAccountsTransactionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True once any caller assigns UseDefaultCredentials, and is also True when the
        ''' constructor found a non-local endpoint. Only while it is False can the Url setter switch
        ''' default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' For a localhost endpoint on port 1024 or above, default credentials are turned on
        ''' through the shadowing property, which also marks them explicit. The flag must then be
        ''' reset to False on the next line. Swapping those two lines would stop a later Url change
        ''' from undoing the automatic credentials.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.zennovan_obvilix_Accounting
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint counts as explicit, so later Url changes never
                ' touch its credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can revoke credentials that were only
        ''' granted because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when all three conditions hold: the old URL is
                ' local, no caller set credentials, and the new URL is not local. Example: moving
                ' from localhost on port 8080 to a remote host clears them. Moving between two
                ' local ports, or moving after a caller set UseDefaultCredentials, leaves them
                ' unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old URL is tested above before this assignment replaces it, so the test must
                ' come first.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, marks credentials as the caller's choice and
        ''' turns off the automatic reset in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event is raised once per finished async call of its operation. If no handler is
        ''' attached when the call finishes, the result is discarded.
        ''' </summary>
        Public Event GetAccountingAccountsCompleted As GetAccountingAccountsCompletedEventHandler
        
        Public Event SynchronizeAccountsCompleted As SynchronizeAccountsCompletedEventHandler
        
        Public Event GetAccountingPaymentsCompleted As GetAccountingPaymentsCompletedEventHandler
        
        Public Event SendEmailCompleted As SendEmailCompletedEventHandler
        
        Public Event WSLoginCompleted As WSLoginCompletedEventHandler
        
        Public Event GetCustomersAccountsTransactionsCompleted As GetCustomersAccountsTransactionsCompletedEventHandler
        
        ''' <summary>
        ''' The attribute fixes the SOAP action, the request and response namespaces, literal
        ''' encoding and a wrapped body. The object array passed to Invoke must therefore list the
        ''' values in the same order as the declared parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/GetAccountingAccounts", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountingAccounts(ByVal CorporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal incomeType As IncomeType) As AccountingAccount()
            ' Invoke locates this method by name, serializes the array in parameter order and
            ' blocks until the reply arrives, throwing if the service returns a fault. results(0)
            ' holds the return value.
            Dim results() As Object = Me.Invoke("GetAccountingAccounts", New Object() {CorporateID, StoreID, auth, incomeType})
            Return CType(results(0),AccountingAccount())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the Completed event cannot tell this call apart from
        ''' other calls of the same operation.
        ''' </summary>
        Public Overloads Sub GetAccountingAccountsAsync(ByVal CorporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal incomeType As IncomeType)
            Me.GetAccountingAccountsAsync(CorporateID, StoreID, auth, incomeType, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns immediately. The completion callback runs later, on the synchronization context
        ''' that was current when the call started.
        ''' </summary>
        Public Overloads Sub GetAccountingAccountsAsync(ByVal CorporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal incomeType As IncomeType, ByVal userState As Object)
            ' The delegate is created lazily and cached, so repeated async calls share one
            ' instance.
            If (Me.GetAccountingAccountsOperationCompleted Is Nothing) Then
                Me.GetAccountingAccountsOperationCompleted = AddressOf Me.OnGetAccountingAccountsOperationCompleted
            End If
            Me.InvokeAsync("GetAccountingAccounts", New Object() {CorporateID, StoreID, auth, incomeType}, Me.GetAccountingAccountsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reads the hidden field that VB creates for the event (the event name with Event
        ''' appended) so that nothing is built when nobody listens. It then repackages the base
        ''' results, error, cancel flag and userState into the typed event arguments.
        ''' </summary>
        Private Sub OnGetAccountingAccountsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAccountingAccountsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAccountingAccountsCompleted(Me, New GetAccountingAccountsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the whole accounts array in a single message, serialized as AccountingAccount
        ''' elements inside the wrapped request, and returns the service's Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/SynchronizeAccounts", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SynchronizeAccounts(ByVal corporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal accounts() As AccountingAccount) As Boolean
            Dim results() As Object = Me.Invoke("SynchronizeAccounts", New Object() {corporateID, StoreID, auth, accounts})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SynchronizeAccountsAsync(ByVal corporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal accounts() As AccountingAccount)
            Me.SynchronizeAccountsAsync(corporateID, StoreID, auth, accounts, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy delegate caching and asynchronous dispatch as the other Async overloads,
        ''' carrying the accounts array as the fourth argument.
        ''' </summary>
        Public Overloads Sub SynchronizeAccountsAsync(ByVal corporateID As Integer, ByVal StoreID As String, ByVal auth As System.Guid, ByVal accounts() As AccountingAccount, ByVal userState As Object)
            If (Me.SynchronizeAccountsOperationCompleted Is Nothing) Then
                Me.SynchronizeAccountsOperationCompleted = AddressOf Me.OnSynchronizeAccountsOperationCompleted
            End If
            Me.InvokeAsync("SynchronizeAccounts", New Object() {corporateID, StoreID, auth, accounts}, Me.SynchronizeAccountsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SynchronizeAccountsCompleted only when a handler is attached, carrying the
        ''' Boolean result array.
        ''' </summary>
        Private Sub OnSynchronizeAccountsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SynchronizeAccountsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SynchronizeAccountsCompleted(Me, New SynchronizeAccountsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' startDate and endDate are written as xsd dateTime values. Each Date's Kind decides which
        ''' time-zone offset, if any, is written, so local and UTC values produce different text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/GetAccountingPayments", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountingPayments(ByVal CorporateID As Integer, ByVal storeID As String, ByVal auth As System.Guid, ByVal startDate As Date, ByVal endDate As Date) As SynchAccounts
            Dim results() As Object = Me.Invoke("GetAccountingPayments", New Object() {CorporateID, storeID, auth, startDate, endDate})
            Return CType(results(0),SynchAccounts)
        End Function
        
        Public Overloads Sub GetAccountingPaymentsAsync(ByVal CorporateID As Integer, ByVal storeID As String, ByVal auth As System.Guid, ByVal startDate As Date, ByVal endDate As Date)
            Me.GetAccountingPaymentsAsync(CorporateID, storeID, auth, startDate, endDate, Nothing)
        End Sub
        
        ''' <summary>
        ''' The argument order here must match GetAccountingPayments exactly, because both calls
        ''' send the same operation name.
        ''' </summary>
        Public Overloads Sub GetAccountingPaymentsAsync(ByVal CorporateID As Integer, ByVal storeID As String, ByVal auth As System.Guid, ByVal startDate As Date, ByVal endDate As Date, ByVal userState As Object)
            If (Me.GetAccountingPaymentsOperationCompleted Is Nothing) Then
                Me.GetAccountingPaymentsOperationCompleted = AddressOf Me.OnGetAccountingPaymentsOperationCompleted
            End If
            Me.InvokeAsync("GetAccountingPayments", New Object() {CorporateID, storeID, auth, startDate, endDate}, Me.GetAccountingPaymentsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAccountingPaymentsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAccountingPaymentsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAccountingPaymentsCompleted(Me, New GetAccountingPaymentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the account operations, this one takes no store ID. The subject and body travel
        ''' as plain string elements in the SOAP body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/SendEmail", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendEmail(ByVal corporateID As Integer, ByVal auth As System.Guid, ByVal subject As String, ByVal body As String) As Boolean
            Dim results() As Object = Me.Invoke("SendEmail", New Object() {corporateID, auth, subject, body})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SendEmailAsync(ByVal corporateID As Integer, ByVal auth As System.Guid, ByVal subject As String, ByVal body As String)
            Me.SendEmailAsync(corporateID, auth, subject, body, Nothing)
        End Sub
        
        Public Overloads Sub SendEmailAsync(ByVal corporateID As Integer, ByVal auth As System.Guid, ByVal subject As String, ByVal body As String, ByVal userState As Object)
            If (Me.SendEmailOperationCompleted Is Nothing) Then
                Me.SendEmailOperationCompleted = AddressOf Me.OnSendEmailOperationCompleted
            End If
            Me.InvokeAsync("SendEmail", New Object() {corporateID, auth, subject, body}, Me.SendEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendEmailCompleted(Me, New SendEmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation here without a corporate ID or auth Guid. It takes a user name and
        ''' password and returns the CorpInfo cast from results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/WSLogin", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WSLogin(ByVal userName As String, ByVal password As String) As CorpInfo
            Dim results() As Object = Me.Invoke("WSLogin", New Object() {userName, password})
            Return CType(results(0),CorpInfo)
        End Function
        
        Public Overloads Sub WSLoginAsync(ByVal userName As String, ByVal password As String)
            Me.WSLoginAsync(userName, password, Nothing)
        End Sub
        
        Public Overloads Sub WSLoginAsync(ByVal userName As String, ByVal password As String, ByVal userState As Object)
            If (Me.WSLoginOperationCompleted Is Nothing) Then
                Me.WSLoginOperationCompleted = AddressOf Me.OnWSLoginOperationCompleted
            End If
            Me.InvokeAsync("WSLogin", New Object() {userName, password}, Me.WSLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnWSLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.WSLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WSLoginCompleted(Me, New WSLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no auth Guid. stores is a single string rather than an array, so any list of
        ''' stores must be encoded into it by the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ledgerservice.example/GetCustomersAccountsTransactions", RequestNamespace:="http://ledgerservice.example/", ResponseNamespace:="http://ledgerservice.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomersAccountsTransactions(ByVal corporateID As Integer, ByVal stores As String, ByVal startDate As Date, ByVal endDate As Date) As Customers
            Dim results() As Object = Me.Invoke("GetCustomersAccountsTransactions", New Object() {corporateID, stores, startDate, endDate})
            Return CType(results(0),Customers)
        End Function
        
        Public Overloads Sub GetCustomersAccountsTransactionsAsync(ByVal corporateID As Integer, ByVal stores As String, ByVal startDate As Date, ByVal endDate As Date)
            Me.GetCustomersAccountsTransactionsAsync(corporateID, stores, startDate, endDate, Nothing)
        End Sub
        
        Public Overloads Sub GetCustomersAccountsTransactionsAsync(ByVal corporateID As Integer, ByVal stores As String, ByVal startDate As Date, ByVal endDate As Date, ByVal userState As Object)
            If (Me.GetCustomersAccountsTransactionsOperationCompleted Is Nothing) Then
                Me.GetCustomersAccountsTransactionsOperationCompleted = AddressOf Me.OnGetCustomersAccountsTransactionsOperationCompleted
            End If
            Me.InvokeAsync("GetCustomersAccountsTransactions", New Object() {corporateID, stores, startDate, endDate}, Me.GetCustomersAccountsTransactionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomersAccountsTransactionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomersAccountsTransactionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCustomersAccountsTransactionsCompleted(Me, New GetCustomersAccountsTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call that was started with this same userState object; that
        ''' call's Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing, or the shared empty string instance, returns False before any Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A URL with no explicit port gets its scheme's default port (80 for http, 443 for
            ' https), so it fails this test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Data record for one account mapping, used in both directions: GetAccountingAccounts returns
    ''' these records and SynchronizeAccounts sends them back. Each public property serializes as an
    ''' element named exactly like the property, including the lower-case code. Renaming any
    ''' property therefore changes the message format.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ledgerservice.example/")>  _
    Public Class AccountingAccount
        
        ''' <summary>
        ''' Uses the same IncomeType type that GetAccountingAccounts takes as its filter argument.
        ''' </summary>
        Private incomeTypeField As IncomeType
        
        ''' <summary>
        ''' The value-type fields (this Integer and the IncomeType) are always serialized,
        ''' defaulting to 0 or the enum's zero value when unset. String fields that are Nothing are
        ''' left out of the message.
        ''' </summary>
        Private ralreZoIDField As Integer
        
        Private codeField As String
        
        Private descriptionField As String
        
        Private accountingAccountIDField As String
        
        Private accountingAccountDescriptionField As String
        
        Public Property IncomeType() As IncomeType
            Get
                Return Me.incomeTypeField
            End Get
            Set
                Me.incomeTypeField = value
            End Set
        End Property
        
        Public Property RalreZoID() As Integer
            Get
                Return Me.ralreZoIDField
            End Get
            Set
                Me.ralreZoIDField = value
            End Set
        End Property
        
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property AccountingAccountID() As String
            Get
                Return Me.accountingAccountIDField
            End Get
            Set
                Me.accountingAccountIDField = value
            End Set
        End Property
        
        Public Property AccountingAccountDescription() As String
            Get
                Return Me.accountingAccountDescriptionField
            End Get
            Set
                Me.accountingAccountDescriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Transaction record with amount, type, number, date and GL account fields, serialized in the
    ''' service's namespace. No operation signature in Accounting names this type directly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ledgerservice.example/")>  _
    Public Class TranToQB
        
        ''' <summary>
        ''' Stored as binary floating point and written as xsd double, so decimal amounts may not
        ''' round-trip exactly.
        ''' </summary>
        Private amountField As Double
        
        Private transactionTypeField As String
        
        Private transactionNumberField As String
        
        ''' <summary>
        ''' Always serialized as a full dateTime; an unset value is sent as DateTime.MinValue.
        ''' </summary>
        Private transactionDateField As Date
        
        Private gLAccountListIDField As String
        
        Private gLAccountDescriptionField As String
        
        Public Property Amount() As Double
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        Public Property TransactionType() As String
            Get
                Return Me.transactionTypeField
            End Get
            Set
                Me.transactionTypeField = value
            End Set
        End Property
        
        Public Property TransactionNumber() As String
            Get
                Return Me.transactionNumberField
            End Get
            Set
                Me.transactionNumberField = value
            End Set
        End Property
        
        Public Property TransactionDate() As Date
            Get
                Return Me.transactionDateField
            End Get
            Set
                Me.transactionDateField = value
            End Set
        End Property
        
        Public Property GLAccountListID() As String
            Get
                Return Me.gLAccountListIDField
            End Get
            Set
                Me.gLAccountListIDField = value
            End Set
        End Property
        
        Public Property GLAccountDescription() As String
            Get
                Return Me.gLAccountDescriptionField
            End Get
            Set
                Me.gLAccountDescriptionField = value
            End Set
        End Property
    End Class
    
End Namespace
