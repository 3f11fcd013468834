Imports System.Drawing
Imports System.Reflection
Imports System.Xml
Imports clqbui
Imports zennovan
Imports zennovan.obvilix
Imports Microsoft.VisualBasic.PowerPacks

''' <summary>The setup window, used as its users use it, under Xvfb.</summary>
Public Class WindowTests
    Implements IDisposable

    ''' <summary>
    ''' Open sets this field and Dispose closes it. Tests that click Save or Cancel have already
    ''' disposed it, which is why Dispose checks IsDisposed first.
    ''' </summary>
    Private _form As frmAccountingSetup

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _form.IsDisposed Then _form.Close()
    End Sub

    ''' <summary>
    ''' DoEvents after Show lets the form's load and layout run before any control is looked up.
    ''' </summary>
    Private Function Open() As frmAccountingSetup
        _form = New frmAccountingSetup
        _form.Show()
        Windows.Forms.Application.DoEvents()
        Return _form
    End Function

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' The search covers nested containers. Single throws if the name is missing or used by two
        ' controls, so a renamed control fails loudly.
        Return DirectCast(_form.Controls.Find(name, True).Single(), T)
    End Function

    Private Sub Login(Optional ByVal password As String = "harbor123")
        Find(Of TextBox)("txtUserName").Text = "owner@harbor.example"
        Find(Of TextBox)("txtPassword").Text = password
        Find(Of Button)("btnLogin").PerformClick()
        ' DoEvents lets any work the click queued run before the test reads the form.
        Windows.Forms.Application.DoEvents()
    End Sub

    ' What a protected On... method raises, as a mouse would.
    Private Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        ' The protected method is found by its name and by the exact runtime type of e. For
        ' example, a MouseEventArgs selects OnMouseDoubleClick(MouseEventArgs) and so raises
        ' MouseDoubleClick.
        control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
        Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub OpenChartOfAccounts()
        Dim tabs As TabControl = Find(Of TabControl)("tabAccounting")
        ' Index 1 is the chart of accounts tab. Setting SelectedIndex does not raise Click, so
        ' OnClick is raised as well, for code that is hooked to the tab control's Click.
        tabs.SelectedIndex = 1
        Raise(tabs, "OnClick", EventArgs.Empty)
    End Sub

    ' The text of the message box that the action shows, which is then closed.
    Private Shared Function MessageShownBy(ByVal action As Action) As String
        Dim shown As String = Nothing
        ' The modal box blocks action until it is closed. This timer ticks every 100 ms inside the
        ' box's own message loop, reads the text from the box form's private field, and closes the
        ' box so action can return. If no box appears, Nothing is returned.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Windows.Forms.Application.OpenForms
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           shown = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                           f.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        ' The timer is disposed once action returns, so it cannot close a later message box.
        timer.Dispose()
        Return shown
    End Function

    Private Shared Function Names(ByVal list As ListBox) As String()
        ' The list items are Store objects, so their order is compared by StoreName.
        Return list.Items.Cast(Of Store).Select(Function(s) s.StoreName).ToArray()
    End Function

    Private Shared Function Rows(ByVal repeater As DataRepeater) As DataRepeaterItem()
        ' Each row the DataRepeater shows is one DataRepeaterItem child, in display order.
        Return repeater.Controls.Cast(Of DataRepeaterItem).ToArray()
    End Function

    ' Clears every mapping that the service holds, then maps the given POS codes.
    Private Shared Sub MapOnly(ByVal ParamArray mappings() As String)
        ' For store "-1" and both the income and the asset accounts, each account is remapped from
        ' the argument whose text starts with "code=". For example, "4010=0004010|Sales:Clothing"
        ' gives ID "0004010" and description "Sales:Clothing". Accounts with no matching argument
        ' get Nothing, so calling this with no arguments clears every mapping.
        Dim ws As New Accounting
        For Each kind As IncomeType In {IncomeType.IncomeTypeIncome, IncomeType.IncomeTypeAsset}
            Dim accounts() As AccountingAccount = ws.GetAccountingAccounts(CorporateID, "-1", WebKey, kind)
            For Each account As AccountingAccount In accounts
                ' Including "=" in the prefix stops code "401" from matching an argument meant for
                ' "4010".
                Dim mapping As String = mappings.FirstOrDefault(Function(m) m.StartsWith(account.code & "="))
                account.AccountingAccountID = If(mapping Is Nothing, Nothing, mapping.Split("="c)(1).Split("|"c)(0))
                account.AccountingAccountDescription = If(mapping Is Nothing, Nothing, mapping.Split("|"c)(1))
            Next
            ' All accounts of a kind are sent back together, cleared ones included.
            ws.SynchronizeAccounts(CorporateID, "-1", WebKey, accounts)
        Next
    End Sub

    <Fact>
    Public Sub OpeningTheWindowEnablesOnlyTheLoginGroup()
        Fresh()
        Open()

        Assert.Equal("Accounting Synchronization Setup", _form.Text)
        Assert.True(Find(Of GroupBox)("grpLogin").Enabled)
        Assert.False(Find(Of GroupBox)("grpAccountingSoftware").Enabled)
        Assert.False(Find(Of GroupBox)("grpStores").Enabled)
        Assert.False(Find(Of GroupBox)("grpWorkFile").Enabled)
        Assert.False(Find(Of TabControl)("tabIncomeTypes").Enabled)
        Assert.False(Find(Of Button)("btnSave").Enabled)
        Assert.False(Find(Of Button)("btnSynchronizenow").Enabled)
    End Sub

    <Fact>
    Public Sub LoginShowsTheCompanyAndFillsSoftwareFrequencyAndStores()
        Fresh()
        Open()
        Login()

        Assert.Equal("Harbor Street Outfitters", Find(Of Label)("lblCompanyName").Text)
        Assert.Equal(WebKey.ToString, Find(Of Label)("lblKey").Text)
        ' After login there are two software choices, with "QuickBooks Pro" first, and Daily is
        ' the default frequency.
        Assert.Equal(2, Find(Of ComboBox)("cboAccountingSoftware").Items.Count)
        Assert.Equal("QuickBooks Pro", Find(Of ComboBox)("cboAccountingSoftware").Text)
        Assert.Equal("Daily", Find(Of ComboBox)("cboFrequency").Text)
        ' The available stores appear in the order the service returns them.
        Assert.Equal({"Downtown", "Airport", "Mall"}, Names(Find(Of ListBox)("lstAvailable")))
        Assert.True(Find(Of Button)("btnSave").Enabled)
        Assert.True(Find(Of GroupBox)("grpStores").Enabled)
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsTheInvalidLogonMessageAndClearsTheFields()
        Fresh()
        Open()

        ' Login runs inside MessageShownBy because the invalid-logon box is modal and would
        ' otherwise block the test.
        Dim shown As String = MessageShownBy(Sub() Login("wrong"))

        Assert.StartsWith("Logon credentials are invalid.", shown)
        Assert.Equal("", Find(Of TextBox)("txtUserName").Text)
        Assert.Equal("", Find(Of TextBox)("txtPassword").Text)
        Assert.False(Find(Of Button)("btnSave").Enabled)
    End Sub

    <Fact>
    Public Sub LoginRestoresTheSavedStoresFrequencyAndCompanyFile()
        Dim app As application = Fresh()
        app.Stores = New List(Of Store) From {New Store With {.StoreID = 9, .StoreName = "Airport"}}
        app.SynchFrequency = "Weekly"
        Open()
        Login()

        ' The saved store is moved to the selected list, and the remaining stores keep their
        ' service order.
        Assert.Equal({"Airport"}, Names(Find(Of ListBox)("lstSelected")))
        Assert.Equal({"Downtown", "Mall"}, Names(Find(Of ListBox)("lstAvailable")))
        Assert.Equal("Weekly", Find(Of ComboBox)("cboFrequency").Text)
        Assert.Equal(app.QuickBooksFileName, Find(Of Label)("lblFileName").Text)
    End Sub

    <Fact>
    Public Sub StoresMoveBetweenTheListsWhenSelected()
        Fresh()
        Open()
        Login()
        Dim available As ListBox = Find(Of ListBox)("lstAvailable")
        Dim selected As ListBox = Find(Of ListBox)("lstSelected")

        Find(Of Button)("btnAddStores").PerformClick()
        ' Clicking Add with nothing selected moves nothing.
        Assert.Empty(Names(selected))

        available.SetSelected(0, True)
        available.SetSelected(1, True)
        Find(Of Button)("btnAddStores").PerformClick()
        Assert.Equal({"Downtown", "Airport"}, Names(selected))
        Assert.Equal({"Mall"}, Names(available))

        selected.ClearSelected()
        selected.SetSelected(0, True)
        Find(Of Button)("btnRemoveStores").PerformClick()
        Assert.Equal({"Airport"}, Names(selected))
        ' A removed store is appended to the end of the available list instead of going back to
        ' its old place.
        Assert.Equal({"Mall", "Downtown"}, Names(available))

        available.ClearSelected()
        available.SetSelected(0, True)
        ' Double-clicking an item in either list moves the selected item, just as the buttons do.
        Raise(available, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.Equal({"Airport", "Mall"}, Names(selected))

        selected.ClearSelected()
        selected.SetSelected(0, True)
        Raise(selected, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.Equal({"Mall"}, Names(selected))
        Assert.Equal({"Downtown", "Airport"}, Names(available))
    End Sub

    <Fact>
    Public Sub PickedSoftwareAndFrequencyAreKept()
        Fresh()
        Open()
        Login()

        ' Index 1 maps to "Premier" and index 0 to "Desktop". Resetting to index 0 after Save,
        ' with no second save, still changes g_application, so the selection is copied at once.
        ' The frequency is checked through a new application, so it reaches storage on Save.
        Find(Of ComboBox)("cboAccountingSoftware").SelectedIndex = 1
        Find(Of ComboBox)("cboFrequency").SelectedItem = "Monthly"
        _form.Save()

        Assert.Equal("Premier", utility.g_application.AccountingSoftware)
        Assert.Equal("Monthly", New application().SynchFrequency)
        Find(Of ComboBox)("cboAccountingSoftware").SelectedIndex = 0
        Assert.Equal("Desktop", utility.g_application.AccountingSoftware)
    End Sub

    <Fact>
    Public Sub ChoosingTheCompanyFileOpensTheSessionAndFillsTheAccountLists()
        Fresh()
        ' Clearing all mappings first means no row starts out mapped.
        MapOnly()
        ' An inactive account is not offered.
        Dim file As XmlDocument = CompanyFile()
        ' An inactive income account is added to the company file. The three income choices
        ' expected below show it is left out.
        file.DocumentElement.InnerXml &= "<AccountRet><ListID>8000000B-1</ListID><FullName>Sales:Old</FullName><IsActive>false</IsActive><AccountType>Income</AccountType><AccountNumber>4090</AccountNumber></AccountRet>"
        file.Save(utility.g_application.QuickBooksFilePath)
        Open()
        Login()
        OpenChartOfAccounts()

        ' Opening the chart of accounts tab starts the company file session, and synchronizing
        ' becomes possible.
        Assert.True(utility.CheckTicket())
        Assert.True(Find(Of Button)("btnSynchronizenow").Enabled)
        Dim credits() As DataRepeaterItem = Rows(Find(Of DataRepeater)("ddrCredits"))
        Assert.Equal({"4010", "4020", "4030", "4110"}, credits.Select(Function(r) r.Controls("txtCreditCode").Text))
        Assert.Equal({"Clothing", "Footwear", "Accessories", "Gift Wrap"}, credits.Select(Function(r) r.Controls("txtCreditName").Text))
        Assert.Equal(3, DirectCast(credits(0).Controls("cboQBIncome"), ComboBox).Items.Count)
        Dim debits() As DataRepeaterItem = Rows(Find(Of DataRepeater)("ddrDebits"))
        Assert.Equal({"Cash", "Card", "Check"}, debits.Select(Function(r) r.Controls("txtDebitName").Text))
        ' Account choices read as the account number, padded, then "|", then the full name, the
        ' same form as the sales tax setting.
        Assert.Equal("0001210     |     Undeposited Funds:Cash Drawer", debits(0).Controls("cboQBOtherAssets").Text)
        Assert.Equal(2, Find(Of ComboBox)("cboSalestax").Items.Count)
        Assert.StartsWith("2200 ", Find(Of ComboBox)("cboSalestax").Text)
    End Sub

    <Fact>
    Public Sub MappedRowsAreGreenOthersRedAndDelClearsARowsPick()
        Fresh()
        ' 4020 is mapped to an ID that the company file lacks, so its row is red like the unmapped
        ' rows. Only 4010 is green.
        MapOnly("4010=0004010|Sales:Clothing", "4020=0009999|Sales:Gone")
        Open()
        Login()
        OpenChartOfAccounts()
        Dim credits() As DataRepeaterItem = Rows(Find(Of DataRepeater)("ddrCredits"))
        Assert.Equal({Color.LightGreen, Color.Red, Color.Red, Color.Red}, credits.Select(Function(r) r.BackColor))

        ' Row 3 gets a pick. The reopened window below shows it as Sales:Accessories, kept through
        ' Save.
        DirectCast(credits(3).Controls("cboQBIncome"), ComboBox).SelectedIndex = 2
        ' The row's clear button empties its pick and turns it red, and after Save and reopening,
        ' the mapping stays cleared.
        DirectCast(credits(0).Controls("btnClearCredits"), Button).PerformClick()
        Assert.Equal(-1, DirectCast(credits(0).Controls("cboQBIncome"), ComboBox).SelectedIndex)
        Assert.Equal(Color.Red, credits(0).BackColor)
        _form.Save()
        _form.Close()

        Open()
        Login()
        OpenChartOfAccounts()
        credits = Rows(Find(Of DataRepeater)("ddrCredits"))
        Assert.Equal({Color.Red, Color.Red, Color.Red, Color.LightGreen}, credits.Select(Function(r) r.BackColor))
        Assert.Equal("0004030     |     Sales:Accessories", credits(3).Controls("cboQBIncome").Text)
    End Sub

    <Fact>
    Public Sub ThePickedSalesTaxAccountIsSaved()
        Fresh()
        Open()
        Login()
        OpenChartOfAccounts()

        ' Index 1 is the second sales tax choice, saved as number 2300 with the name "Gift
        ' Certificates".
        Find(Of ComboBox)("cboSalestax").SelectedIndex = 1
        _form.Save()

        Assert.Equal("2300", New application().SalesTaxAccountNumber)
        Assert.Equal("Gift Certificates", New application().SalesTaxAccountName)
    End Sub

    <Fact>
    Public Sub SaveWritesTheSettingsSendsTheMappingsAndCloses()
        Fresh()
        MapOnly()
        Open()
        Login()
        ' Index 1 is Airport, store ID 9, which is why the saved store list is "9".
        Find(Of ListBox)("lstAvailable").SetSelected(1, True)
        Find(Of Button)("btnAddStores").PerformClick()
        OpenChartOfAccounts()
        Dim debits() As DataRepeaterItem = Rows(Find(Of DataRepeater)("ddrDebits"))
        DirectCast(debits(0).Controls("cboQBOtherAssets"), ComboBox).SelectedIndex = 1

        Find(Of Button)("btnSave").PerformClick()

        Assert.True(_form.IsDisposed)
        Dim saved As New application
        Assert.Equal("1001", saved.CorporateID)
        Assert.Equal(WebKey, saved.WebKey)
        Assert.Equal("9", saved.GetStores)
        Assert.Equal("Daily", saved.SynchFrequency)
        Assert.Equal("2200", saved.SalesTaxAccountNumber)
        ' Since MapOnly cleared everything, Single proves that Save sent exactly one asset
        ' mapping, the pick made on the first debit row.
        Dim check As AccountingAccount = New Accounting().GetAccountingAccounts(CorporateID, "-1", WebKey, IncomeType.IncomeTypeAsset).Single(Function(a) a.AccountingAccountID IsNot Nothing)
        Assert.Equal("1230", check.code)
        Assert.Equal("0001220", check.AccountingAccountID)
        Assert.Equal("Undeposited Funds:Card Receipts", check.AccountingAccountDescription)
    End Sub

    <Fact>
    Public Sub SynchronizeNowPostsThePeriodIntoTheCompanyFile()
        Fresh()
        ' Two income codes and the cash debit are mapped. The entry posts only those lines, and
        ' the card and check debits stay out.
        MapOnly("4010=0004010|Sales:Clothing", "4030=0004030|Sales:Accessories", "1210=0001210|Undeposited Funds:Cash Drawer")
        Open()
        Login()
        OpenChartOfAccounts()
        ' The test returns to the first tab before clicking Synchronize now.
        Find(Of TabControl)("tabAccounting").SelectedIndex = 0

        Find(Of Button)("btnSynchronizenow").PerformClick()

        Dim file As XmlDocument = CompanyFile()
        Dim journal As XmlNode = file.SelectSingleNode("//JournalEntryRet")
        ' Each line's InnerText joins its account name and amount, so "Sales:Clothing70.00" means
        ' 70.00 credited to Sales:Clothing.
        Assert.Equal({"Sales:Clothing70.00", "Sales:Accessories24.00"}, journal.SelectNodes("JournalCreditLine").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal({"Undeposited Funds:Cash Drawer60.00"}, journal.SelectNodes("JournalDebitLine").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal({"1042 - Ann Lee", "1077 - Ben Ortiz"}, file.SelectNodes("//CustomerRet/FullName").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal({"5001", "5004"}, file.SelectNodes("//InvoiceRet/RefNumber").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal("12.50", file.SelectSingleNode("//CreditMemoRet[RefNumber='5002']/CreditMemoLineAdd/Amount").InnerText)
        Assert.Equal("20.00", file.SelectSingleNode("//ReceivePaymentRet[RefNumber='5003']/TotalAmount").InnerText)
        ' A customer whose terms are missing from the company file gets a mail with this text, and
        ' the run goes on.
        Assert.Contains("did not find Net 15 terms in QuckBooks work file which are assigned to you customer Ben Ortiz", Outbox())
        Assert.True(Find(Of Label)("lblLastsynchronized").Visible)
        ' With Daily frequency, the next synchronization shown is the last run plus one day.
        Assert.Equal(utility.g_application.LastRunDate.AddDays(1).ToString, Find(Of Label)("lblNextsynchronization").Text)
        Assert.True(New application().LastRunDate > Date.Now.AddMinutes(-5))
    End Sub

    <Fact>
    Public Sub CancelClosesTheWindowAndEndsTheCompanyFileSession()
        Fresh()
        Open()
        Login()
        OpenChartOfAccounts()
        Assert.True(utility.CheckTicket())

        Find(Of Button)("btnCancel").PerformClick()

        Assert.True(_form.IsDisposed)
        ' After Cancel, the company file session opened by the chart of accounts tab is no longer
        ' open.
        Assert.False(utility.CheckTicket())
    End Sub

End Class
