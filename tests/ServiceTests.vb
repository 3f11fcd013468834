Imports System.Web.Services.Protocols
Imports System.Xml
Imports zennovan
Imports zennovan.obvilix

''' <summary>The library's calls to the web service that the window does not make.</summary>
Public Class ServiceTests

    <Fact>
    Public Sub ARefusedCallIsMailedToSupportThroughTheService()
        Fresh()
        ' A new random Guid is passed as the web key, so the service refuses the call and the
        ' client raises a SoapException.
        Dim fault As SoapException = Assert.Throws(Of SoapException)(Sub() Call New Accounting().GetAccountingAccounts(CorporateID, "-1", Guid.NewGuid(), IncomeType.IncomeTypeIncome))

        ' The real corporate ID and web key are passed here so that the mail can go out through
        ' the service after the refusal.
        Call New ExceptionAsEmail().ParseAndSendSoapException(fault, CorporateID, WebKey)

        Assert.Contains("Subject: CashierLive Web Service Error.", Outbox())
        Assert.Contains("error while executing GetAccountingAccounts request", Outbox())
        ' The double period comes from the service's own "Invalid web key." text followed by the
        ' mail's period.
        Assert.Contains("returned following error: Invalid web key..", Outbox())
    End Sub

    <Fact>
    Public Sub AnAsyncCallRaisesItsCompletedEventWithTheResult()
        Fresh()
        Dim ws As New Accounting
        Dim result As CorpInfo = Nothing
        ' The handler stores e.Result, and the loop below waits until it is set.
        AddHandler ws.WSLoginCompleted, Sub(sender, e) result = e.Result
        ws.WSLoginAsync("owner@harbor.example", "harbor123")

        Dim deadline As Date = Date.Now.AddSeconds(20)
        ' DoEvents pumps the message loop, so a completion event posted back to this thread can
        ' run. The loop gives up after 20 seconds.
        While result Is Nothing AndAlso Date.Now < deadline
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.Equal("Harbor Street Outfitters", result.Name)
        Assert.Equal(WebKey, result.WebKey)
    End Sub

    <Fact>
    Public Sub CustomerTransactionsArePostedOnceOverRepeatedImports()
        Dim qb As qb = Connected()

        ' The same period is imported twice. The counts that follow show that customers, invoices
        ' and credit memos are each posted only once.
        qb.ImportCustomerTransactions(qb, "-1", Date.Now)
        qb.ImportCustomerTransactions(qb, "-1", Date.Now)

        Dim file As XmlDocument = CompanyFile()
        Assert.Equal(2, file.SelectNodes("//CustomerRet").Count)
        Assert.Equal(2, file.SelectNodes("//InvoiceRet").Count)
        Assert.Equal(1, file.SelectNodes("//CreditMemoRet").Count)
        Assert.Equal("45.00", file.SelectSingleNode("//InvoiceRet[RefNumber='5001']/InvoiceLineAdd/Amount").InnerText)
        ' The nested XPath finds the non-inventory item whose ListID equals the item reference on
        ' invoice 5004's line, then reads that item's name.
        Assert.Equal("Footwear - Item", file.SelectSingleNode("//ItemNonInventoryRet[ListID=//InvoiceRet[RefNumber='5004']/InvoiceLineAdd/ItemRef/ListID]/FullName").InnerText)
    End Sub

    <Fact>
    Public Sub APeriodWithoutSalesPostsNoJournalEntry()
        Dim qb As qb = Connected()

        ' 1 Jan 2026 is a period with no sales, so nothing may be journalled.
        qb.ImportQBDebitsCredits(qb, "-1", New Date(2026, 1, 1))

        Assert.Equal(0, CompanyFile().SelectNodes("//JournalEntryRet").Count)
    End Sub

End Class
