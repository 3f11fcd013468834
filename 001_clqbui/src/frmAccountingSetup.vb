' A Windows Forms setup screen that signs the user in to an accounting web service and collects
' the settings used for synchronizing. It also maps the service's predefined debit and credit
' accounts to accounts read from a chosen QuickBooks company file. Logging in fills the software,
' store and frequency controls and sets _init. After that, choosing a file or the second tab runs
' LoadAccounts, which checks file access through VerifyIntegration and fills two DataRepeaters and
' a sales tax combo. Each repeater row gets its own combo of QuickBooks accounts: DrawItem
' preselects and colors the row, and a user's pick is written back into the matching account
' array. Save copies everything into the shared g_application settings object and posts both
' mappings through SyncAccounts, while Synchronize Now saves first and then runs the imports.
Imports System.Web.Services.Protocols
Imports System.IO
Imports zennovan.obvilix.Accounting
Partial Public Class frmAccountingSetup
    ''' <summary>
    ''' Value/display pair used as a combo DataSource; DisplayMember and ValueMember name its public
    ''' properties, since data binding reads properties, not fields.
    ''' </summary>
    Private Class ListItem
        Private _value As String
        Private _display As String

        Public Sub New(ByVal value As String, ByVal display As String)
            _value = value
            _display = display
        End Sub

        Public ReadOnly Property Value() As String
            Get
                Return _value
            End Get
        End Property

        Public ReadOnly Property Display() As String
            Get
                Return _display
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Income type sent to the web service for the debit side; it is also passed to SyncAccounts
    ''' when the debit mappings are posted.
    ''' </summary>
    Private Const _debitAcct As zennovan.obvilix.IncomeType = zennovan.obvilix.IncomeType.IncomeTypeAsset
    Private Const _creditAcct As zennovan.obvilix.IncomeType = zennovan.obvilix.IncomeType.IncomeTypeIncome
    ''' <summary>
    ''' Set only at the very end of a successful login; LoadCredits, LoadDebits and LoadSalesTax
    ''' return at once until then, because they need the corporate ID and web key the login fills
    ''' in.
    ''' </summary>
    Private _init As Boolean = False
    Private _corporateID As String
    Private _creditAccounts As zennovan.obvilix.AccountingAccount()
    Private _debitAccounts As zennovan.obvilix.AccountingAccount()
    Private _qbAccounts As QBAccounts
    Private _qbCreditAccounts As QBAccounts
    Private _dataFilesPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    ''' <summary>
    ''' True while btnLogin_Click is binding and selecting controls, so
    ''' cboAccountingSoftware_SelectedIndexChanged does not write those programmatic selections into
    ''' the settings.
    ''' </summary>
    Private _loading As Boolean
    ''' <summary>
    ''' Raised by the DrawItem handlers while they select combo entries, so the combo
    ''' SelectedIndexChanged handlers ignore those selections instead of treating them as user
    ''' edits.
    ''' </summary>
    Private _redrawing As Boolean = False
    ''' <summary>
    ''' Set when the user changes a mapping combo; while set, that repeater's DrawItem does nothing,
    ''' so repaints neither recolor the rows nor reselect their combos. CreditsSave and DebitsSave
    ''' clear them.
    ''' </summary>
    Private _debitColorNoChange As Boolean = False
    Private _creditColorNoChange As Boolean = False
    Private _qb As zennovan.qb
    ''' <summary>
    ''' Whether the three account lists have been filled for the current file; btnBrowse_Click
    ''' clears it so a newly chosen file is read again.
    ''' </summary>
    Private _loaded As Boolean

    ''' <summary>
    ''' Wraps one AccountRet node from the QuickBooks account query response.
    ''' </summary>
    Private Class QBAccount
        Private _accountNumber As String
        Private _accountName As String

        Public Sub New(ByVal node As Xml.XmlNode)
            ' Only active accounts get a number and name. For an inactive one both fields stay
            ' Nothing, and QBAccounts leaves it out.
            If Convert.ToBoolean(node.SelectSingleNode("IsActive").FirstChild.Value) Then
                _accountNumber = node.SelectSingleNode("AccountNumber").FirstChild.Value
                _accountName = node.SelectSingleNode("FullName").FirstChild.Value
            End If
        End Sub

        ''' <summary>
        ''' The number is padded to seven digits so it compares equal to the padded service IDs; for
        ''' example, "4000" becomes "0004000".
        ''' </summary>
        Public ReadOnly Property AccountNumber() As String
            Get
                Return _accountNumber.PadLeft(7, "0"c)
            End Get
        End Property

        ''' <summary>
        ''' Builds the combo text, for example "0004000     |     Sales", with five spaces on each
        ''' side of the bar.
        ''' </summary>
        Public ReadOnly Property Display() As String
            Get
                Return AccountNumber & Space(5) & "|" & Space(5) & AccountName
            End Get
        End Property

        Public ReadOnly Property AccountName() As String
            Get
                Return _accountName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds only the active accounts from an account query; BindDRCombo reads them through Items
    ''' and Count.
    ''' </summary>
    Private Class QBAccounts
        Implements System.Collections.IEnumerator
        Implements System.Collections.IEnumerable

        Private _index As Integer = -1
        Private _qbAccounts As List(Of QBAccount)

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            _index = -1
        End Sub

        ''' <summary>
        ''' Hands back the inner list's own enumerator, so For Each over this object walks the list
        ''' directly and does not go through MoveNext and Current.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return _qbAccounts.GetEnumerator
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return _qbAccounts.Count
            End Get
        End Property

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return _qbAccounts.Item(_index)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            If _index < _qbAccounts.Count Then
                _index = _index + 1
                Return True
            Else
                _index = 0
            End If
        End Function

        ''' <summary>
        ''' Builds a QBAccount for every node and keeps it only when it received a name, which in
        ''' QBAccount happens only for active accounts.
        ''' </summary>
        Public Sub New(ByVal nodes As Xml.XmlNodeList)
            _qbAccounts = New List(Of QBAccount)
            Dim account As QBAccount
            For Each node As Xml.XmlNode In nodes
                account = New QBAccount(node)
                If account.AccountName IsNot Nothing Then _qbAccounts.Add(account)
            Next
        End Sub

        Public ReadOnly Property Items() As List(Of QBAccount)
            Get
                Return _qbAccounts
            End Get
        End Property
    End Class

    ''' <summary>
    ''' g_application has to exist before the qb helper is built, because the helper is given that
    ''' object.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        zennovan.utility.g_application = New zennovan.application
        _qb = New zennovan.qb(zennovan.utility.g_application)
    End Sub

    ''' <summary>
    ''' The label holds only the file name, while the full path lives in g_application. The file
    ''' counts as valid only when the label is non-empty and the file at the stored path still
    ''' exists.
    ''' </summary>
    Private ReadOnly Property IsQBFileValid() As Boolean
        Get
            Dim isvalid As Boolean = False

            ' make sure the file name is not blank and the file still exists
            If lblFileName.Text = "" Then
                isvalid = False
            ElseIf IO.File.Exists(zennovan.utility.g_application.QuickBooksFilePath) Then
                isvalid = True
            Else
                isvalid = False
            End If

            Return isvalid
        End Get
    End Property

    ''' <summary>
    ''' Closes whatever QuickBooks session StartQBSession opened while the form was in use.
    ''' </summary>
    Private Sub frmAccountingSetup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        zennovan.utility.EndQBSession()
    End Sub

    ''' <summary>
    ''' Hides the company, key and synchronization details and disables Save and Synchronize Now;
    ''' btnLogin_Click and UpdateSynchronizationStatus show and enable them again.
    ''' </summary>
    Private Sub frmAccountingSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor

        lblCompany.Visible = False
        lblCompanyName.Visible = False
        lblWebKey.Visible = False
        lblKey.Visible = False
        lblLastsynchronizedlabel.Visible = False
        lblLastsynchronized.Visible = False
        lblNextsynchronizationlabel.Visible = False
        lblNextsynchronization.Visible = False

        btnSave.Enabled = False
        btnSynchronizenow.Enabled = False

        ' Pressing Enter submits the login, and LockForm keeps the file, tab and software groups
        ' disabled until that login succeeds.
        Me.AcceptButton = Me.btnLogin
        LockForm()

        txtUserName.Select()
        lblFileName.Text = String.Empty

        Cursor = Cursors.Default
    End Sub

    Private Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.WaitCursor

        LoadAccounts()

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by file selection, the tab click and SyncAccounts. Nothing is loaded unless a file is
    ''' picked and still exists.
    ''' </summary>
    Private Sub LoadAccounts()

        Cursor = Cursors.WaitCursor

        Me.Refresh()

        ' make sure selected file exists
        If IsQBFileValid Then

            ' Runs on every call, even when the lists are already loaded, so a session is reopened
            ' or checked each time.
            VerifyIntegration()
            ' The three loaders run once per file; a second call with _loaded True skips them.
            If _loaded = False Then
                LoadCredits()
                LoadDebits()
                LoadSalesTax()
                _loaded = True
            End If

        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fetches the service's income accounts for the selected stores and the file's Income
    ''' accounts, then binds the first to the credits repeater and keeps the second in
    ''' _qbCreditAccounts for the row combos.
    ''' </summary>
    Private Sub LoadCredits()
        If Not _init Then
            Return
        End If
        Dim wsAccounting As New zennovan.obvilix.Accounting
        Dim creditType As zennovan.obvilix.IncomeType = _creditAcct
        Dim creditField As String = "Income"
        Dim nodes As Xml.XmlNodeList
        Dim qbData As Xml.XmlDocument

        ' clear and flush the  bindings
        _creditAccounts = Nothing
        ' Every binding is removed before new ones are added, because Windows Forms refuses a
        ' second binding on the same Text property of a template control.
        ddrCredits.BindingContext = Nothing
        ddrCredits.DataSource = Nothing
        ddrCredits.DataBindings.Clear()
        ddrCredits.ItemTemplate.Controls(txtCreditCode.Name).DataBindings.Clear()
        ddrCredits.ItemTemplate.Controls(txtCreditName.Name).DataBindings.Clear()
        ddrCredits.DataSource = _creditAccounts

        ' create a list of store IDs to add parameters
        Dim stoIDs(lstSelected.Items.Count - 1) As String
        Dim x As Integer = 0
        ' Store IDs are joined with commas, for example 12 and 40 give "12,40". With no stores
        ' selected the array is empty, and "-1" is sent instead.
        For Each st As zennovan.obvilix.Store In lstSelected.Items
            stoIDs(x) = st.StoreID.ToString
            x += 1
        Next

        ' get the predefined accounts
        _creditAccounts = wsAccounting.GetAccountingAccounts(
                CInt(_corporateID),
                IIf(lstSelected.Items.Count > 0, String.Join(",", stoIDs), "-1"),
                New Guid(lblKey.Text),
                creditType)

        ' get the accounts from the QuickBooks file
        qbData = _qb.GetAccounts(creditField)

        ' create the accounts collection object
        nodes = qbData.SelectSingleNode("QBXML").SelectSingleNode("QBXMLMsgsRs").SelectSingleNode("AccountQueryRs").SelectNodes("AccountRet")
        ' Kept apart from the debits' list. BindDRCombo copies it when the repeater clones a row,
        ' so this must be set before the DataSource assignment below.
        _qbCreditAccounts = New QBAccounts(nodes)

        ' bind the data to the controls
        ddrCredits.ItemTemplate.Controls(txtCreditCode.Name).DataBindings.Add("Text", _creditAccounts, "code")
        ddrCredits.ItemTemplate.Controls(txtCreditName.Name).DataBindings.Add("Text", _creditAccounts, "Description")
        ' DataSource is assigned last, after the template bindings and _qbCreditAccounts are
        ' ready; the repeater then clones the template for its rows and raises ItemCloned for
        ' them.
        ddrCredits.DataSource = _creditAccounts

    End Sub

    ''' <summary>
    ''' Same steps as LoadCredits, but with the asset income type and the file's OtherCurrentAsset
    ''' accounts, whose list goes into _qbAccounts.
    ''' </summary>
    Private Sub LoadDebits()
        If Not _init Then
            Return
        End If

        Dim wsAccounting As New zennovan.obvilix.Accounting
        Dim debitType As zennovan.obvilix.IncomeType = _debitAcct
        Dim debitField As String = "OtherCurrentAsset"
        Dim nodes As Xml.XmlNodeList
        Dim qbData As Xml.XmlDocument

        ' clear and flush the  bindings
        _debitAccounts = Nothing
        ddrDebits.BindingContext = Nothing
        ddrDebits.DataSource = Nothing
        ddrDebits.DataBindings.Clear()
        ddrDebits.ItemTemplate.Controls(txtDebitCode.Name).DataBindings.Clear()
        ddrDebits.ItemTemplate.Controls(txtDebitName.Name).DataBindings.Clear()
        ddrDebits.DataSource = _debitAccounts

        ' create a list of store IDs to add parameters
        Dim stoIDs(lstSelected.Items.Count - 1) As String
        Dim x As Integer = 0
        For Each st As zennovan.obvilix.Store In lstSelected.Items
            stoIDs(x) = st.StoreID.ToString
            x += 1
        Next

        ' The store ID string and the web key are built exactly as in LoadCredits.
        _debitAccounts = wsAccounting.GetAccountingAccounts(
                CInt(_corporateID),
                IIf(lstSelected.Items.Count > 0, String.Join(",", stoIDs), "-1"),
                New Guid(lblKey.Text),
                debitType)

        ' get the accounts from the QuickBooks file
        qbData = _qb.GetAccounts(debitField)

        ' create the accounts collection object
        nodes = qbData.SelectNodes("//QBXML/QBXMLMsgsRs/AccountQueryRs/AccountRet")
        ' Unlike the element-by-element path in LoadCredits, this XPath yields an empty list if
        ' any level of the response is absent; BindDRCombo then leaves the row combos unbound.
        _qbAccounts = New QBAccounts(nodes)

        ' bind the data to the controls
        ddrDebits.ItemTemplate.Controls(txtDebitCode.Name).DataBindings.Add("Text", _debitAccounts, "code")
        ddrDebits.ItemTemplate.Controls(txtDebitName.Name).DataBindings.Add("Text", _debitAccounts, "Description")
        ' Setting DataSource again after the bindings makes the repeater rebuild its rows, so
        ' ddrDebits_ItemCloned and ddrDebits_DrawItem run for them.
        ddrDebits.DataSource = _debitAccounts

    End Sub

    ''' <summary>
    ''' Fills the sales tax combo with plain strings built from the file's OtherCurrentLiability
    ''' accounts; the selected string itself is what gets stored as SalesTaxAccount.
    ''' </summary>
    Private Sub LoadSalesTax()
        If Not _init Then
            Return
        End If

        Dim debitField As String = "OtherCurrentLiability"
        Dim nodes As Xml.XmlNodeList
        Dim qbData As Xml.XmlDocument
        Dim node As Xml.XmlNode

        ' clear the list
        cboSalestax.Items.Clear()

        ' get the accounts from the QuickBooks file
        qbData = _qb.GetAccounts(debitField)

        ' get the sales tax accounting numbers
        nodes = qbData.SelectNodes("//QBXML/QBXMLMsgsRs/AccountQueryRs/AccountRet")

        For Each node In nodes
            ' Pads the number to twelve characters before the bar. For example, "2200" gets eight
            ' spaces, then "|", five spaces and the full name.
            cboSalestax.Items.Add(node.SelectSingleNode("AccountNumber").InnerText &
                                  Space(12 - node.SelectSingleNode("AccountNumber").InnerText.Length) & "|" &
                                  "     " &
                                  node.SelectSingleNode("FullName").InnerText
                                  )
        Next

        ' A saved account is matched by its whole display string, which is the same text Save and
        ' SyncAccounts store; without one, the first entry is chosen.
        If cboSalestax.Items.Count > 0 Then
            If Not zennovan.utility.g_application.SalesTaxAccount = "" Then
                cboSalestax.SelectedItem = zennovan.utility.g_application.SalesTaxAccount
            Else
                cboSalestax.SelectedIndex = 0
            End If
        Else
            ' An empty liability list leaves Save disabled.
            btnSave.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Logs in through the web service and, on success, fills the software, store and frequency
    ''' controls from the reply and from any saved settings, then marks the form initialized.
    ''' </summary>
    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Cursor = Cursors.WaitCursor

        Dim wsAccounting As New zennovan.obvilix.Accounting
        Dim info As zennovan.obvilix.CorpInfo
        Dim slist As New List(Of ListItem)
        btnBrowse.Enabled = False
        tabIncomeTypes.Enabled = False
        grpWorkFile.Enabled = False

        ' Suppresses the software combo handler while DataSource and SelectedValue are set below.
        _loading = True

        Dim email As String = txtUserName.Text
        Dim pass As String = txtPassword.Text

        Try
            info = wsAccounting.WSLogin(email, pass)
        Catch exc As SoapException
            Dim message As String
            Dim target As String

            ' The SOAP fault detail carries an ExceptionDetails element whose ExceptionTarget and
            ' ExceptionMessage children hold the server-side error.
            target = exc.Detail("ExceptionDetails").Item("ExceptionTarget").InnerText
            message = exc.Detail("ExceptionDetails").Item("ExceptionMessage").InnerText

            ' The service's bad-credentials message is replaced by a friendlier text; any other
            ' server message is shown as it came.
            If message = "Invalid RalreZo Logon parameters" Then
                MessageBox.Show("Logon credentials are invalid. Please check your email and / or password and try again.", "Invalid Logon.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else
                MessageBox.Show(message, "Invalid Logon.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            ' Both credential boxes are emptied and focus returns to the user name for the next
            ' try.
            txtUserName.Text = ""
            txtPassword.Text = ""
            txtUserName.Focus()

            Cursor = Cursors.Default
            Return
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Invalid Logon.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor = Cursors.Default
            Return
        End Try

        ' From here on the corporate ID and the key label are used by every web service call on
        ' the form; the key label is parsed as a Guid each time.
        _corporateID = info.CoprorateID
        lblCompany.Visible = True
        lblCompanyName.Visible = True
        lblCompanyName.Text = info.Name
        lblKey.Visible = True
        lblWebKey.Visible = True
        lblKey.Text = info.WebKey.ToString
        ' Shows last and next run times only if a run was recorded earlier.
        UpdateSynchronizationStatus()
        btnSave.Enabled = True
        btnBrowse.Enabled = True

        Me.Refresh()

        ' Each supported software entry becomes a ListItem whose Location is the stored value and
        ' whose application name is the text shown.
        For Each sl As zennovan.obvilix.SupportedSoftware In info.SoftLocations
            slist.Add(New ListItem(sl.Location, sl.AccountingApplication))
        Next
        cboAccountingSoftware.DataSource = slist
        cboAccountingSoftware.DisplayMember = "Display"
        cboAccountingSoftware.ValueMember = "Value"
        If cboAccountingSoftware.Items.Count > 0 Then
            cboAccountingSoftware.SelectedIndex = 0
        End If
        If cboFrequency.Items.Count > 0 Then
            ' The second frequency entry is the default; it is replaced below when saved settings
            ' hold a frequency.
            cboFrequency.SelectedIndex = 1
        End If
        slist = Nothing

        ' All stores from the login start as available; when settings exist, the ones already
        ' saved are moved to the selected list below.
        lstAvailable.DataSource = info.Stores
        lstAvailable.DisplayMember = "StoreName"
        lstAvailable.ValueMember = "StoreName"
        lstAvailable.ClearSelected()

        ' Restores the saved software, stores, frequency and file name.
        If zennovan.utility.g_application.Exists = True Then
            If Not zennovan.utility.g_application.AccountingSoftware Is Nothing Then
                cboAccountingSoftware.SelectedValue = zennovan.utility.g_application.AccountingSoftware
            End If

            lstSelected.DataSource = zennovan.utility.g_application.Stores
            lstSelected.DisplayMember = "StoreName"
            lstSelected.ValueMember = "StoreName"

            ' remove selected stores from list box of stores not currently set to synch
            Dim stoList As New List(Of zennovan.obvilix.Store)
            Dim store As zennovan.obvilix.Store
            Dim x As Int32
            ' Keeps only stores that g_application does not already contain, so no store shows in
            ' both lists.
            For x = 0 To lstAvailable.Items.Count - 1
                store = lstAvailable.Items.Item(x)
                If Not zennovan.utility.g_application.Contains(store) Then _
                    stoList.Add(store)
                store = Nothing
            Next
            ' DataSource is cleared before the new list is bound, so the list box rebinds to the
            ' new list.
            lstAvailable.DataSource = Nothing

            lstAvailable.DataSource = stoList
            lstAvailable.DisplayMember = "StoreName"
            lstAvailable.ValueMember = "StoreName"
            Dim y As Integer
            Dim s As String
            ' Looks for the frequency entry whose text equals the saved value; when none matches,
            ' the default chosen above stays.
            For y = 0 To cboFrequency.Items.Count - 1
                s = cboFrequency.Items.Item(y)
                If s = zennovan.utility.g_application.SynchFrequency Then
                    cboFrequency.SelectedIndex = y
                    Exit For
                End If
            Next
            tabIncomeTypes.Enabled = True
            lblFileName.Text = zennovan.utility.g_application.QuickBooksFileName

        End If

        tabIncomeTypes.Enabled = True

        grpAccountingSoftware.Enabled = True
        grpWorkFile.Enabled = True


        grpStores.Enabled = grpAccountingSoftware.Enabled


        _loading = False

        ' Set last, so the account loaders run only after the company, key and store lists are in
        ' place.
        _init = True

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The store group is enabled or disabled along with the software group.
    ''' </summary>
    Private Sub LockForm()
        grpWorkFile.Enabled = False
        tabIncomeTypes.Enabled = False
        grpAccountingSoftware.Enabled = False


        grpStores.Enabled = grpAccountingSoftware.Enabled

    End Sub

    Private Sub cboAccountingSoftware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccountingSoftware.SelectedIndexChanged
        Cursor = Cursors.WaitCursor

        ' Writes the selected Location into the settings only for user changes that leave an item
        ' selected.
        If Not _loading And cboAccountingSoftware.SelectedIndex <> -1 Then
            zennovan.utility.g_application.AccountingSoftware = cboAccountingSoftware.SelectedValue
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub btnAddStrores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddStores()
    End Sub

    Private Sub lstAvailable_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAvailable.MouseDoubleClick
        AddStores()
    End Sub

    ''' <summary>
    ''' Moves the highlighted available stores to the selected list by rebuilding both lists and
    ''' rebinding them. For example, with A, B and C available and B highlighted, B is added after
    ''' the existing selected stores and A and C stay available.
    ''' </summary>
    Private Sub AddStores()
        If Not lstAvailable.SelectedItems.Count > 0 Then _
            Return

        Cursor = Cursors.WaitCursor
        Dim list As List(Of zennovan.obvilix.Store)
        Dim stores As List(Of zennovan.obvilix.Store)
        Dim x As Int32
        Dim y As Int32

        stores = New List(Of zennovan.obvilix.Store)
        For x = 0 To lstSelected.Items.Count - 1
            stores.Add(lstSelected.Items.Item(x))
        Next
        For y = 0 To lstAvailable.SelectedItems.Count - 1
            stores.Add(lstAvailable.SelectedItems.Item(y))
        Next

        ' From here the selected list uses StoreID as its value member, whereas the login binds it
        ' by StoreName.
        lstSelected.DataSource = stores
        lstSelected.DisplayMember = "StoreName"
        lstSelected.ValueMember = "StoreID"

        list = New List(Of zennovan.obvilix.Store)
        ' lstAvailable.SelectedIndices is read before lstAvailable is rebound, while it still
        ' reflects the user's highlight.
        For x = 0 To lstAvailable.Items.Count - 1
            If Not lstAvailable.SelectedIndices.Contains(x) Then _
                list.Add(lstAvailable.Items.Item(x))
        Next
        lstAvailable.DataSource = Nothing
        lstAvailable.DataSource = list
        lstAvailable.DisplayMember = "StoreName"
        lstAvailable.ValueMember = "StoreID"
        Cursor = Cursors.Default
    End Sub

    Private Sub btnRemoveStores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveStores.Click
        RemoveStores()
    End Sub

    Private Sub lstSelected_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSelected.MouseDoubleClick
        RemoveStores()
    End Sub

    ''' <summary>
    ''' Mirror of AddStores: highlighted selected stores are appended to the available list and
    ''' removed from the selected one.
    ''' </summary>
    Private Sub RemoveStores()
        Dim list As List(Of zennovan.obvilix.Store)
        Dim stores As List(Of zennovan.obvilix.Store)
        Dim x As Int32
        Dim y As Int32

        If Not lstSelected.SelectedItems.Count > 0 Then _
            Return

        Cursor = Cursors.WaitCursor
        stores = New List(Of zennovan.obvilix.Store)
        For x = 0 To lstAvailable.Items.Count - 1
            stores.Add(lstAvailable.Items.Item(x))
        Next
        For y = 0 To lstSelected.SelectedItems.Count - 1
            stores.Add(lstSelected.SelectedItems.Item(y))
        Next

        lstAvailable.DataSource = stores
        lstAvailable.DisplayMember = "StoreName"
        lstAvailable.ValueMember = "StoreID"

        list = New List(Of zennovan.obvilix.Store)
        ' As in AddStores, the highlighted indices are read before lstSelected is rebound.
        For x = 0 To lstSelected.Items.Count - 1
            If Not lstSelected.SelectedIndices.Contains(x) Then _
                list.Add(lstSelected.Items.Item(x))
        Next
        lstSelected.DataSource = Nothing
        lstSelected.DataSource = list
        lstSelected.DisplayMember = "StoreName"
        lstSelected.ValueMember = "StoreID"
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closing the form after Save also ends the QuickBooks session through the Disposed handler.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Save()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the form's settings into g_application and then posts both account mappings; the
    ''' store list is copied item by item from whatever the selected list box holds.
    ''' </summary>
    Public Sub Save()
        Cursor = Cursors.WaitCursor

        zennovan.utility.g_application.CorporateID = _corporateID
        zennovan.utility.g_application.WebKey = New Guid(lblKey.Text)
        ' A frequency must be selected here; the login preselects one whenever the list has
        ' entries.
        zennovan.utility.g_application.SynchFrequency = cboFrequency.SelectedItem.ToString

        If Not (cboSalestax.SelectedItem Is Nothing) Then
            zennovan.utility.g_application.SalesTaxAccount = cboSalestax.SelectedItem.ToString
        End If

        Dim stoList As New List(Of zennovan.obvilix.Store)
        Dim sto As zennovan.obvilix.Store
        For Each sto In lstSelected.Items
            stoList.Add(sto)
        Next
        zennovan.utility.g_application.Stores = stoList

        ' Each save clears its no-change flag and, once accounts are loaded, posts the mappings
        ' through SyncAccounts.
        CreditsSave()
        DebitsSave()

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user pick a company file, stores its full path, and reloads all account lists for
    ''' it.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        fldWorkFile.Filter = "QuickBooks (*.qbw) | *.qbw"
        fldWorkFile.FileName = ""
        If Not fldWorkFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return
        Else
            ' strip out the path 
            Dim s() As String = fldWorkFile.FileName.Split("\"c)
            ' Keeps the part after the last backslash, for example "C:\Data\Shop.qbw" gives
            ' "Shop.qbw".
            lblFileName.Text = s(s.Length - 1)

            zennovan.utility.g_application.QuickBooksFilePath = fldWorkFile.FileName
            ' Clearing the flag makes LoadAccounts fill all three lists again for the new file.
            _loaded = False
            LoadAccounts()
        End If
    End Sub

    ''' <summary>
    ''' Colors a debit row and preselects its combo each time the repeater draws that row, reading
    ''' the account from _debitAccounts at the row's index.
    ''' </summary>
    Private Sub ddrDebits_DrawItem(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.PowerPacks.DataRepeaterItemEventArgs) Handles ddrDebits.DrawItem
        If _debitColorNoChange Then Exit Sub

        Dim item As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem = e.DataRepeaterItem
        Dim account = _debitAccounts(item.ItemIndex)

        ' Rows start red and turn light green only when a saved mapping is found among the file's
        ' accounts.
        item.BackColor = Color.Red

        Dim cbo As ComboBox = DirectCast(e.DataRepeaterItem.Controls(cboQBOtherAssets.Name), ComboBox)
        ' Suppresses cboQBOtherAssets_SelectedIndexChanged while this handler changes the
        ' selection.
        _redrawing = True

        ' A saved mapping is compared on padded numbers: an ID of "1500" matches the account
        ' "0001500". Each non-matching item resets the selection, so the combo ends on the match
        ' or on no selection.
        If Not account.AccountingAccountID Is Nothing Then
            For Each acct As QBAccount In cbo.Items
                If acct.AccountNumber = account.AccountingAccountID.PadLeft(7, "0"c) Then
                    cbo.SelectedValue = acct.AccountNumber
                    item.BackColor = Color.LightGreen
                    Exit For
                Else
                    cbo.SelectedIndex = -1
                End If
            Next
        Else
            ' Without a saved mapping, the service's own code is tried as a suggestion; a match is
            ' selected but the row stays red.
            For Each acct As QBAccount In cbo.Items
                If acct.AccountNumber = account.code.PadLeft(7, "0"c) Then
                    cbo.SelectedValue = acct.AccountNumber
                    Exit For
                Else
                    cbo.SelectedIndex = -1
                End If
            Next
        End If
        _redrawing = False
    End Sub

    ''' <summary>
    ''' Same logic as ddrDebits_DrawItem, applied to the credit rows and their income combo.
    ''' </summary>
    Private Sub ddrCredits_DrawItem(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.PowerPacks.DataRepeaterItemEventArgs) Handles ddrCredits.DrawItem
        If _creditColorNoChange Then Exit Sub

        Dim item As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem = e.DataRepeaterItem
        Dim account = _creditAccounts(item.ItemIndex)

        item.BackColor = Color.Red

        Dim cbo As ComboBox = DirectCast(e.DataRepeaterItem.Controls(cboQBIncome.Name), ComboBox)

        _redrawing = True

        If Not account.AccountingAccountID Is Nothing Then
            For Each acct As QBAccount In cbo.Items
                If acct.AccountNumber = account.AccountingAccountID.PadLeft(7, "0"c) Then
                    cbo.SelectedValue = acct.AccountNumber
                    item.BackColor = Color.LightGreen
                    Exit For
                Else
                    cbo.SelectedIndex = -1
                End If
            Next
        Else
            For Each acct As QBAccount In cbo.Items
                If acct.AccountNumber = account.code.PadLeft(7, "0"c) Then
                    cbo.SelectedValue = acct.AccountNumber
                    Exit For
                Else
                    cbo.SelectedIndex = -1
                End If
            Next
        End If

        _redrawing = False
    End Sub

    ''' <summary>
    ''' Each cloned credit row gets the income accounts in its combo; _qbCreditAccounts must already
    ''' be set when the repeater clones rows.
    ''' </summary>
    Private Sub ddrCredits_ItemCloned(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.PowerPacks.DataRepeaterItemEventArgs) Handles ddrCredits.ItemCloned
        Dim ctrl As ComboBox = DirectCast(e.DataRepeaterItem.Controls(cboQBIncome.Name), ComboBox)
        BindDRCombo(ctrl, _qbCreditAccounts)
    End Sub

    Private Sub ddrDebits_ItemCloned(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.PowerPacks.DataRepeaterItemEventArgs) Handles ddrDebits.ItemCloned
        Dim ctrl As ComboBox = DirectCast(e.DataRepeaterItem.Controls(cboQBOtherAssets.Name), ComboBox)
        BindDRCombo(ctrl, _qbAccounts)
    End Sub

    ''' <summary>
    ''' Does nothing when the list is missing or empty, so the combo stays unbound.
    ''' </summary>
    Private Sub BindDRCombo(ByVal ctrl As ComboBox, ByVal qbAccounts As QBAccounts)
        If qbAccounts IsNot Nothing AndAlso qbAccounts.Count > 0 Then
            ctrl.DisplayMember = "Display"
            ctrl.ValueMember = "AccountNumber"
            ' Each combo gets its own new list, because combos bound to the same list object in
            ' one binding context share a current position and would all show the same selection.
            Dim qb As List(Of QBAccount) = New List(Of QBAccount)
            Dim acct As QBAccount
            For Each acct In qbAccounts.Items
                qb.Add(acct)
            Next
            ctrl.DataSource = qb
        End If
    End Sub

    ''' <summary>
    ''' A user's pick updates the credit array and stops the credit rows from being recolored until
    ''' CreditsSave runs.
    ''' </summary>
    Private Sub cboQBIncome_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQBIncome.SelectedIndexChanged
        If _redrawing Then Return

        QBAccountSelectionChange(DirectCast(sender, ComboBox), _creditAccounts)
        ' Without this flag the next repaint would reset the row colors and reselect the combos
        ' over the user's change.
        _creditColorNoChange = True
    End Sub

    Private Sub cboQBOtherAssets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQBOtherAssets.SelectedIndexChanged
        If _redrawing Then Return
        QBAccountSelectionChange(DirectCast(sender, ComboBox), _debitAccounts)
        _debitColorNoChange = True
    End Sub

    ''' <summary>
    ''' Finds the repeater row through the combo's parent and updates the account at that row's
    ''' index in place. An empty selection clears both mapping fields; otherwise they take the
    ''' chosen account's padded number and name.
    ''' </summary>
    Private Sub QBAccountSelectionChange(ByVal ctrl As ComboBox, ByRef localList() As zennovan.obvilix.AccountingAccount)

        Dim item As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem = DirectCast(ctrl.Parent, Microsoft.VisualBasic.PowerPacks.DataRepeaterItem)
        Dim idx As Integer = item.ItemIndex

        If ctrl.SelectedIndex = -1 Then
            ' With both fields Nothing, DrawItem later falls back to matching by the service code.
            localList(idx).AccountingAccountID = Nothing
            localList(idx).AccountingAccountDescription = Nothing
        Else
            Dim account As QBAccount = DirectCast(ctrl.SelectedItem, QBAccount)
            ' Stored padded, for example "0004000", which DrawItem compares on directly.
            localList(idx).AccountingAccountID = account.AccountNumber
            localList(idx).AccountingAccountDescription = account.AccountName
        End If
    End Sub


    Private Sub btnClearCredits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearCredits.Click
        ClearDRSelection(DirectCast(sender, Button), cboQBIncome.Name)

    End Sub

    Private Sub btnClearDebits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearDebits.Click
        ClearDRSelection(DirectCast(sender, Button), cboQBOtherAssets.Name)


    End Sub

    ''' <summary>
    ''' The clear button sits inside a repeater row, so its parent is that row and the combo is
    ''' looked up there by name.
    ''' </summary>
    Private Sub ClearDRSelection(ByVal btn As Button, ByVal name As String)
        Cursor = Cursors.WaitCursor

        Dim item As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem = DirectCast(btn.Parent, Microsoft.VisualBasic.PowerPacks.DataRepeaterItem)
        Dim ctrl = DirectCast(item.Controls(name), ComboBox)

        If ctrl.SelectedIndex = -1 Then
            Cursor = Cursors.Default
            Return
        End If

        ' Setting the index raises the combo's SelectedIndexChanged, and the row goes red as an
        ' unmapped one.
        ctrl.SelectedIndex = -1
        item.BackColor = Color.Red
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The second tab holds the account mappings, so opening it loads them.
    ''' </summary>
    Private Sub tabAccounting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabAccounting.Click
        If tabAccounting.SelectedIndex = 1 Then
            LoadAccounts()
        End If
    End Sub

    Private Sub btnSaveDebit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DebitsSave()
    End Sub

    ''' <summary>
    ''' Re-enables debit row coloring and posts the debit mappings, but only if the debit list was
    ''' loaded.
    ''' </summary>
    Private Sub DebitsSave()
        _debitColorNoChange = False

        If Not _debitAccounts Is Nothing Then
            SyncAccounts(_debitAccounts, _debitAcct)
        End If
    End Sub

    Private Sub btnSaveCredit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CreditsSave()
    End Sub


    ''' <summary>
    ''' Credit counterpart of DebitsSave.
    ''' </summary>
    Private Sub CreditsSave()
        _creditColorNoChange = False
        If Not _creditAccounts Is Nothing Then
            SyncAccounts(_creditAccounts, _creditAcct)
        End If

    End Sub

    ''' <summary>
    ''' Posts one mapping array for the selected stores, reports a failure, stores the sales tax
    ''' choice and then calls LoadAccounts.
    ''' </summary>
    Private Sub SyncAccounts(ByVal localList() As zennovan.obvilix.AccountingAccount, ByVal acctType As zennovan.obvilix.IncomeType)
        Cursor = Cursors.WaitCursor

        Dim wsAccounting As New zennovan.obvilix.Accounting
        Dim i As Integer = 0
        Dim error_count As Integer
        Dim errMessage As String
        Dim icon As MessageBoxIcon
        ' With no selected stores the array has length zero, so "-1" is sent below, as in the
        ' loaders.
        Dim stoIDs(lstSelected.Items.Count - 1) As String
        For Each store As zennovan.obvilix.Store In lstSelected.Items
            stoIDs(i) = store.StoreID.ToString
            i += 1
        Next
        error_count = 0
        ' The service reports success as a Boolean; a False result sets the warning text.
        If Not wsAccounting.SynchronizeAccounts(
                                CInt(_corporateID),
                                IIf(stoIDs.Count > 0, String.Join(",", stoIDs), "-1"),
                                New Guid(lblKey.Text),
                                localList) Then
            errMessage = "Error mapping Accounts."
            icon = MessageBoxIcon.Exclamation
        End If

        ' errMessage stays Nothing on success, and Visual Basic treats Nothing as equal to "", so
        ' no box appears.
        If Not errMessage = "" Then
            MessageBox.Show(errMessage, "Accounting Synchronization", MessageBoxButtons.OK, icon)
        End If

        ' save the sales tax account
        If Not cboSalestax.SelectedItem Is Nothing Then
            ' After this, LoadAccounts runs; with _loaded already True it only reruns
            ' VerifyIntegration, and the lists are read again only after a new file is browsed.
            zennovan.utility.g_application.SalesTaxAccount = cboSalestax.SelectedItem.ToString
        End If

        ' call the load accounts method to refresh the data
        LoadAccounts()

        Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnAddStores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStores.Click
        AddStores()
    End Sub

    ''' <summary>
    ''' Opens a session on the chosen file and enables Synchronize Now only if that succeeds. On an
    ''' "Integrated Application" error it asks the user to open the file and grant access, then
    ''' retries once. Cancelling either prompt closes the form. Any other exception is passed on to
    ''' the caller.
    ''' </summary>
    Public Sub VerifyIntegration(Optional ByVal v_interactive As Boolean = True)
        ' Synchronize Now becomes usable only after a session opens on the stored path.
        Try
            zennovan.utility.StartQBSession(zennovan.utility.g_application.QuickBooksFilePath)
            btnSynchronizenow.Enabled = True
        Catch ex As Exception
            If ex.Message.Contains("Integrated Application") Then
                ' Closes the session that failed before any retry.
                zennovan.utility.EndQBSession()
                ' When called with v_interactive False, the error is dropped without a prompt and
                ' Synchronize Now keeps its earlier state.
                If v_interactive = True Then
                    If MsgBox(String.Format("Please open the QuickBooks file: {0}{1}{0} then click OK to continue ...", Environment.NewLine, zennovan.utility.g_application.QuickBooksFilePath), _
                              MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "RalreZo Sync Manager") = MsgBoxResult.Ok Then

                        If MsgBox("Click OK to request access to your QuickBooks file for the 'RalreZo Sync Manager'.  " & _
                                  "When prompted, please select the option: 'Always allow access to the company file even it QuickBooks is not running'.", _
                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "RalreZo Sync Manager") = MsgBoxResult.Ok Then
                            ' The retry is outside the Try, so a second failure goes straight to
                            ' the caller.
                            zennovan.utility.StartQBSession(zennovan.utility.g_application.QuickBooksFilePath)
                            btnSynchronizenow.Enabled = True
                        Else
                            MsgBox("You have not completed the setup.  The application will now end.", MsgBoxStyle.Critical, "RalreZo Sync Manager")
                            ' Closing here also ends the QuickBooks session through the Disposed
                            ' handler.
                            Me.Close()
                        End If

                    Else
                        MsgBox("You have not completed the setup.  The application will now end.", MsgBoxStyle.Critical, "RalreZo Sync Manager")
                        Me.Close()
                    End If

                End If
            Else
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Saves the current settings and mappings, runs both imports with one run time, and records
    ''' that time as the last run.
    ''' </summary>
    Private Sub btnSynchronizenow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSynchronizenow.Click
        Cursor = Cursors.WaitCursor
        ' Disabled during the run so a second click cannot start another one until it finishes.
        btnSynchronizenow.Enabled = False
        Me.Refresh()
        ' Save runs first so the imports use the stores, frequency and mappings on screen.
        Save()

        ' get new synch run date and time
        Dim thisRun As DateTime = DateTime.Now


        ' A new qb helper is built from the just-saved settings, and the imports receive the
        ' helper itself as their first argument.
        Dim qb As zennovan.qb = New zennovan.qb(zennovan.utility.g_application)
        Dim stores As String = zennovan.utility.g_application.GetStores
        ' Both imports receive the same thisRun value, which becomes LastRunDate afterwards.
        qb.ImportQBDebitsCredits(qb, stores, thisRun)
        qb.ImportCustomerTransactions(qb, stores, thisRun)


        ' update the Last Run Date record now
        zennovan.utility.g_application.LastRunDate = thisRun

        UpdateSynchronizationStatus()
        Cursor = Cursors.Default
        btnSynchronizenow.Enabled = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Date.MinValue means no run was recorded, and the labels stay hidden then.
    ''' </summary>
    Public Sub UpdateSynchronizationStatus()

        'set frequency with next run 
        If Not zennovan.utility.g_application.LastRunDate = Date.MinValue Then

            'set last run
            lblLastsynchronized.Text = zennovan.utility.g_application.LastRunDate

            ' Trim lets padded frequency strings still match. An unknown frequency leaves the next
            ' run label unchanged.
            Select Case Trim(zennovan.utility.g_application.SynchFrequency)
                Case "Constantly"
                    ' For example, a last run at 10:00 shows 10:01 for Constantly, while Hourly
                    ' shows 11:00.
                    lblNextsynchronization.Text = zennovan.utility.g_application.LastRunDate.AddMinutes(1)
                Case "Hourly"
                    lblNextsynchronization.Text = zennovan.utility.g_application.LastRunDate.AddHours(1)
                Case "Daily"
                    lblNextsynchronization.Text = zennovan.utility.g_application.LastRunDate.AddDays(1)
                Case "Weekly"
                    lblNextsynchronization.Text = zennovan.utility.g_application.LastRunDate.AddDays(7)
                Case "Monthly"
                    ' AddMonths keeps the day of month where possible and otherwise uses the last
                    ' day of the shorter month.
                    lblNextsynchronization.Text = zennovan.utility.g_application.LastRunDate.AddMonths(1)
            End Select

            lblLastsynchronizedlabel.Visible = True
            lblLastsynchronized.Visible = True
            lblNextsynchronizationlabel.Visible = True
            lblNextsynchronization.Visible = True

        End If

    End Sub

End Class
