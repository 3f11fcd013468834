Imports System.Xml
Imports zennovan
Imports zennovan.obvilix

''' <summary>qb.vb and utility.vb against a copy of the sample company file.</summary>
Public Class CompanyFileTests

    Private ReadOnly _qb As qb

    Public Sub New()
        _qb = Connected()
    End Sub

    Private Shared Function Texts(ByVal xpath As String) As String()
        Return CompanyFile().SelectNodes(xpath).Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray()
    End Function

    ''' <summary>
    ''' Builds a new object on each call, so a change made in one test cannot reach another; the
    ''' blanks around the first name are there to check that the FullName expected below, '2001 -
    ''' Ann Lee', is built from trimmed parts after the customer ID.
    ''' </summary>
    Private Shared Function Ann() As Customer
        Return New Customer With {.CustomerID = 2001, .FirstName = " Ann ", .LastName = "Lee", .TermsName = "Net 30", .City = "Portland", .CreditLimit = 500}
    End Function

    <Fact>
    Public Sub GetAccountsGivesTheFilesAccountsOfOneType()
        ' Assert.Equal compares the sequences element by element, so the expected array fixes both
        ' which accounts come back and their order in the file.
        Dim reply As XmlDocument = _qb.GetAccounts("OtherCurrentLiability")

        Dim names = reply.SelectNodes("/QBXML/QBXMLMsgsRs/AccountQueryRs/AccountRet/FullName").Cast(Of XmlNode).Select(Function(n) n.InnerText)
        Assert.Equal({"Sales Tax Payable", "Gift Certificates"}, names)
    End Sub

    <Fact>
    Public Sub AddCustomerFindsACustomerByIdAndNameAndAddsOneThatIsMissing()
        Dim listID As String = _qb.AddCustomer(Ann, CorporateID, WebKey)

        ' The second call must return the ListID of the record that the first call added; the
        ' single ListID found under that FullName shows no second record was written.
        Assert.Equal(listID, _qb.AddCustomer(Ann, CorporateID, WebKey))
        Assert.Equal({listID}, Texts("//CustomerRet[FullName='2001 - Ann Lee']/ListID"))
        Assert.Equal({"Net 30"}, Texts("//CustomerRet[ListID='" & listID & "']/TermsRef/FullName"))
        ' A CreditLimit of 500 is expected to be written with two decimals.
        Assert.Equal({"500.00"}, Texts("//CustomerRet[ListID='" & listID & "']/CreditLimit"))
    End Sub

    <Fact>
    Public Sub ACustomerWithoutFirstNameOrKnownTermsIsAddedWithoutTermsAndANoticeIsMailed()
        ' A blank first name and terms that the file lacks: the FullName is expected to be just
        ' the ID and the last name, and the TermsRef is expected to be left out.
        Dim marsh As New Customer With {.CustomerID = 2002, .FirstName = " ", .LastName = "Marsh", .TermsName = "Net 99"}

        Dim listID As String = _qb.AddCustomer(marsh, CorporateID, WebKey)

        Assert.Equal({listID}, Texts("//CustomerRet[FullName='2002 - Marsh']/ListID"))
        Assert.Empty(Texts("//CustomerRet[ListID='" & listID & "']/TermsRef"))
        Assert.Contains("did not find Net 99 terms", Outbox())
    End Sub

    <Fact>
    Public Sub InvoicesCreditMemosAndPaymentsArePostedAndAnInvoiceOrCreditMemoOnlyOnce()
        Dim listID As String = _qb.AddCustomer(Ann, CorporateID, WebKey)
        Dim charge As New TranToQB With {.TransactionNumber = "9001", .TransactionDate = New Date(2026, 12, 1), .Amount = 1234.5, .GLAccountDescription = "Sales:Clothing"}
        Dim refund As New TranToQB With {.TransactionNumber = "9002", .TransactionDate = New Date(2026, 12, 2), .Amount = -12.5, .GLAccountDescription = "Sales:Clothing"}
        Dim payment As New TranToQB With {.TransactionNumber = "9003", .TransactionDate = New Date(2026, 12, 3), .Amount = -40}

        ' The first posting of each transaction gives False, and a repeated invoice or credit memo
        ' gives True; with the counts of one InvoiceRet and one CreditMemoRet below, the test
        ' treats True as "already in the file, not posted again".
        Assert.False(_qb.AddInvoice(listID, Ann, charge, CorporateID, WebKey))
        Assert.False(_qb.AddCreditMemo(listID, refund, CorporateID, WebKey))
        Assert.False(_qb.AddPayment(listID, payment, CorporateID, WebKey))
        Assert.True(_qb.AddInvoice(listID, Ann, charge, CorporateID, WebKey))
        Assert.True(_qb.AddCreditMemo(listID, refund, CorporateID, WebKey))

        ' Single throws unless exactly one item is named after the last part of the account
        ' ('Sales:Clothing' gives 'Clothing - Item'), so the invoice must reuse that one item.
        Dim item As String = Texts("//ItemNonInventoryRet[FullName='Clothing - Item']/ListID").Single()
        Assert.Equal({"1234.50"}, Texts("//InvoiceRet[RefNumber='9001']/InvoiceLineAdd/Amount"))
        Assert.Equal({item}, Texts("//InvoiceRet[RefNumber='9001']/InvoiceLineAdd/ItemRef/ListID"))
        Assert.Equal({listID}, Texts("//InvoiceRet[RefNumber='9001']/CustomerRef/ListID"))
        Assert.Equal({"2026-12-01"}, Texts("//InvoiceRet[RefNumber='9001']/TxnDate"))
        ' The refund's amount of -12.5 is expected as a positive 12.50 on the credit memo line,
        ' and the payment's -40 as a TotalAmount of 40.00.
        Assert.Equal({"12.50"}, Texts("//CreditMemoRet[RefNumber='9002']/CreditMemoLineAdd/Amount"))
        Assert.Equal({"40.00"}, Texts("//ReceivePaymentRet[RefNumber='9003']/TotalAmount"))
        Assert.Equal(1, Texts("//InvoiceRet").Length)
        Assert.Equal(1, Texts("//CreditMemoRet").Length)
    End Sub

    <Fact>
    Public Sub AddItemReferencesFindsOrAddsTheItemNamedAfterTheLastPartOfTheAccount()
        Dim listID As String = _qb.AddItemReferences("", "Sales:Accessories", CorporateID, WebKey)

        Assert.Equal(listID, _qb.AddItemReferences("", "Sales:Accessories", CorporateID, WebKey))
        Assert.Equal({listID}, Texts("//ItemNonInventoryRet[FullName='Accessories - Item']/ListID"))
        Assert.Equal({"Sales:Accessories"}, Texts("//ItemNonInventoryRet/SalesOrPurchase/AccountRef/FullName"))
        Assert.Equal({"Non"}, Texts("//ItemNonInventoryRet/SalesTaxCodeRef/FullName"))

        ' The file refuses an item for an account that it lacks, and no ListID comes back.
        Assert.Equal("", _qb.AddItemReferences("", "Income:Retail:Gone", CorporateID, WebKey))
        Assert.Empty(Texts("//ItemNonInventoryRet[FullName='Gone - Item']"))
    End Sub

    <Fact>
    Public Sub AJournalEntryCreditsSalesAndSoftwareItemsAndDebitsPayments()
        Dim entries As New List(Of AccountingPayment) From {
            New AccountingPayment With {.AccountType = IncomeType.SalesItem, .AccountingFullName = "Sales:Clothing", .IncomeAmount = 100},
            New AccountingPayment With {.AccountType = IncomeType.SoftwareItem, .AccountingFullName = "Sales:Footwear", .IncomeAmount = 20.25},
            New AccountingPayment With {.AccountType = IncomeType.Payment, .AccountingFullName = "Undeposited Funds:Cash Drawer", .IncomeAmount = 126.75},
            New AccountingPayment With {.AccountType = IncomeType.SalesTax, .AccountingFullName = "Sales Tax Payable", .IncomeAmount = 6.5}}

        _qb.AddJournalEntries(entries, CorporateID, WebKey)

        ' InnerText joins the texts of a line's children, so 'Sales:Clothing100.00' is the account
        ' followed by the amount. The expected credit lines come from the SalesItem and
        ' SoftwareItem entries and the debit line from the Payment entry. The debit of 126.75
        ' equals 100 + 20.25 + 6.5, yet the SalesTax entry is in neither the credit lines nor the
        ' debit lines.
        Assert.Equal({"Sales:Clothing100.00", "Sales:Footwear20.25"}, Texts("//JournalEntryRet/JournalCreditLine"))
        Assert.Equal({"Undeposited Funds:Cash Drawer126.75"}, Texts("//JournalEntryRet/JournalDebitLine"))
    End Sub

    <Fact>
    Public Sub ARefusedTicketIsRenewedAndTheRequestSentAgainWhileOtherErrorsArePassedOn()
        Dim request As String = "<?xml version=""1.0"" ?><QBXML><QBXMLMsgsRq onError=""stopOnError""><AccountQueryRq requestID=""1""><AccountType>Income</AccountType></AccountQueryRq></QBXMLMsgsRq></QBXML>"
        Dim reply As String = "untouched"
        utility.g_RP.CloseConnection()

        utility.DoRequest(request, reply)
        Assert.Contains("Sales:Clothing", reply)
        Assert.True(utility.CheckTicket())

        reply = "untouched"
        Assert.ThrowsAny(Of Exception)(Sub() utility.DoRequest("<QBXML><QBXMLMsgsRq>", reply))
        Assert.Equal("untouched", reply)
    End Sub

    <Fact>
    Public Sub ASessionThatFailsToStartIsStartedAgainOnTheNextCall()
        Dim missing As String = IO.Path.Combine(Folder, "missing.qbw")
        utility.EndQBSession()

        Assert.ThrowsAny(Of Exception)(Sub() utility.StartQBSession(missing))
        Assert.ThrowsAny(Of Exception)(Sub() utility.StartQBSession(missing))
        ' Two failures in a row and then a success on the real path show that a failed start
        ' leaves nothing behind that blocks the next one.
        utility.StartQBSession(utility.g_application.QuickBooksFilePath)
        Assert.True(utility.CheckTicket())
    End Sub

End Class
