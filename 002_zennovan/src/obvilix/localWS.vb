' Defines the data shapes and callback types a client uses to exchange messages with a SOAP web
' service. The enum and data classes are turned into and out of XML elements by XmlSerializer, all
' in one shared XML namespace. Each data class keeps private fields behind public read/write
' properties, because XmlSerializer only reads and writes public settable members. The nesting
' follows the message layout: Customers wraps Customer records, SynchAccounts wraps
' AccountingPayments and SalesTax, and CorpInfo carries Store and SupportedSoftware arrays. Each
' completed-event class keeps the finished call's results array and exposes its first entry as a
' typed Result, which a handler with the matching delegate signature reads.
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace obvilix
    '''<remarks/>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://LorvoRia.com/"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420")> _
    Public Enum IncomeType

        '''<remarks/>
        Department

        '''<remarks/>
        Tender

        '''<remarks/>
        SalesTax

        '''<remarks/>
        SalesItem

        '''<remarks/>
        SoftwareItem

        '''<remarks/>
        Payment

        '''<remarks/>
        IncomeTypeIncome

        '''<remarks/>
        IncomeTypeAsset
    End Enum

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class Customers

        ''' <summary>
        ''' Holds the customer records, serialized as a List element with one child per Customer. It
        ''' stays Nothing when the message has no List element and becomes an empty array when the
        ''' element is present but empty, so readers must handle both cases.
        ''' </summary>
        Private listField() As Customer

        '''<remarks/>
        Public Property List() As Customer()
            Get
                ' Returns the stored array itself, not a copy, so a caller who edits its elements
                ' changes this object too.
                Return Me.listField
            End Get
            Set(ByVal value As Customer())
                ' Keeps the reference as given with no check. Nothing is accepted and simply drops
                ' the List element when serializing.
                Me.listField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class Customer

        ''' <summary>
        ''' Integer key of the customer. As a value type it starts at 0 and is always written, so a
        ''' 0 on the wire cannot be told apart from a key that was never set.
        ''' </summary>
        Private customerIDField As Integer

        ''' <summary>
        ''' Every text field from here on stays Nothing until set. XmlSerializer skips a Nothing
        ''' string entirely but writes an empty string as an empty element, so the two read back
        ''' differently: a missing value comes back as Nothing and an empty one as an empty string.
        ''' </summary>
        Private firstNameField As String

        Private lastNameField As String

        Private titleField As String

        Private companyField As String

        ''' <summary>
        ''' The address parts are separate free-text strings with no format or length checks, so
        ''' Zip, State and Country hold whatever text the sender supplied.
        ''' </summary>
        Private address1Field As String

        Private address2Field As String

        Private cityField As String

        Private stateField As String

        Private zipField As String

        Private countryField As String

        Private phoneNumberField As String

        Private faxNumberField As String

        Private emailAddressField As String

        Private termsNameField As String

        ''' <summary>
        ''' The account number is kept as a String rather than a number, so leading zeros and
        ''' letters survive the round trip.
        ''' </summary>
        Private accountNumberField As String

        ''' <summary>
        ''' Held as a Double, a binary floating value, so an amount such as 0.1 is stored only
        ''' approximately. Like the ID, it defaults to 0 and is always written.
        ''' </summary>
        Private creditLimitField As Double

        ''' <summary>
        ''' Nested wrapper whose List holds this customer's TranToQB entries. It is Nothing until
        ''' assigned, so check it before reading List.
        ''' </summary>
        Private transactionsToQBField As TransToQB

        '''<remarks/>
        Public Property CustomerID() As Integer
            Get
                Return Me.customerIDField
            End Get
            Set(ByVal value As Integer)
                Me.customerIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set(ByVal value As String)
                Me.firstNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set(ByVal value As String)
                Me.lastNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set(ByVal value As String)
                Me.titleField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Company() As String
            Get
                Return Me.companyField
            End Get
            Set(ByVal value As String)
                Me.companyField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Address1() As String
            Get
                Return Me.address1Field
            End Get
            Set(ByVal value As String)
                Me.address1Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property Address2() As String
            Get
                Return Me.address2Field
            End Get
            Set(ByVal value As String)
                Me.address2Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set(ByVal value As String)
                Me.cityField = value
            End Set
        End Property

        '''<remarks/>
        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set(ByVal value As String)
                Me.stateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Zip() As String
            Get
                Return Me.zipField
            End Get
            Set(ByVal value As String)
                Me.zipField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set(ByVal value As String)
                Me.countryField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PhoneNumber() As String
            Get
                Return Me.phoneNumberField
            End Get
            Set(ByVal value As String)
                Me.phoneNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property FaxNumber() As String
            Get
                Return Me.faxNumberField
            End Get
            Set(ByVal value As String)
                Me.faxNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property EmailAddress() As String
            Get
                Return Me.emailAddressField
            End Get
            Set(ByVal value As String)
                Me.emailAddressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TermsName() As String
            Get
                Return Me.termsNameField
            End Get
            Set(ByVal value As String)
                Me.termsNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AccountNumber() As String
            Get
                Return Me.accountNumberField
            End Get
            Set(ByVal value As String)
                Me.accountNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CreditLimit() As Double
            Get
                Return Me.creditLimitField
            End Get
            Set(ByVal value As Double)
                Me.creditLimitField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TransactionsToQB() As TransToQB
            Get
                Return Me.transactionsToQBField
            End Get
            Set(ByVal value As TransToQB)
                ' Stores the wrapper by reference, so later edits to the passed object are seen
                ' through this customer.
                Me.transactionsToQBField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class SalesTax

        ''' <summary>
        ''' The single sales tax total, written as one SalesTaxTotal element. If the message carries
        ''' no such element, it stays 0 after reading.
        ''' </summary>
        Private salesTaxTotalField As Double

        '''<remarks/>
        Public Property SalesTaxTotal() As Double
            Get
                Return Me.salesTaxTotalField
            End Get
            Set(ByVal value As Double)
                Me.salesTaxTotalField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class AccountingPayments

        ''' <summary>
        ''' Text sent in the same message as the payment list. Like the other strings, it is left
        ''' out of the XML when Nothing.
        ''' </summary>
        Private emailAddressField As String

        ''' <summary>
        ''' Backing array for AccountingPayments1. The XmlArray attribute on the property names its
        ''' wrapper element AccountingPayments, so renaming the property does not change the XML,
        ''' but changing that attribute text does.
        ''' </summary>
        Private accountingPayments1Field() As AccountingPayment

        '''<remarks/>
        Public Property EmailAddress() As String
            Get
                Return Me.emailAddressField
            End Get
            Set(ByVal value As String)
                Me.emailAddressField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArray("AccountingPayments")> _
        Public Property AccountingPayments1() As AccountingPayment()
            Get
                ' Returns the array by reference, and it is Nothing when no wrapper element was
                ' read.
                Return Me.accountingPayments1Field
            End Get
            Set(ByVal value As AccountingPayment())
                Me.accountingPayments1Field = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class CorpInfo

        ''' <summary>
        ''' Integer ID behind the property CoprorateID. The XML element name is taken from the
        ''' property exactly as spelled, so renaming the property changes which element the
        ''' serializer writes and expects.
        ''' </summary>
        Private coprorateIDField As Integer

        Private nameField As String

        ''' <summary>
        ''' Guid is a structure, so this field always holds a value and is always written, in its
        ''' string form.
        ''' </summary>
        Private webKeyField As System.Guid

        ''' <summary>
        ''' Stores of this corporation, written as a Stores element with one child per Store. It is
        ''' Nothing when none were sent.
        ''' </summary>
        Private storesField() As Store

        ''' <summary>
        ''' Entries that pair an application value with a location string. The wrapper element is
        ''' named SoftLocations, after the property.
        ''' </summary>
        Private softLocationsField() As SupportedSoftware

        '''<remarks/>
        Public Property CoprorateID() As Integer
            Get
                Return Me.coprorateIDField
            End Get
            Set(ByVal value As Integer)
                Me.coprorateIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property WebKey() As System.Guid
            Get
                Return Me.webKeyField
            End Get
            Set(ByVal value As System.Guid)
                Me.webKeyField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Stores() As Store()
            Get
                Return Me.storesField
            End Get
            Set(ByVal value As Store())
                Me.storesField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SoftLocations() As SupportedSoftware()
            Get
                Return Me.softLocationsField
            End Get
            Set(ByVal value As SupportedSoftware())
                Me.softLocationsField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class Store

        ''' <summary>
        ''' Numeric store key. Together with the name below it forms one Store element inside the
        ''' Stores array of CorpInfo.
        ''' </summary>
        Private storeIDField As Integer

        Private storeNameField As String

        '''<remarks/>
        Public Property StoreID() As Integer
            Get
                Return Me.storeIDField
            End Get
            Set(ByVal value As Integer)
                Me.storeIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property StoreName() As String
            Get
                Return Me.storeNameField
            End Get
            Set(ByVal value As String)
                Me.storeNameField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class AccountingPayment

        ''' <summary>
        ''' The account identifier is a String, so a non-numeric key from the accounting side passes
        ''' through unchanged.
        ''' </summary>
        Private accountingAccountIDField As String

        Private accountingFullNameField As String

        ''' <summary>
        ''' Amount as a Double. It defaults to 0 and is always written, even when never set.
        ''' </summary>
        Private incomeAmountField As Double

        ''' <summary>
        ''' Written as the text of the IncomeType member name. An unset field holds Department, the
        ''' member with value 0. Reading a name that IncomeType does not contain makes
        ''' deserialization fail.
        ''' </summary>
        Private accountTypeField As IncomeType

        '''<remarks/>
        Public Property AccountingAccountID() As String
            Get
                Return Me.accountingAccountIDField
            End Get
            Set(ByVal value As String)
                Me.accountingAccountIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AccountingFullName() As String
            Get
                Return Me.accountingFullNameField
            End Get
            Set(ByVal value As String)
                Me.accountingFullNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property IncomeAmount() As Double
            Get
                Return Me.incomeAmountField
            End Get
            Set(ByVal value As Double)
                Me.incomeAmountField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AccountType() As IncomeType
            Get
                Return Me.accountTypeField
            End Get
            Set(ByVal value As IncomeType)
                Me.accountTypeField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class SupportedSoftware

        ''' <summary>
        ''' Typed as Object, so when writing, XmlSerializer tags the value with an xsi:type
        ''' attribute and can only handle types it knows. When reading, content of an unknown type
        ''' comes back as an array of XmlNode rather than a typed value.
        ''' </summary>
        Private accountingApplicationField As Object

        ''' <summary>
        ''' Free-text location paired with the application value above, with no check on its form.
        ''' </summary>
        Private locationField As String

        '''<remarks/>
        Public Property AccountingApplication() As Object
            Get
                Return Me.accountingApplicationField
            End Get
            Set(ByVal value As Object)
                Me.accountingApplicationField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Location() As String
            Get
                Return Me.locationField
            End Get
            Set(ByVal value As String)
                Me.locationField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetAccountingAccountsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results array handed in when the call finishes. Entry 0 holds the service's return
        ''' value, and Result reads only that entry.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly creates these objects. The exception, cancelled
        ''' and userState arguments go to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As AccountingAccount()
            Get
                ' Throws before the array is touched if the call failed or was cancelled. A set
                ' Error raises a TargetInvocationException wrapping it, and otherwise a set
                ' Cancelled raises an InvalidOperationException.
                Me.RaiseExceptionIfNecessary()
                ' Casts the stored reference to the array type. If entry 0 holds another type,
                ' this throws InvalidCastException; if it holds Nothing, Result returns Nothing.
                Return CType(Me.results(0), AccountingAccount())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class SynchronizeAccountsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Same layout as the other completion classes, with a Boolean reply in entry 0.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Passes the error, cancel flag and user state to the base class so that Result can check
        ''' them before reading.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Makes reading Result after a failed or cancelled call throw, instead of
                ' returning a misleading False.
                Me.RaiseExceptionIfNecessary()
                ' Converting Object to Boolean turns a Nothing entry into False. For example, if
                ' results(0) is Nothing, Result is False, the same as a real false reply.
                Return CType(Me.results(0), Boolean)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetAccountingPaymentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the finished call's values, with the SynchAccounts reply in entry 0.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend constructor that passes the error, cancel flag and user state to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As SynchAccounts
            Get
                ' Any failure or cancellation is raised here, so a handler should read Result only
                ' after checking Error and Cancelled, or inside a Try block.
                Me.RaiseExceptionIfNecessary()
                ' Returns the reply object as stored. A Nothing entry yields Nothing, so check it
                ' before reading SynchedPayments or SalesTax.
                Return CType(Me.results(0), SynchAccounts)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class SynchAccounts

        ''' <summary>
        ''' Payment lines returned together with the tax total below; either may be Nothing if the
        ''' reply omitted it.
        ''' </summary>
        Private synchedPaymentsField As AccountingPayments

        ''' <summary>
        ''' Tax total object; its SalesTaxTotal reads 0 both when the total was zero and when the
        ''' element was missing.
        ''' </summary>
        Private salesTaxField As SalesTax

        '''<remarks/>
        Public Property SynchedPayments() As AccountingPayments
            Get
                Return Me.synchedPaymentsField
            End Get
            Set(ByVal value As AccountingPayments)
                Me.synchedPaymentsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SalesTax() As SalesTax
            Get
                Return Me.salesTaxField
            End Get
            Set(ByVal value As SalesTax)
                Me.salesTaxField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class SendEmailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results array whose entry 0 is the Boolean reply.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Forwards the error, cancel flag and user state so that Result can raise them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Raises the stored failure or cancellation before any value is returned.
                Me.RaiseExceptionIfNecessary()
                ' As with the other Boolean reply, a Nothing entry converts to False, so False
                ' does not prove the service answered.
                Return CType(Me.results(0), Boolean)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class WSLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results array whose entry 0 is the CorpInfo reply.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend constructor that stores the results after the base class keeps the error, cancel
        ''' flag and user state.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As CorpInfo
            Get
                ' Throws for a failed or cancelled call, so a handler that ignores Error sees the
                ' exception here.
                Me.RaiseExceptionIfNecessary()
                ' Returns the CorpInfo as stored, or Nothing if entry 0 was empty. Its Stores and
                ' SoftLocations arrays can still be Nothing.
                Return CType(Me.results(0), CorpInfo)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"), _
     System.ComponentModel.DesignerCategory("code"), _
     System.Diagnostics.DebuggerStepThrough(), _
     System.Xml.Serialization.XmlType([Namespace]:="http://LorvoRia.com/")> _
    Public Class TransToQB

        ''' <summary>
        ''' Array of TranToQB items written under a List element; it stays Nothing unless set or
        ''' read from the message.
        ''' </summary>
        Private listField() As TranToQB

        '''<remarks/>
        Public Property List() As TranToQB()
            Get
                Return Me.listField
            End Get
            Set(ByVal value As TranToQB())
                ' Stores the given array reference without copying or checking it.
                Me.listField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetCustomersAccountsTransactionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Results array whose entry 0 is the Customers reply.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend constructor that passes the error, cancel flag and user state to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Customers
            Get
                ' Raises the stored error or cancellation before the results are read.
                Me.RaiseExceptionIfNecessary()
                ' Returns the Customers wrapper or Nothing. Its List, and each customer's
                ' TransactionsToQB, may also be Nothing.
                Return CType(Me.results(0), Customers)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub GetAccountingAccountsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountingAccountsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub SynchronizeAccountsCompletedEventHandler(ByVal sender As Object, ByVal e As SynchronizeAccountsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub GetAccountingPaymentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountingPaymentsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub SendEmailCompletedEventHandler(ByVal sender As Object, ByVal e As SendEmailCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub WSLoginCompletedEventHandler(ByVal sender As Object, ByVal e As WSLoginCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")> _
    Public Delegate Sub GetCustomersAccountsTransactionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomersAccountsTransactionsCompletedEventArgs)

End Namespace
