<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccountingSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabAccounting = New System.Windows.Forms.TabControl()
        Me.tbpSynchSetup = New System.Windows.Forms.TabPage()
        Me.grpStores = New System.Windows.Forms.GroupBox()
        Me.lblSelectedStores = New System.Windows.Forms.Label()
        Me.lblAvailableStores = New System.Windows.Forms.Label()
        Me.btnRemoveStores = New System.Windows.Forms.Button()
        Me.btnAddStores = New System.Windows.Forms.Button()
        Me.lstSelected = New System.Windows.Forms.ListBox()
        Me.lstAvailable = New System.Windows.Forms.ListBox()
        Me.grpAccountingSoftware = New System.Windows.Forms.GroupBox()
        Me.lblLastsynchronized = New System.Windows.Forms.Label()
        Me.lblLastsynchronizedlabel = New System.Windows.Forms.Label()
        Me.cboFrequency = New System.Windows.Forms.ComboBox()
        Me.lblSynchFrequency = New System.Windows.Forms.Label()
        Me.lblAccountingSoftware = New System.Windows.Forms.Label()
        Me.cboAccountingSoftware = New System.Windows.Forms.ComboBox()
        Me.grpLogin = New System.Windows.Forms.GroupBox()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblWebKey = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.tbpIncomeTypes = New System.Windows.Forms.TabPage()
        Me.tabIncomeTypes = New System.Windows.Forms.TabControl()
        Me.tbpDepartments = New System.Windows.Forms.TabPage()
        Me.pnlCredits = New System.Windows.Forms.Panel()
        Me.lblAccountingCode = New System.Windows.Forms.Label()
        Me.ddrCredits = New Microsoft.VisualBasic.PowerPacks.DataRepeater()
        Me.btnClearCredits = New System.Windows.Forms.Button()
        Me.cboQBIncome = New System.Windows.Forms.ComboBox()
        Me.txtCreditName = New System.Windows.Forms.TextBox()
        Me.txtCreditCode = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.tbpTenders = New System.Windows.Forms.TabPage()
        Me.pnlDebits = New System.Windows.Forms.Panel()
        Me.ddrDebits = New Microsoft.VisualBasic.PowerPacks.DataRepeater()
        Me.btnClearDebits = New System.Windows.Forms.Button()
        Me.cboQBOtherAssets = New System.Windows.Forms.ComboBox()
        Me.txtDebitName = New System.Windows.Forms.TextBox()
        Me.txtDebitCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbpSalestax = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSalestax = New System.Windows.Forms.ComboBox()
        Me.grpWorkFile = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.ItemTemplate = New Microsoft.VisualBasic.PowerPacks.DataRepeaterItem()
        Me.fldWorkFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblNextsynchronization = New System.Windows.Forms.Label()
        Me.lblNextsynchronizationlabel = New System.Windows.Forms.Label()
        Me.btnSynchronizenow = New System.Windows.Forms.Button()
        Me.tabAccounting.SuspendLayout()
        Me.tbpSynchSetup.SuspendLayout()
        Me.grpStores.SuspendLayout()
        Me.grpAccountingSoftware.SuspendLayout()
        Me.grpLogin.SuspendLayout()
        Me.tbpIncomeTypes.SuspendLayout()
        Me.tabIncomeTypes.SuspendLayout()
        Me.tbpDepartments.SuspendLayout()
        Me.pnlCredits.SuspendLayout()
        Me.ddrCredits.ItemTemplate.SuspendLayout()
        Me.ddrCredits.SuspendLayout()
        Me.tbpTenders.SuspendLayout()
        Me.pnlDebits.SuspendLayout()
        Me.ddrDebits.ItemTemplate.SuspendLayout()
        Me.ddrDebits.SuspendLayout()
        Me.tbpSalestax.SuspendLayout()
        Me.grpWorkFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabAccounting
        '
        Me.tabAccounting.Controls.Add(Me.tbpSynchSetup)
        Me.tabAccounting.Controls.Add(Me.tbpIncomeTypes)
        Me.tabAccounting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabAccounting.Location = New System.Drawing.Point(8, 8)
        Me.tabAccounting.Name = "tabAccounting"
        Me.tabAccounting.SelectedIndex = 0
        Me.tabAccounting.Size = New System.Drawing.Size(866, 525)
        Me.tabAccounting.TabIndex = 10
        '
        'tbpSynchSetup
        '
        Me.tbpSynchSetup.Controls.Add(Me.grpStores)
        Me.tbpSynchSetup.Controls.Add(Me.grpAccountingSoftware)
        Me.tbpSynchSetup.Controls.Add(Me.grpLogin)
        Me.tbpSynchSetup.Location = New System.Drawing.Point(4, 22)
        Me.tbpSynchSetup.Name = "tbpSynchSetup"
        Me.tbpSynchSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpSynchSetup.Size = New System.Drawing.Size(858, 499)
        Me.tbpSynchSetup.TabIndex = 0
        Me.tbpSynchSetup.Text = "Synchronization Setup"
        Me.tbpSynchSetup.UseVisualStyleBackColor = True
        '
        'grpStores
        '
        Me.grpStores.Controls.Add(Me.lblSelectedStores)
        Me.grpStores.Controls.Add(Me.lblAvailableStores)
        Me.grpStores.Controls.Add(Me.btnRemoveStores)
        Me.grpStores.Controls.Add(Me.btnAddStores)
        Me.grpStores.Controls.Add(Me.lstSelected)
        Me.grpStores.Controls.Add(Me.lstAvailable)
        Me.grpStores.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStores.Location = New System.Drawing.Point(8, 182)
        Me.grpStores.Name = "grpStores"
        Me.grpStores.Size = New System.Drawing.Size(844, 301)
        Me.grpStores.TabIndex = 10
        Me.grpStores.TabStop = False
        Me.grpStores.Text = "Stores"
        '
        'lblSelectedStores
        '
        Me.lblSelectedStores.AutoSize = True
        Me.lblSelectedStores.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedStores.Location = New System.Drawing.Point(452, 17)
        Me.lblSelectedStores.Name = "lblSelectedStores"
        Me.lblSelectedStores.Size = New System.Drawing.Size(48, 13)
        Me.lblSelectedStores.TabIndex = 13
        Me.lblSelectedStores.Text = "Selected"
        '
        'lblAvailableStores
        '
        Me.lblAvailableStores.AutoSize = True
        Me.lblAvailableStores.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailableStores.Location = New System.Drawing.Point(16, 17)
        Me.lblAvailableStores.Name = "lblAvailableStores"
        Me.lblAvailableStores.Size = New System.Drawing.Size(50, 13)
        Me.lblAvailableStores.TabIndex = 12
        Me.lblAvailableStores.Text = "Available"
        '
        'btnRemoveStores
        '
        Me.btnRemoveStores.Location = New System.Drawing.Point(399, 155)
        Me.btnRemoveStores.Name = "btnRemoveStores"
        Me.btnRemoveStores.Size = New System.Drawing.Size(50, 22)
        Me.btnRemoveStores.TabIndex = 11
        Me.btnRemoveStores.Text = "<<"
        Me.btnRemoveStores.UseVisualStyleBackColor = True
        '
        'btnAddStores
        '
        Me.btnAddStores.Location = New System.Drawing.Point(399, 132)
        Me.btnAddStores.Name = "btnAddStores"
        Me.btnAddStores.Size = New System.Drawing.Size(50, 22)
        Me.btnAddStores.TabIndex = 10
        Me.btnAddStores.Text = ">>"
        Me.btnAddStores.UseVisualStyleBackColor = True
        '
        'lstSelected
        '
        Me.lstSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSelected.FormattingEnabled = True
        Me.lstSelected.Location = New System.Drawing.Point(455, 34)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelected.Size = New System.Drawing.Size(376, 251)
        Me.lstSelected.TabIndex = 14
        '
        'lstAvailable
        '
        Me.lstAvailable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAvailable.FormattingEnabled = True
        Me.lstAvailable.Location = New System.Drawing.Point(17, 34)
        Me.lstAvailable.Name = "lstAvailable"
        Me.lstAvailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailable.Size = New System.Drawing.Size(376, 251)
        Me.lstAvailable.TabIndex = 9
        '
        'grpAccountingSoftware
        '
        Me.grpAccountingSoftware.Controls.Add(Me.btnSynchronizenow)
        Me.grpAccountingSoftware.Controls.Add(Me.lblNextsynchronization)
        Me.grpAccountingSoftware.Controls.Add(Me.lblNextsynchronizationlabel)
        Me.grpAccountingSoftware.Controls.Add(Me.lblLastsynchronized)
        Me.grpAccountingSoftware.Controls.Add(Me.lblLastsynchronizedlabel)
        Me.grpAccountingSoftware.Controls.Add(Me.cboFrequency)
        Me.grpAccountingSoftware.Controls.Add(Me.lblSynchFrequency)
        Me.grpAccountingSoftware.Controls.Add(Me.lblAccountingSoftware)
        Me.grpAccountingSoftware.Controls.Add(Me.cboAccountingSoftware)
        Me.grpAccountingSoftware.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAccountingSoftware.Location = New System.Drawing.Point(8, 88)
        Me.grpAccountingSoftware.Name = "grpAccountingSoftware"
        Me.grpAccountingSoftware.Size = New System.Drawing.Size(844, 88)
        Me.grpAccountingSoftware.TabIndex = 9
        Me.grpAccountingSoftware.TabStop = False
        Me.grpAccountingSoftware.Text = "Settings"
        '
        'lblLastsynchronized
        '
        Me.lblLastsynchronized.AutoSize = True
        Me.lblLastsynchronized.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastsynchronized.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblLastsynchronized.Location = New System.Drawing.Point(567, 29)
        Me.lblLastsynchronized.Name = "lblLastsynchronized"
        Me.lblLastsynchronized.Size = New System.Drawing.Size(128, 13)
        Me.lblLastsynchronized.TabIndex = 11
        Me.lblLastsynchronized.Text = "{lblLastsynchronized}"
        '
        'lblLastsynchronizedlabel
        '
        Me.lblLastsynchronizedlabel.AutoSize = True
        Me.lblLastsynchronizedlabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastsynchronizedlabel.Location = New System.Drawing.Point(452, 29)
        Me.lblLastsynchronizedlabel.Name = "lblLastsynchronizedlabel"
        Me.lblLastsynchronizedlabel.Size = New System.Drawing.Size(94, 13)
        Me.lblLastsynchronizedlabel.TabIndex = 10
        Me.lblLastsynchronizedlabel.Text = "Last Synchronized"
        Me.lblLastsynchronizedlabel.Visible = False
        '
        'cboFrequency
        '
        Me.cboFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFrequency.FormattingEnabled = True
        Me.cboFrequency.Items.AddRange(New Object() {"Hourly ", "Daily", "Weekly", "Monthly"})
        Me.cboFrequency.Location = New System.Drawing.Point(156, 53)
        Me.cboFrequency.Name = "cboFrequency"
        Me.cboFrequency.Size = New System.Drawing.Size(236, 21)
        Me.cboFrequency.TabIndex = 4
        '
        'lblSynchFrequency
        '
        Me.lblSynchFrequency.AutoSize = True
        Me.lblSynchFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSynchFrequency.Location = New System.Drawing.Point(13, 56)
        Me.lblSynchFrequency.Name = "lblSynchFrequency"
        Me.lblSynchFrequency.Size = New System.Drawing.Size(137, 13)
        Me.lblSynchFrequency.TabIndex = 9
        Me.lblSynchFrequency.Text = "Synchronization Frequency"
        '
        'lblAccountingSoftware
        '
        Me.lblAccountingSoftware.AutoSize = True
        Me.lblAccountingSoftware.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountingSoftware.Location = New System.Drawing.Point(13, 29)
        Me.lblAccountingSoftware.Name = "lblAccountingSoftware"
        Me.lblAccountingSoftware.Size = New System.Drawing.Size(107, 13)
        Me.lblAccountingSoftware.TabIndex = 5
        Me.lblAccountingSoftware.Text = "Accounting Software"
        '
        'cboAccountingSoftware
        '
        Me.cboAccountingSoftware.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountingSoftware.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAccountingSoftware.FormattingEnabled = True
        Me.cboAccountingSoftware.Location = New System.Drawing.Point(156, 26)
        Me.cboAccountingSoftware.Name = "cboAccountingSoftware"
        Me.cboAccountingSoftware.Size = New System.Drawing.Size(236, 21)
        Me.cboAccountingSoftware.TabIndex = 3
        '
        'grpLogin
        '
        Me.grpLogin.Controls.Add(Me.lblCompanyName)
        Me.grpLogin.Controls.Add(Me.txtPassword)
        Me.grpLogin.Controls.Add(Me.lblKey)
        Me.grpLogin.Controls.Add(Me.lblWebKey)
        Me.grpLogin.Controls.Add(Me.txtUserName)
        Me.grpLogin.Controls.Add(Me.lblCompany)
        Me.grpLogin.Controls.Add(Me.btnLogin)
        Me.grpLogin.Controls.Add(Me.lblPassword)
        Me.grpLogin.Controls.Add(Me.lblEmail)
        Me.grpLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLogin.Location = New System.Drawing.Point(6, 6)
        Me.grpLogin.Name = "grpLogin"
        Me.grpLogin.Size = New System.Drawing.Size(846, 76)
        Me.grpLogin.TabIndex = 3
        Me.grpLogin.TabStop = False
        Me.grpLogin.Text = "RalreZo Login"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblCompanyName.Location = New System.Drawing.Point(401, 23)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(113, 13)
        Me.lblCompanyName.TabIndex = 5
        Me.lblCompanyName.Text = "{lblCompanyName}"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(74, 46)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(109, 21)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblKey.Location = New System.Drawing.Point(401, 49)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(51, 13)
        Me.lblKey.TabIndex = 7
        Me.lblKey.Text = "{lblKey}"
        '
        'lblWebKey
        '
        Me.lblWebKey.AutoSize = True
        Me.lblWebKey.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebKey.Location = New System.Drawing.Point(345, 49)
        Me.lblWebKey.Name = "lblWebKey"
        Me.lblWebKey.Size = New System.Drawing.Size(50, 13)
        Me.lblWebKey.TabIndex = 6
        Me.lblWebKey.Text = "Web Key"
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(74, 20)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(201, 21)
        Me.txtUserName.TabIndex = 0
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(312, 23)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(82, 13)
        Me.lblCompany.TabIndex = 4
        Me.lblCompany.Text = "Company Name"
        Me.lblCompany.Visible = False
        '
        'btnLogin
        '
        Me.btnLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogin.Location = New System.Drawing.Point(189, 44)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(86, 26)
        Me.btnLogin.TabIndex = 2
        Me.btnLogin.Text = "Login"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(15, 49)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Password"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Location = New System.Drawing.Point(15, 23)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(31, 13)
        Me.lblEmail.TabIndex = 4
        Me.lblEmail.Text = "Email"
        '
        'tbpIncomeTypes
        '
        Me.tbpIncomeTypes.Controls.Add(Me.tabIncomeTypes)
        Me.tbpIncomeTypes.Controls.Add(Me.grpWorkFile)
        Me.tbpIncomeTypes.Location = New System.Drawing.Point(4, 22)
        Me.tbpIncomeTypes.Name = "tbpIncomeTypes"
        Me.tbpIncomeTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpIncomeTypes.Size = New System.Drawing.Size(858, 499)
        Me.tbpIncomeTypes.TabIndex = 1
        Me.tbpIncomeTypes.Text = "Chart of Accounts"
        Me.tbpIncomeTypes.UseVisualStyleBackColor = True
        '
        'tabIncomeTypes
        '
        Me.tabIncomeTypes.Controls.Add(Me.tbpDepartments)
        Me.tabIncomeTypes.Controls.Add(Me.tbpTenders)
        Me.tabIncomeTypes.Controls.Add(Me.tbpSalestax)
        Me.tabIncomeTypes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeTypes.Location = New System.Drawing.Point(21, 97)
        Me.tabIncomeTypes.Name = "tabIncomeTypes"
        Me.tabIncomeTypes.SelectedIndex = 0
        Me.tabIncomeTypes.Size = New System.Drawing.Size(815, 379)
        Me.tabIncomeTypes.TabIndex = 20
        '
        'tbpDepartments
        '
        Me.tbpDepartments.Controls.Add(Me.pnlCredits)
        Me.tbpDepartments.Location = New System.Drawing.Point(4, 22)
        Me.tbpDepartments.Name = "tbpDepartments"
        Me.tbpDepartments.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpDepartments.Size = New System.Drawing.Size(807, 353)
        Me.tbpDepartments.TabIndex = 0
        Me.tbpDepartments.Text = "Department Sales"
        Me.tbpDepartments.UseVisualStyleBackColor = True
        '
        'pnlCredits
        '
        Me.pnlCredits.Controls.Add(Me.lblAccountingCode)
        Me.pnlCredits.Controls.Add(Me.ddrCredits)
        Me.pnlCredits.Controls.Add(Me.lblName)
        Me.pnlCredits.Controls.Add(Me.lblCode)
        Me.pnlCredits.Location = New System.Drawing.Point(0, 0)
        Me.pnlCredits.Name = "pnlCredits"
        Me.pnlCredits.Size = New System.Drawing.Size(815, 355)
        Me.pnlCredits.TabIndex = 0
        '
        'lblAccountingCode
        '
        Me.lblAccountingCode.AutoSize = True
        Me.lblAccountingCode.Location = New System.Drawing.Point(262, 6)
        Me.lblAccountingCode.Name = "lblAccountingCode"
        Me.lblAccountingCode.Size = New System.Drawing.Size(125, 13)
        Me.lblAccountingCode.TabIndex = 14
        Me.lblAccountingCode.Text = "Accounting Code / Name"
        '
        'ddrCredits
        '
        '
        'ddrCredits.ItemTemplate
        '
        Me.ddrCredits.ItemTemplate.Controls.Add(Me.btnClearCredits)
        Me.ddrCredits.ItemTemplate.Controls.Add(Me.cboQBIncome)
        Me.ddrCredits.ItemTemplate.Controls.Add(Me.txtCreditName)
        Me.ddrCredits.ItemTemplate.Controls.Add(Me.txtCreditCode)
        Me.ddrCredits.ItemTemplate.Size = New System.Drawing.Size(781, 28)
        Me.ddrCredits.Location = New System.Drawing.Point(7, 22)
        Me.ddrCredits.Name = "ddrCredits"
        Me.ddrCredits.Size = New System.Drawing.Size(789, 327)
        Me.ddrCredits.TabIndex = 14
        '
        'btnClearCredits
        '
        Me.btnClearCredits.BackColor = System.Drawing.SystemColors.MenuBar
        Me.btnClearCredits.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClearCredits.Location = New System.Drawing.Point(710, 2)
        Me.btnClearCredits.Name = "btnClearCredits"
        Me.btnClearCredits.Size = New System.Drawing.Size(31, 22)
        Me.btnClearCredits.TabIndex = 3
        Me.btnClearCredits.Text = "del"
        Me.btnClearCredits.UseVisualStyleBackColor = False
        '
        'cboQBIncome
        '
        Me.cboQBIncome.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboQBIncome.FormattingEnabled = True
        Me.cboQBIncome.Location = New System.Drawing.Point(239, 2)
        Me.cboQBIncome.Name = "cboQBIncome"
        Me.cboQBIncome.Size = New System.Drawing.Size(464, 21)
        Me.cboQBIncome.TabIndex = 2
        '
        'txtCreditName
        '
        Me.txtCreditName.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtCreditName.Location = New System.Drawing.Point(121, 3)
        Me.txtCreditName.Name = "txtCreditName"
        Me.txtCreditName.ReadOnly = True
        Me.txtCreditName.Size = New System.Drawing.Size(107, 21)
        Me.txtCreditName.TabIndex = 1
        Me.txtCreditName.TabStop = False
        '
        'txtCreditCode
        '
        Me.txtCreditCode.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtCreditCode.Location = New System.Drawing.Point(3, 3)
        Me.txtCreditCode.Name = "txtCreditCode"
        Me.txtCreditCode.ReadOnly = True
        Me.txtCreditCode.Size = New System.Drawing.Size(107, 21)
        Me.txtCreditCode.TabIndex = 0
        Me.txtCreditCode.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(144, 6)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 13)
        Me.lblName.TabIndex = 13
        Me.lblName.Text = "Name"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(26, 6)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(32, 13)
        Me.lblCode.TabIndex = 12
        Me.lblCode.Text = "Code"
        '
        'tbpTenders
        '
        Me.tbpTenders.Controls.Add(Me.pnlDebits)
        Me.tbpTenders.Location = New System.Drawing.Point(4, 22)
        Me.tbpTenders.Name = "tbpTenders"
        Me.tbpTenders.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpTenders.Size = New System.Drawing.Size(807, 353)
        Me.tbpTenders.TabIndex = 1
        Me.tbpTenders.Text = "Tender Types"
        Me.tbpTenders.UseVisualStyleBackColor = True
        '
        'pnlDebits
        '
        Me.pnlDebits.Controls.Add(Me.ddrDebits)
        Me.pnlDebits.Controls.Add(Me.Label3)
        Me.pnlDebits.Controls.Add(Me.Label1)
        Me.pnlDebits.Controls.Add(Me.Label2)
        Me.pnlDebits.Location = New System.Drawing.Point(0, 0)
        Me.pnlDebits.Name = "pnlDebits"
        Me.pnlDebits.Size = New System.Drawing.Size(815, 355)
        Me.pnlDebits.TabIndex = 0
        '
        'ddrDebits
        '
        '
        'ddrDebits.ItemTemplate
        '
        Me.ddrDebits.ItemTemplate.Controls.Add(Me.btnClearDebits)
        Me.ddrDebits.ItemTemplate.Controls.Add(Me.cboQBOtherAssets)
        Me.ddrDebits.ItemTemplate.Controls.Add(Me.txtDebitName)
        Me.ddrDebits.ItemTemplate.Controls.Add(Me.txtDebitCode)
        Me.ddrDebits.ItemTemplate.Size = New System.Drawing.Size(781, 28)
        Me.ddrDebits.Location = New System.Drawing.Point(7, 22)
        Me.ddrDebits.Name = "ddrDebits"
        Me.ddrDebits.Size = New System.Drawing.Size(789, 327)
        Me.ddrDebits.TabIndex = 15
        Me.ddrDebits.Text = "DataRepeater1"
        '
        'btnClearDebits
        '
        Me.btnClearDebits.BackColor = System.Drawing.SystemColors.MenuBar
        Me.btnClearDebits.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClearDebits.Location = New System.Drawing.Point(710, 2)
        Me.btnClearDebits.Name = "btnClearDebits"
        Me.btnClearDebits.Size = New System.Drawing.Size(31, 22)
        Me.btnClearDebits.TabIndex = 3
        Me.btnClearDebits.Text = "del"
        Me.btnClearDebits.UseVisualStyleBackColor = False
        '
        'cboQBOtherAssets
        '
        Me.cboQBOtherAssets.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboQBOtherAssets.FormattingEnabled = True
        Me.cboQBOtherAssets.Location = New System.Drawing.Point(239, 2)
        Me.cboQBOtherAssets.Name = "cboQBOtherAssets"
        Me.cboQBOtherAssets.Size = New System.Drawing.Size(464, 21)
        Me.cboQBOtherAssets.TabIndex = 2
        '
        'txtDebitName
        '
        Me.txtDebitName.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtDebitName.Location = New System.Drawing.Point(121, 3)
        Me.txtDebitName.Name = "txtDebitName"
        Me.txtDebitName.ReadOnly = True
        Me.txtDebitName.Size = New System.Drawing.Size(107, 21)
        Me.txtDebitName.TabIndex = 1
        Me.txtDebitName.TabStop = False
        '
        'txtDebitCode
        '
        Me.txtDebitCode.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtDebitCode.Location = New System.Drawing.Point(3, 3)
        Me.txtDebitCode.Name = "txtDebitCode"
        Me.txtDebitCode.ReadOnly = True
        Me.txtDebitCode.Size = New System.Drawing.Size(107, 21)
        Me.txtDebitCode.TabIndex = 0
        Me.txtDebitCode.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(262, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Accounting Code / Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Code"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(144, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Name"
        '
        'tbpSalestax
        '
        Me.tbpSalestax.Controls.Add(Me.Label4)
        Me.tbpSalestax.Controls.Add(Me.cboSalestax)
        Me.tbpSalestax.Location = New System.Drawing.Point(4, 22)
        Me.tbpSalestax.Name = "tbpSalestax"
        Me.tbpSalestax.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpSalestax.Size = New System.Drawing.Size(807, 353)
        Me.tbpSalestax.TabIndex = 2
        Me.tbpSalestax.Text = "Sales Tax"
        Me.tbpSalestax.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Sales Tax Account"
        '
        'cboSalestax
        '
        Me.cboSalestax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalestax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSalestax.FormattingEnabled = True
        Me.cboSalestax.Location = New System.Drawing.Point(115, 16)
        Me.cboSalestax.Name = "cboSalestax"
        Me.cboSalestax.Size = New System.Drawing.Size(236, 21)
        Me.cboSalestax.TabIndex = 6
        '
        'grpWorkFile
        '
        Me.grpWorkFile.Controls.Add(Me.btnBrowse)
        Me.grpWorkFile.Controls.Add(Me.lblFileName)
        Me.grpWorkFile.Controls.Add(Me.lblFile)
        Me.grpWorkFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpWorkFile.Location = New System.Drawing.Point(21, 20)
        Me.grpWorkFile.Name = "grpWorkFile"
        Me.grpWorkFile.Size = New System.Drawing.Size(811, 60)
        Me.grpWorkFile.TabIndex = 19
        Me.grpWorkFile.TabStop = False
        Me.grpWorkFile.Text = "Select File"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(710, 20)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(86, 26)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse ..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblFileName.Location = New System.Drawing.Point(102, 20)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(63, 13)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "File Name"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(11, 20)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(83, 13)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "Select Work File"
        '
        'ItemTemplate
        '
        Me.ItemTemplate.Size = New System.Drawing.Size(595, 28)
        '
        'fldWorkFile
        '
        Me.fldWorkFile.FileName = "OpenFileDialog1"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(681, 539)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(86, 26)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(778, 539)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 26)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblNextsynchronization
        '
        Me.lblNextsynchronization.AutoSize = True
        Me.lblNextsynchronization.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNextsynchronization.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblNextsynchronization.Location = New System.Drawing.Point(567, 56)
        Me.lblNextsynchronization.Name = "lblNextsynchronization"
        Me.lblNextsynchronization.Size = New System.Drawing.Size(144, 13)
        Me.lblNextsynchronization.TabIndex = 13
        Me.lblNextsynchronization.Text = "{lblNextsynchronization}"
        '
        'lblNextsynchronizationlabel
        '
        Me.lblNextsynchronizationlabel.AutoSize = True
        Me.lblNextsynchronizationlabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNextsynchronizationlabel.Location = New System.Drawing.Point(452, 56)
        Me.lblNextsynchronizationlabel.Name = "lblNextsynchronizationlabel"
        Me.lblNextsynchronizationlabel.Size = New System.Drawing.Size(109, 13)
        Me.lblNextsynchronizationlabel.TabIndex = 12
        Me.lblNextsynchronizationlabel.Text = "Next Synchronization"
        Me.lblNextsynchronizationlabel.Visible = False
        '
        'btnSynchronizenow
        '
        Me.btnSynchronizenow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSynchronizenow.Location = New System.Drawing.Point(730, 49)
        Me.btnSynchronizenow.Name = "btnSynchronizenow"
        Me.btnSynchronizenow.Size = New System.Drawing.Size(101, 26)
        Me.btnSynchronizenow.TabIndex = 14
        Me.btnSynchronizenow.Text = "Synchronize Now"
        Me.btnSynchronizenow.UseVisualStyleBackColor = True
        '
        'frmAccountingSetup
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(880, 573)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabAccounting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmAccountingSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Accounting Synchronization Setup"
        Me.tabAccounting.ResumeLayout(False)
        Me.tbpSynchSetup.ResumeLayout(False)
        Me.grpStores.ResumeLayout(False)
        Me.grpStores.PerformLayout()
        Me.grpAccountingSoftware.ResumeLayout(False)
        Me.grpAccountingSoftware.PerformLayout()
        Me.grpLogin.ResumeLayout(False)
        Me.grpLogin.PerformLayout()
        Me.tbpIncomeTypes.ResumeLayout(False)
        Me.tabIncomeTypes.ResumeLayout(False)
        Me.tbpDepartments.ResumeLayout(False)
        Me.pnlCredits.ResumeLayout(False)
        Me.pnlCredits.PerformLayout()
        Me.ddrCredits.ItemTemplate.ResumeLayout(False)
        Me.ddrCredits.ItemTemplate.PerformLayout()
        Me.ddrCredits.ResumeLayout(False)
        Me.tbpTenders.ResumeLayout(False)
        Me.pnlDebits.ResumeLayout(False)
        Me.pnlDebits.PerformLayout()
        Me.ddrDebits.ItemTemplate.ResumeLayout(False)
        Me.ddrDebits.ItemTemplate.PerformLayout()
        Me.ddrDebits.ResumeLayout(False)
        Me.tbpSalestax.ResumeLayout(False)
        Me.tbpSalestax.PerformLayout()
        Me.grpWorkFile.ResumeLayout(False)
        Me.grpWorkFile.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabAccounting As System.Windows.Forms.TabControl
    Friend WithEvents tbpSynchSetup As System.Windows.Forms.TabPage
    Friend WithEvents tbpIncomeTypes As System.Windows.Forms.TabPage
    Friend WithEvents grpLogin As System.Windows.Forms.GroupBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents grpAccountingSoftware As System.Windows.Forms.GroupBox
    Friend WithEvents cboAccountingSoftware As System.Windows.Forms.ComboBox
    Friend WithEvents lblAccountingSoftware As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblWebKey As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents cboFrequency As System.Windows.Forms.ComboBox
    Friend WithEvents lblSynchFrequency As System.Windows.Forms.Label
    Friend WithEvents grpWorkFile As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents fldWorkFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ddrCredits As Microsoft.VisualBasic.PowerPacks.DataRepeater
    Friend WithEvents btnClearCredits As System.Windows.Forms.Button
    Friend WithEvents cboQBIncome As System.Windows.Forms.ComboBox
    Friend WithEvents txtCreditName As System.Windows.Forms.TextBox
    Friend WithEvents txtCreditCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents ItemTemplate As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem
    Friend WithEvents tabIncomeTypes As System.Windows.Forms.TabControl
    Friend WithEvents tbpDepartments As System.Windows.Forms.TabPage
    Friend WithEvents tbpTenders As System.Windows.Forms.TabPage
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblAccountingCode As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ddrDebits As Microsoft.VisualBasic.PowerPacks.DataRepeater
    Friend WithEvents btnClearDebits As System.Windows.Forms.Button
    Friend WithEvents cboQBOtherAssets As System.Windows.Forms.ComboBox
    Friend WithEvents txtDebitName As System.Windows.Forms.TextBox
    Friend WithEvents txtDebitCode As System.Windows.Forms.TextBox
    Friend WithEvents pnlCredits As System.Windows.Forms.Panel
    Friend WithEvents pnlDebits As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpStores As System.Windows.Forms.GroupBox
    Friend WithEvents lblSelectedStores As System.Windows.Forms.Label
    Friend WithEvents lblAvailableStores As System.Windows.Forms.Label
    Friend WithEvents btnRemoveStores As System.Windows.Forms.Button
    Friend WithEvents btnAddStores As System.Windows.Forms.Button
    Friend WithEvents lstSelected As System.Windows.Forms.ListBox
    Friend WithEvents lstAvailable As System.Windows.Forms.ListBox
    Friend WithEvents lblLastsynchronized As System.Windows.Forms.Label
    Friend WithEvents lblLastsynchronizedlabel As System.Windows.Forms.Label
    Friend WithEvents tbpSalestax As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboSalestax As System.Windows.Forms.ComboBox
    Friend WithEvents btnSynchronizenow As System.Windows.Forms.Button
    Friend WithEvents lblNextsynchronization As System.Windows.Forms.Label
    Friend WithEvents lblNextsynchronizationlabel As System.Windows.Forms.Label

End Class
