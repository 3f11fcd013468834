' Stand-in for the back-office web service (obvilix.Accounting, CLAccountingWS/Accounting.asmx),
' which can't be had here. It answers the client's SOAP 1.1 document/literal calls on a localhost
' port, reading each request and writing each reply with the client's own types, and takes its
' data from an XML file (data.xml beside it): corporations with their login, stores, software,
' POS accounts and their mappings, sales, and house-account customers. Mappings are written back
' into that file, and each e-mail is appended to outbox.txt beside it.
' Usage: AccountingService.exe <data file> [url prefix, by default http://localhost:8731/]

Public Module Service

    Private Const ServiceNamespace As String = "http://ledgerservice.example/"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private _dataPath As String
    Private _data As XDocument

    Sub Main(ByVal args() As String)
        Start(args(0), If(args.Length > 1, args(1), "http://localhost:8731/"))
        Console.WriteLine("Accounting service stand-in listening")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(ByVal dataPath As String, ByVal prefix As String)
        _dataPath = IO.Path.GetFullPath(dataPath)
        _data = XDocument.Load(_dataPath)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim worker As New Threading.Thread(Sub()
                                               While True
                                                   Answer(listener.GetContext())
                                               End While
                                           End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Answer(ByVal context As Net.HttpListenerContext)
        Dim reader As XmlReader = XmlReader.Create(context.Request.InputStream)
        ' Only a SOAP 1.1 envelope is looked for here, whereas an ASMX service also accepts SOAP
        ' 1.2 requests by default.
        reader.ReadToFollowing("Body", SoapNamespace)
        reader.Read()
        reader.MoveToContent()
        ' The method is chosen by the first element inside the Body, and the SOAPAction header is
        ' never read; an ASMX service routes by that header by default.
        Dim name As String = reader.LocalName
        ' The wire follows the client's method: its parameters in, its XxxResult out.
        Dim client As MethodInfo = GetType(Accounting).GetMethod(name)
        Dim importer As New XmlReflectionImporter
        Dim request As XmlMembersMapping = importer.ImportMembersMapping(name, ServiceNamespace, client.GetParameters().Select(Function(p) New XmlReflectionMember With {.MemberName = p.Name, .MemberType = p.ParameterType}).ToArray(), True)
        Dim response As XmlMembersMapping = importer.ImportMembersMapping(name & "Response", ServiceNamespace, {New XmlReflectionMember With {.MemberName = name & "Result", .MemberType = client.ReturnType}}, True)
        Dim serializers() As XmlSerializer = XmlSerializer.FromMappings({request, response})

        Dim output As New IO.MemoryStream
        Dim writer As XmlWriter = XmlWriter.Create(output)
        writer.WriteStartElement("soap", "Envelope", SoapNamespace)
        writer.WriteStartElement("soap", "Body", SoapNamespace)
        Try
            Dim result As Object
            SyncLock _data
                result = GetType(Service).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, DirectCast(serializers(0).Deserialize(reader), Object()))
            End SyncLock
            serializers(1).Serialize(writer, New Object() {result})
        Catch ex As TargetInvocationException
            context.Response.StatusCode = 500
            writer.WriteStartElement("soap", "Fault", SoapNamespace)
            writer.WriteElementString("faultcode", "soap:Server")
            writer.WriteElementString("faultstring", ex.InnerException.Message)
            writer.WriteStartElement("detail")
            writer.WriteStartElement("ExceptionDetails")
            writer.WriteElementString("ExceptionTarget", name)
            writer.WriteElementString("ExceptionMessage", ex.InnerException.Message)
        End Try
        writer.WriteEndDocument()
        writer.Flush()
        context.Response.ContentType = "text/xml; charset=utf-8"
        output.WriteTo(context.Response.OutputStream)
        context.Response.Close()
    End Sub

#Region "Data"
    Private Function Corporation(ByVal corporateID As Integer, ByVal auth As Guid?) As XElement
        Dim corp As XElement = _data.Root.<CorpInfo>.First(Function(c) CInt(c.@CoprorateID) = corporateID)
        If auth.HasValue AndAlso New Guid(corp.@WebKey) <> auth.Value Then
            Throw New UnauthorizedAccessException("Invalid web key.")
        End If
        Return corp
    End Function

    ' The store IDs joined with commas; "-1" stands for every store of the corporation.
    Private Function InStores(ByVal record As XElement, ByVal stores As String) As Boolean
        Return stores = "-1" OrElse stores.Split(","c).Select(AddressOf Integer.Parse).Contains(CInt(record.@StoreID))
    End Function

    Private Function InPeriod(ByVal record As XElement, ByVal startDate As Date, ByVal endDate As Date, ByVal dateAttribute As String) As Boolean
        Dim recordDate As Date = Date.Parse(record.Attribute(dateAttribute).Value, Globalization.CultureInfo.InvariantCulture)
        Return recordDate > startDate AndAlso recordDate <= endDate
    End Function

    ' Each attribute that names a property of T sets it.
    Private Function Fill(Of T As New)(ByVal record As XElement) As T
        Dim result As New T
        For Each a As XAttribute In record.Attributes()
            Dim p As PropertyInfo = GetType(T).GetProperty(a.Name.LocalName)
            If p Is Nothing Then Continue For
            p.SetValue(result, If(p.PropertyType.IsEnum, [Enum].Parse(p.PropertyType, a.Value), Convert.ChangeType(a.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture)), Nothing)
        Next
        Return result
    End Function
#End Region

#Region "Methods"
    Private Function WSLogin(ByVal userName As String, ByVal password As String) As CorpInfo
        Dim corp As XElement = _data.Root.<CorpInfo>.FirstOrDefault(Function(c) c.@Email = userName AndAlso c.@Password = password)
        If corp Is Nothing Then
            Throw New UnauthorizedAccessException("Invalid RalreZo Logon parameters")
        End If
        Return New CorpInfo With {.CoprorateID = CInt(corp.@CoprorateID), .Name = corp.@Name, .WebKey = New Guid(corp.@WebKey),
                                  .Stores = corp.<Store>.Select(Function(s) Fill(Of Store)(s)).ToArray(),
                                  .SoftLocations = corp.<SupportedSoftware>.Select(Function(s) Fill(Of SupportedSoftware)(s)).ToArray()}
    End Function

    Private Function GetAccountingAccounts(ByVal CorporateID As Integer, ByVal StoreID As String, ByVal auth As Guid, ByVal incomeType As IncomeType) As AccountingAccount()
        Return Corporation(CorporateID, auth).<AccountingAccount>.Where(Function(a) a.@IncomeType = incomeType.ToString AndAlso InStores(a, StoreID)).Select(Function(a) Fill(Of AccountingAccount)(a)).ToArray()
    End Function

    Private Function SynchronizeAccounts(ByVal corporateID As Integer, ByVal StoreID As String, ByVal auth As Guid, ByVal accounts() As AccountingAccount) As Boolean
        Dim corp As XElement = Corporation(corporateID, auth)
        For Each account As AccountingAccount In If(accounts, {})
            Dim record As XElement = corp.<AccountingAccount>.First(Function(a) CInt(a.@RalreZoID) = account.RalreZoID AndAlso InStores(a, StoreID))
            record.SetAttributeValue("AccountingAccountID", account.AccountingAccountID)
            record.SetAttributeValue("AccountingAccountDescription", account.AccountingAccountDescription)
        Next
        _data.Save(_dataPath)
        Return True
    End Function

    ' The period's total of each mapped department and tender, and the period's sales tax; Nothing
    ' when the period has no sales.
    Private Function GetAccountingPayments(ByVal CorporateID As Integer, ByVal storeID As String, ByVal auth As Guid, ByVal startDate As Date, ByVal endDate As Date) As SynchAccounts
        Dim corp As XElement = Corporation(CorporateID, auth)
        Dim sales = corp.<Sale>.Where(Function(s) InStores(s, storeID) AndAlso InPeriod(s, startDate, endDate, "Date")).ToList()
        If sales.Count = 0 Then Return Nothing
        Dim payments = From a In corp.<AccountingAccount> Where a.@AccountingAccountID IsNot Nothing
                       Select New AccountingPayment With {.AccountingAccountID = a.@AccountingAccountID, .AccountingFullName = a.@AccountingAccountDescription,
                                                          .AccountType = If(a.@IncomeType = IncomeType.IncomeTypeIncome.ToString, IncomeType.SalesItem, IncomeType.Payment),
                                                          .IncomeAmount = sales.Elements().Where(Function(l) l.@RalreZoID = a.@RalreZoID).Sum(Function(l) XmlConvert.ToDouble(l.@Amount))}
        Return New SynchAccounts With {.SynchedPayments = New AccountingPayments With {.EmailAddress = corp.@EmailAddress, .AccountingPayments1 = payments.Where(Function(p) p.IncomeAmount <> 0).ToArray()},
                                       .SalesTax = New SalesTax With {.SalesTaxTotal = sales.Sum(Function(s) XmlConvert.ToDouble(s.@SalesTaxTotal))}}
    End Function

    ' The customers with house-account transactions in the period; Nothing when there are none.
    Private Function GetCustomersAccountsTransactions(ByVal corporateID As Integer, ByVal stores As String, ByVal startDate As Date, ByVal endDate As Date) As Customers
        Dim list As New List(Of Customer)
        For Each record As XElement In Corporation(corporateID, Nothing).<Customer>
            Dim customer As Customer = Fill(Of Customer)(record)
            customer.TransactionsToQB = New TransToQB With {.List = record.<TranToQB>.Where(Function(t) InStores(t, stores) AndAlso InPeriod(t, startDate, endDate, "TransactionDate")).Select(Function(t) Fill(Of TranToQB)(t)).ToArray()}
            If customer.TransactionsToQB.List.Length > 0 Then list.Add(customer)
        Next
        Return If(list.Count > 0, New Customers With {.List = list.ToArray()}, Nothing)
    End Function

    Private Function SendEmail(ByVal corporateID As Integer, ByVal auth As Guid, ByVal subject As String, ByVal body As String) As Boolean
        Dim corp As XElement = Corporation(corporateID, auth)
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(_dataPath), "outbox.txt"),
                              String.Format("To: {0}{4}Date: {1}{4}Subject: {2}{4}{4}{3}{4}----{4}", corp.@EmailAddress, DateTime.Now, subject, body, Environment.NewLine))
        Return True
    End Function
#End Region

End Module
