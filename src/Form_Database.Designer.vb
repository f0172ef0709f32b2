Partial Class Form_Database
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Database))
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboConnType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtConnString = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtUpdateUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtUpdatePassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtQueryUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtQueryPassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtPlugInsMaster = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtItemLibrary = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.cmdTestConn = New Infragistics.Win.Misc.UltraButton()
        Me.txtSchedulerUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.cboDBType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtOwner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkUnicode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkIndexing = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingDir = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmdPlugins = New Infragistics.Win.Misc.UltraButton()
        Me.cmdItemLibrary = New Infragistics.Win.Misc.UltraButton()
        Me.cmdIndex = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkMonday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkTuesday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkWednesday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkThursday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkFriday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkSaturday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel24 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkSunday = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel25 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWorkingDayStart = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtWorkingDayEnd = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel26 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel27 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtHolidayDates = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel29 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkReportingUnicode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel28 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkReporting = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdReportingTestConn = New Infragistics.Win.Misc.UltraButton()
        Me.cmdReportingTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.txtReportingConnString = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel31 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingOwner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel32 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingUpdateUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel33 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingUpdatePassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel34 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingQueryUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel35 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingQueryPassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel36 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlDetails = New Infragistics.Win.Misc.UltraPanel()
        Me.pnlScrolling = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraLabel30 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWebUrl = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.txtDBID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboConnType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConnString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUpdateUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUpdatePassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQueryUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQueryPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPlugInsMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemLibrary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtSchedulerUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDBType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUnicode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIndexing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndexingDir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMonday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTuesday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWednesday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkThursday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFriday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSaturday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSunday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWorkingDayStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWorkingDayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHolidayDates, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.chkReportingUnicode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkReporting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingConnString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingUpdateUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingUpdatePassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingQueryUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportingQueryPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDetails.ClientArea.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.pnlScrolling.ClientArea.SuspendLayout()
        Me.pnlScrolling.SuspendLayout()
        CType(Me.txtWebUrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Location = New System.Drawing.Point(9, 11)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "ID"
        '
        'txtDBID
        '
        Me.txtDBID.AlwaysInEditMode = True
        Me.txtDBID.Location = New System.Drawing.Point(121, 10)
        Me.txtDBID.MaxLength = 50
        Me.txtDBID.Name = "txtDBID"
        Me.txtDBID.Size = New System.Drawing.Size(168, 24)
        Me.txtDBID.TabIndex = 0
        Me.txtDBID.Text = "txtDBID"
        '
        'cboConnType
        '
        Me.cboConnType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem1.DataValue = 0
        ValueListItem1.DisplayText = "ODBC"
        ValueListItem2.DataValue = 1
        ValueListItem2.DisplayText = "OLE DB"
        ValueListItem3.DataValue = 2
        ValueListItem3.DisplayText = "SQL Server"
        ValueListItem4.DataValue = 3
        ValueListItem4.DisplayText = "Oracle"
        Me.cboConnType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4})
        Me.cboConnType.Location = New System.Drawing.Point(120, 48)
        Me.cboConnType.Name = "cboConnType"
        Me.cboConnType.Size = New System.Drawing.Size(168, 24)
        Me.cboConnType.TabIndex = 2
        '
        'UltraLabel2
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance2
        Me.UltraLabel2.Location = New System.Drawing.Point(11, 48)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel2.TabIndex = 3
        Me.UltraLabel2.Text = "Connection Type"
        '
        'txtConnString
        '
        Me.txtConnString.AlwaysInEditMode = True
        Me.txtConnString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnString.Location = New System.Drawing.Point(120, 73)
        Me.txtConnString.MaxLength = 500
        Me.txtConnString.Multiline = True
        Me.txtConnString.Name = "txtConnString"
        Me.txtConnString.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConnString.Size = New System.Drawing.Size(560, 45)
        Me.txtConnString.TabIndex = 5
        Me.txtConnString.Text = "txtConnString"
        '
        'UltraLabel3
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance3
        Me.UltraLabel3.Location = New System.Drawing.Point(11, 73)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel3.TabIndex = 4
        Me.UltraLabel3.Text = "Connection String"
        '
        'txtUpdateUserid
        '
        Me.txtUpdateUserid.AlwaysInEditMode = True
        Me.txtUpdateUserid.Location = New System.Drawing.Point(344, 119)
        Me.txtUpdateUserid.MaxLength = 50
        Me.txtUpdateUserid.Name = "txtUpdateUserid"
        Me.txtUpdateUserid.Size = New System.Drawing.Size(104, 24)
        Me.txtUpdateUserid.TabIndex = 7
        Me.txtUpdateUserid.Text = "txtUpdateUserid"
        '
        'UltraLabel4
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance4
        Me.UltraLabel4.Location = New System.Drawing.Point(232, 119)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel4.TabIndex = 6
        Me.UltraLabel4.Text = "Update Userid"
        '
        'txtUpdatePassword
        '
        Me.txtUpdatePassword.AlwaysInEditMode = True
        Me.txtUpdatePassword.Location = New System.Drawing.Point(344, 143)
        Me.txtUpdatePassword.MaxLength = 50
        Me.txtUpdatePassword.Name = "txtUpdatePassword"
        Me.txtUpdatePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUpdatePassword.Size = New System.Drawing.Size(104, 24)
        Me.txtUpdatePassword.TabIndex = 9
        Me.txtUpdatePassword.Text = "txtUpdatePassword"
        '
        'UltraLabel5
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance5
        Me.UltraLabel5.Location = New System.Drawing.Point(232, 143)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel5.TabIndex = 8
        Me.UltraLabel5.Text = "Update Password"
        '
        'txtQueryUserid
        '
        Me.txtQueryUserid.AlwaysInEditMode = True
        Me.txtQueryUserid.Location = New System.Drawing.Point(576, 119)
        Me.txtQueryUserid.MaxLength = 50
        Me.txtQueryUserid.Name = "txtQueryUserid"
        Me.txtQueryUserid.Size = New System.Drawing.Size(104, 24)
        Me.txtQueryUserid.TabIndex = 8
        Me.txtQueryUserid.Text = "txtQueryUserid"
        '
        'UltraLabel6
        '
        Appearance6.TextVAlignAsString = "Middle"
        Me.UltraLabel6.Appearance = Appearance6
        Me.UltraLabel6.Location = New System.Drawing.Point(464, 119)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel6.TabIndex = 10
        Me.UltraLabel6.Text = "Query Userid"
        '
        'txtQueryPassword
        '
        Me.txtQueryPassword.AlwaysInEditMode = True
        Me.txtQueryPassword.Location = New System.Drawing.Point(576, 143)
        Me.txtQueryPassword.MaxLength = 50
        Me.txtQueryPassword.Name = "txtQueryPassword"
        Me.txtQueryPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtQueryPassword.Size = New System.Drawing.Size(104, 24)
        Me.txtQueryPassword.TabIndex = 10
        Me.txtQueryPassword.Text = "txtQueryPassword"
        '
        'UltraLabel7
        '
        Appearance7.TextVAlignAsString = "Middle"
        Me.UltraLabel7.Appearance = Appearance7
        Me.UltraLabel7.Location = New System.Drawing.Point(464, 143)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel7.TabIndex = 12
        Me.UltraLabel7.Text = "Query Password"
        '
        'txtPlugInsMaster
        '
        Me.txtPlugInsMaster.AlwaysInEditMode = True
        Me.txtPlugInsMaster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlugInsMaster.Location = New System.Drawing.Point(121, 246)
        Me.txtPlugInsMaster.MaxLength = 500
        Me.txtPlugInsMaster.Name = "txtPlugInsMaster"
        Me.txtPlugInsMaster.Size = New System.Drawing.Size(513, 24)
        Me.txtPlugInsMaster.TabIndex = 3
        Me.txtPlugInsMaster.Text = "txtPlugInsMaster"
        '
        'UltraLabel8
        '
        Appearance8.TextVAlignAsString = "Middle"
        Me.UltraLabel8.Appearance = Appearance8
        Me.UltraLabel8.Location = New System.Drawing.Point(9, 246)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel8.TabIndex = 14
        Me.UltraLabel8.Text = "PlugIns Master Dir"
        '
        'txtItemLibrary
        '
        Me.txtItemLibrary.AlwaysInEditMode = True
        Me.txtItemLibrary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItemLibrary.Location = New System.Drawing.Point(121, 271)
        Me.txtItemLibrary.MaxLength = 500
        Me.txtItemLibrary.Name = "txtItemLibrary"
        Me.txtItemLibrary.Size = New System.Drawing.Size(513, 24)
        Me.txtItemLibrary.TabIndex = 5
        Me.txtItemLibrary.Text = "txtItemLibrary"
        '
        'UltraLabel9
        '
        Appearance9.TextVAlignAsString = "Middle"
        Me.UltraLabel9.Appearance = Appearance9
        Me.UltraLabel9.Location = New System.Drawing.Point(9, 271)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel9.TabIndex = 16
        Me.UltraLabel9.Text = "Item Library Dir"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 558)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(727, 40)
        Me.Panel1.TabIndex = 11
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(567, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(647, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdTemplate
        '
        Me.cmdTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTemplate.Enabled = False
        Me.cmdTemplate.Location = New System.Drawing.Point(433, 48)
        Me.cmdTemplate.Name = "cmdTemplate"
        Me.cmdTemplate.Size = New System.Drawing.Size(136, 22)
        Me.cmdTemplate.TabIndex = 3
        Me.cmdTemplate.Text = "&Build Connection String"
        '
        'cmdTestConn
        '
        Me.cmdTestConn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestConn.Location = New System.Drawing.Point(577, 48)
        Me.cmdTestConn.Name = "cmdTestConn"
        Me.cmdTestConn.Size = New System.Drawing.Size(104, 22)
        Me.cmdTestConn.TabIndex = 4
        Me.cmdTestConn.Text = "&Test Connection"
        '
        'txtSchedulerUserid
        '
        Me.txtSchedulerUserid.AlwaysInEditMode = True
        Me.txtSchedulerUserid.Location = New System.Drawing.Point(121, 296)
        Me.txtSchedulerUserid.MaxLength = 50
        Me.txtSchedulerUserid.Name = "txtSchedulerUserid"
        Me.txtSchedulerUserid.Size = New System.Drawing.Size(104, 24)
        Me.txtSchedulerUserid.TabIndex = 7
        Me.txtSchedulerUserid.Text = "txtSchedulerUserid"
        '
        'UltraLabel10
        '
        Appearance10.TextVAlignAsString = "Middle"
        Me.UltraLabel10.Appearance = Appearance10
        Me.UltraLabel10.Location = New System.Drawing.Point(9, 296)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel10.TabIndex = 21
        Me.UltraLabel10.Text = "Scheduler Userid"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UltraLabel11
        '
        Appearance11.TextVAlignAsString = "Middle"
        Me.UltraLabel11.Appearance = Appearance11
        Me.UltraLabel11.Location = New System.Drawing.Point(11, 23)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel11.TabIndex = 24
        Me.UltraLabel11.Text = "Database Type"
        '
        'cboDBType
        '
        Me.cboDBType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem5.DataValue = 0
        ValueListItem5.DisplayText = "ODBC"
        ValueListItem6.DataValue = 1
        ValueListItem6.DisplayText = "OLE DB"
        ValueListItem7.DataValue = 2
        ValueListItem7.DisplayText = "SQL Server"
        Me.cboDBType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem6, ValueListItem7})
        Me.cboDBType.Location = New System.Drawing.Point(120, 23)
        Me.cboDBType.Name = "cboDBType"
        Me.cboDBType.Size = New System.Drawing.Size(168, 24)
        Me.cboDBType.TabIndex = 0
        '
        'txtOwner
        '
        Me.txtOwner.AlwaysInEditMode = True
        Me.txtOwner.Location = New System.Drawing.Point(120, 119)
        Me.txtOwner.MaxLength = 50
        Me.txtOwner.Name = "txtOwner"
        Me.txtOwner.Size = New System.Drawing.Size(104, 24)
        Me.txtOwner.TabIndex = 6
        Me.txtOwner.Text = "txtOwner"
        '
        'UltraLabel12
        '
        Appearance12.TextVAlignAsString = "Middle"
        Me.UltraLabel12.Appearance = Appearance12
        Me.UltraLabel12.Location = New System.Drawing.Point(11, 119)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel12.TabIndex = 25
        Me.UltraLabel12.Text = "Owner"
        '
        'UltraLabel13
        '
        Appearance13.TextVAlignAsString = "Middle"
        Me.UltraLabel13.Appearance = Appearance13
        Me.UltraLabel13.Location = New System.Drawing.Point(296, 23)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(53, 23)
        Me.UltraLabel13.TabIndex = 27
        Me.UltraLabel13.Text = "Unicode?"
        '
        'chkUnicode
        '
        Me.chkUnicode.Location = New System.Drawing.Point(353, 25)
        Me.chkUnicode.Name = "chkUnicode"
        Me.chkUnicode.Size = New System.Drawing.Size(16, 20)
        Me.chkUnicode.TabIndex = 1
        '
        'chkIndexing
        '
        Me.chkIndexing.Location = New System.Drawing.Point(120, 22)
        Me.chkIndexing.Name = "chkIndexing"
        Me.chkIndexing.Size = New System.Drawing.Size(16, 20)
        Me.chkIndexing.TabIndex = 0
        '
        'UltraLabel14
        '
        Appearance14.TextVAlignAsString = "Middle"
        Me.UltraLabel14.Appearance = Appearance14
        Me.UltraLabel14.Location = New System.Drawing.Point(11, 19)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel14.TabIndex = 29
        Me.UltraLabel14.Text = "Enabled"
        '
        'UltraLabel15
        '
        Appearance15.TextVAlignAsString = "Middle"
        Me.UltraLabel15.Appearance = Appearance15
        Me.UltraLabel15.Location = New System.Drawing.Point(11, 43)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel15.TabIndex = 30
        Me.UltraLabel15.Text = "Full Text Index Dir"
        '
        'txtIndexingDir
        '
        Me.txtIndexingDir.AlwaysInEditMode = True
        Me.txtIndexingDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingDir.Location = New System.Drawing.Point(120, 43)
        Me.txtIndexingDir.MaxLength = 500
        Me.txtIndexingDir.Name = "txtIndexingDir"
        Me.txtIndexingDir.Size = New System.Drawing.Size(560, 24)
        Me.txtIndexingDir.TabIndex = 1
        Me.txtIndexingDir.Text = "txtIndexingDir"
        '
        'cmdPlugins
        '
        Me.cmdPlugins.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPlugins.Location = New System.Drawing.Point(642, 245)
        Me.cmdPlugins.Name = "cmdPlugins"
        Me.cmdPlugins.Size = New System.Drawing.Size(62, 23)
        Me.cmdPlugins.TabIndex = 4
        Me.cmdPlugins.Text = "Browse..."
        '
        'cmdItemLibrary
        '
        Me.cmdItemLibrary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdItemLibrary.Location = New System.Drawing.Point(642, 270)
        Me.cmdItemLibrary.Name = "cmdItemLibrary"
        Me.cmdItemLibrary.Size = New System.Drawing.Size(62, 23)
        Me.cmdItemLibrary.TabIndex = 6
        Me.cmdItemLibrary.Text = "Browse..."
        '
        'cmdIndex
        '
        Me.cmdIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIndex.Location = New System.Drawing.Point(863, 42)
        Me.cmdIndex.Name = "cmdIndex"
        Me.cmdIndex.Size = New System.Drawing.Size(62, 23)
        Me.cmdIndex.TabIndex = 2
        Me.cmdIndex.Text = "Browse..."
        '
        'UltraLabel16
        '
        Appearance16.TextVAlignAsString = "Middle"
        Me.UltraLabel16.Appearance = Appearance16
        Me.UltraLabel16.Location = New System.Drawing.Point(9, 36)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel16.TabIndex = 35
        Me.UltraLabel16.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysInEditMode = True
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(121, 35)
        Me.txtDescription.MaxLength = 200
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(340, 24)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = "txtDescription"
        '
        'UltraLabel17
        '
        Appearance17.TextVAlignAsString = "Middle"
        Me.UltraLabel17.Appearance = Appearance17
        Me.UltraLabel17.Location = New System.Drawing.Point(11, 22)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel17.TabIndex = 36
        Me.UltraLabel17.Text = "Days of Week"
        '
        'chkMonday
        '
        Me.chkMonday.Location = New System.Drawing.Point(136, 24)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(16, 20)
        Me.chkMonday.TabIndex = 0
        '
        'UltraLabel18
        '
        Appearance18.TextVAlignAsString = "Middle"
        Me.UltraLabel18.Appearance = Appearance18
        Me.UltraLabel18.Location = New System.Drawing.Point(120, 22)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel18.TabIndex = 38
        Me.UltraLabel18.Text = "M"
        '
        'UltraLabel19
        '
        Appearance19.TextVAlignAsString = "Middle"
        Me.UltraLabel19.Appearance = Appearance19
        Me.UltraLabel19.Location = New System.Drawing.Point(154, 22)
        Me.UltraLabel19.Name = "UltraLabel19"
        Me.UltraLabel19.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel19.TabIndex = 40
        Me.UltraLabel19.Text = "T"
        '
        'chkTuesday
        '
        Me.chkTuesday.Location = New System.Drawing.Point(170, 24)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(16, 20)
        Me.chkTuesday.TabIndex = 1
        '
        'UltraLabel20
        '
        Appearance20.TextVAlignAsString = "Middle"
        Me.UltraLabel20.Appearance = Appearance20
        Me.UltraLabel20.Location = New System.Drawing.Point(188, 22)
        Me.UltraLabel20.Name = "UltraLabel20"
        Me.UltraLabel20.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel20.TabIndex = 42
        Me.UltraLabel20.Text = "W"
        '
        'chkWednesday
        '
        Me.chkWednesday.Location = New System.Drawing.Point(204, 24)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(16, 20)
        Me.chkWednesday.TabIndex = 2
        '
        'UltraLabel21
        '
        Appearance21.TextVAlignAsString = "Middle"
        Me.UltraLabel21.Appearance = Appearance21
        Me.UltraLabel21.Location = New System.Drawing.Point(222, 22)
        Me.UltraLabel21.Name = "UltraLabel21"
        Me.UltraLabel21.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel21.TabIndex = 44
        Me.UltraLabel21.Text = "T"
        '
        'chkThursday
        '
        Me.chkThursday.Location = New System.Drawing.Point(238, 24)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(16, 20)
        Me.chkThursday.TabIndex = 3
        '
        'UltraLabel22
        '
        Appearance22.TextVAlignAsString = "Middle"
        Me.UltraLabel22.Appearance = Appearance22
        Me.UltraLabel22.Location = New System.Drawing.Point(256, 22)
        Me.UltraLabel22.Name = "UltraLabel22"
        Me.UltraLabel22.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel22.TabIndex = 46
        Me.UltraLabel22.Text = "F"
        '
        'chkFriday
        '
        Me.chkFriday.Location = New System.Drawing.Point(272, 24)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(16, 20)
        Me.chkFriday.TabIndex = 4
        '
        'UltraLabel23
        '
        Appearance23.TextVAlignAsString = "Middle"
        Me.UltraLabel23.Appearance = Appearance23
        Me.UltraLabel23.Location = New System.Drawing.Point(290, 22)
        Me.UltraLabel23.Name = "UltraLabel23"
        Me.UltraLabel23.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel23.TabIndex = 48
        Me.UltraLabel23.Text = "S"
        '
        'chkSaturday
        '
        Me.chkSaturday.Location = New System.Drawing.Point(306, 24)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(16, 20)
        Me.chkSaturday.TabIndex = 5
        '
        'UltraLabel24
        '
        Appearance24.TextVAlignAsString = "Middle"
        Me.UltraLabel24.Appearance = Appearance24
        Me.UltraLabel24.Location = New System.Drawing.Point(324, 22)
        Me.UltraLabel24.Name = "UltraLabel24"
        Me.UltraLabel24.Size = New System.Drawing.Size(16, 23)
        Me.UltraLabel24.TabIndex = 50
        Me.UltraLabel24.Text = "S"
        '
        'chkSunday
        '
        Me.chkSunday.Location = New System.Drawing.Point(340, 24)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(16, 20)
        Me.chkSunday.TabIndex = 6
        '
        'UltraLabel25
        '
        Appearance25.TextVAlignAsString = "Middle"
        Me.UltraLabel25.Appearance = Appearance25
        Me.UltraLabel25.Location = New System.Drawing.Point(378, 22)
        Me.UltraLabel25.Name = "UltraLabel25"
        Me.UltraLabel25.Size = New System.Drawing.Size(56, 23)
        Me.UltraLabel25.TabIndex = 51
        Me.UltraLabel25.Text = "Start Time"
        '
        'txtWorkingDayStart
        '
        Me.txtWorkingDayStart.AlwaysInEditMode = True
        Me.txtWorkingDayStart.Location = New System.Drawing.Point(434, 22)
        Me.txtWorkingDayStart.MaxLength = 5
        Me.txtWorkingDayStart.Name = "txtWorkingDayStart"
        Me.txtWorkingDayStart.Size = New System.Drawing.Size(48, 24)
        Me.txtWorkingDayStart.TabIndex = 7
        Me.txtWorkingDayStart.Text = "08:00"
        '
        'txtWorkingDayEnd
        '
        Me.txtWorkingDayEnd.AlwaysInEditMode = True
        Me.txtWorkingDayEnd.Location = New System.Drawing.Point(543, 22)
        Me.txtWorkingDayEnd.MaxLength = 5
        Me.txtWorkingDayEnd.Name = "txtWorkingDayEnd"
        Me.txtWorkingDayEnd.Size = New System.Drawing.Size(48, 24)
        Me.txtWorkingDayEnd.TabIndex = 8
        Me.txtWorkingDayEnd.Text = "18:00"
        '
        'UltraLabel26
        '
        Appearance26.TextVAlignAsString = "Middle"
        Me.UltraLabel26.Appearance = Appearance26
        Me.UltraLabel26.Location = New System.Drawing.Point(490, 22)
        Me.UltraLabel26.Name = "UltraLabel26"
        Me.UltraLabel26.Size = New System.Drawing.Size(56, 23)
        Me.UltraLabel26.TabIndex = 53
        Me.UltraLabel26.Text = "End Time"
        '
        'UltraLabel27
        '
        Appearance27.TextVAlignAsString = "Middle"
        Me.UltraLabel27.Appearance = Appearance27
        Me.UltraLabel27.Location = New System.Drawing.Point(11, 46)
        Me.UltraLabel27.Name = "UltraLabel27"
        Me.UltraLabel27.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel27.TabIndex = 55
        Me.UltraLabel27.Text = "Holiday Dates"
        '
        'txtHolidayDates
        '
        Me.txtHolidayDates.AlwaysInEditMode = True
        Me.txtHolidayDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHolidayDates.Location = New System.Drawing.Point(122, 47)
        Me.txtHolidayDates.MaxLength = 900
        Me.txtHolidayDates.Multiline = True
        Me.txtHolidayDates.Name = "txtHolidayDates"
        Me.txtHolidayDates.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHolidayDates.Size = New System.Drawing.Size(558, 80)
        Me.txtHolidayDates.TabIndex = 9
        Me.txtHolidayDates.Text = "txtHolidayDates"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox1.Controls.Add(Me.cboDBType)
        Me.UltraGroupBox1.Controls.Add(Me.cboConnType)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel2)
        Me.UltraGroupBox1.Controls.Add(Me.cmdTestConn)
        Me.UltraGroupBox1.Controls.Add(Me.cmdTemplate)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel11)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel13)
        Me.UltraGroupBox1.Controls.Add(Me.chkUnicode)
        Me.UltraGroupBox1.Controls.Add(Me.txtConnString)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel3)
        Me.UltraGroupBox1.Controls.Add(Me.txtOwner)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel4)
        Me.UltraGroupBox1.Controls.Add(Me.txtUpdateUserid)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel5)
        Me.UltraGroupBox1.Controls.Add(Me.txtUpdatePassword)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel6)
        Me.UltraGroupBox1.Controls.Add(Me.txtQueryUserid)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel7)
        Me.UltraGroupBox1.Controls.Add(Me.txtQueryPassword)
        Me.UltraGroupBox1.Controls.Add(Me.UltraLabel12)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(9, 62)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(693, 176)
        Me.UltraGroupBox1.TabIndex = 2
        Me.UltraGroupBox1.Text = "Main Cimera Database"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel17)
        Me.UltraGroupBox2.Controls.Add(Me.chkMonday)
        Me.UltraGroupBox2.Controls.Add(Me.txtHolidayDates)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel18)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel27)
        Me.UltraGroupBox2.Controls.Add(Me.chkTuesday)
        Me.UltraGroupBox2.Controls.Add(Me.txtWorkingDayEnd)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel19)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel26)
        Me.UltraGroupBox2.Controls.Add(Me.chkWednesday)
        Me.UltraGroupBox2.Controls.Add(Me.txtWorkingDayStart)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel20)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel25)
        Me.UltraGroupBox2.Controls.Add(Me.chkThursday)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel24)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel21)
        Me.UltraGroupBox2.Controls.Add(Me.chkSunday)
        Me.UltraGroupBox2.Controls.Add(Me.chkFriday)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel23)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel22)
        Me.UltraGroupBox2.Controls.Add(Me.chkSaturday)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(9, 427)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(693, 136)
        Me.UltraGroupBox2.TabIndex = 9
        Me.UltraGroupBox2.Text = "Working Calendar"
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel14)
        Me.UltraGroupBox3.Controls.Add(Me.chkIndexing)
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel15)
        Me.UltraGroupBox3.Controls.Add(Me.txtIndexingDir)
        Me.UltraGroupBox3.Controls.Add(Me.cmdIndex)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(9, 349)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(693, 73)
        Me.UltraGroupBox3.TabIndex = 8
        Me.UltraGroupBox3.Text = "Full Text Indexing"
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel29)
        Me.UltraGroupBox4.Controls.Add(Me.chkReportingUnicode)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel28)
        Me.UltraGroupBox4.Controls.Add(Me.chkReporting)
        Me.UltraGroupBox4.Controls.Add(Me.cmdReportingTestConn)
        Me.UltraGroupBox4.Controls.Add(Me.cmdReportingTemplate)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingConnString)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel31)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingOwner)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel32)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingUpdateUserid)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel33)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingUpdatePassword)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel34)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingQueryUserid)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel35)
        Me.UltraGroupBox4.Controls.Add(Me.txtReportingQueryPassword)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel36)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(9, 569)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(693, 151)
        Me.UltraGroupBox4.TabIndex = 10
        Me.UltraGroupBox4.Text = "SQL Server Reporting Database"
        '
        'UltraLabel29
        '
        Appearance28.TextVAlignAsString = "Middle"
        Me.UltraLabel29.Appearance = Appearance28
        Me.UltraLabel29.Location = New System.Drawing.Point(188, 20)
        Me.UltraLabel29.Name = "UltraLabel29"
        Me.UltraLabel29.Size = New System.Drawing.Size(53, 23)
        Me.UltraLabel29.TabIndex = 33
        Me.UltraLabel29.Text = "Unicode?"
        '
        'chkReportingUnicode
        '
        Me.chkReportingUnicode.Location = New System.Drawing.Point(245, 22)
        Me.chkReportingUnicode.Name = "chkReportingUnicode"
        Me.chkReportingUnicode.Size = New System.Drawing.Size(16, 20)
        Me.chkReportingUnicode.TabIndex = 1
        '
        'UltraLabel28
        '
        Appearance29.TextVAlignAsString = "Middle"
        Me.UltraLabel28.Appearance = Appearance29
        Me.UltraLabel28.Location = New System.Drawing.Point(11, 20)
        Me.UltraLabel28.Name = "UltraLabel28"
        Me.UltraLabel28.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel28.TabIndex = 31
        Me.UltraLabel28.Text = "Enabled"
        '
        'chkReporting
        '
        Me.chkReporting.Location = New System.Drawing.Point(120, 23)
        Me.chkReporting.Name = "chkReporting"
        Me.chkReporting.Size = New System.Drawing.Size(16, 20)
        Me.chkReporting.TabIndex = 0
        '
        'cmdReportingTestConn
        '
        Me.cmdReportingTestConn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportingTestConn.Location = New System.Drawing.Point(576, 20)
        Me.cmdReportingTestConn.Name = "cmdReportingTestConn"
        Me.cmdReportingTestConn.Size = New System.Drawing.Size(104, 22)
        Me.cmdReportingTestConn.TabIndex = 3
        Me.cmdReportingTestConn.Text = "&Test Connection"
        '
        'cmdReportingTemplate
        '
        Me.cmdReportingTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportingTemplate.Location = New System.Drawing.Point(432, 20)
        Me.cmdReportingTemplate.Name = "cmdReportingTemplate"
        Me.cmdReportingTemplate.Size = New System.Drawing.Size(136, 22)
        Me.cmdReportingTemplate.TabIndex = 2
        Me.cmdReportingTemplate.Text = "&Build Connection String"
        '
        'txtReportingConnString
        '
        Me.txtReportingConnString.AlwaysInEditMode = True
        Me.txtReportingConnString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingConnString.Location = New System.Drawing.Point(120, 48)
        Me.txtReportingConnString.MaxLength = 500
        Me.txtReportingConnString.Multiline = True
        Me.txtReportingConnString.Name = "txtReportingConnString"
        Me.txtReportingConnString.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReportingConnString.Size = New System.Drawing.Size(560, 45)
        Me.txtReportingConnString.TabIndex = 4
        Me.txtReportingConnString.Text = "txtReportingConnString"
        '
        'UltraLabel31
        '
        Appearance30.TextVAlignAsString = "Middle"
        Me.UltraLabel31.Appearance = Appearance30
        Me.UltraLabel31.Location = New System.Drawing.Point(11, 48)
        Me.UltraLabel31.Name = "UltraLabel31"
        Me.UltraLabel31.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel31.TabIndex = 4
        Me.UltraLabel31.Text = "Connection String"
        '
        'txtReportingOwner
        '
        Me.txtReportingOwner.AlwaysInEditMode = True
        Me.txtReportingOwner.Location = New System.Drawing.Point(120, 95)
        Me.txtReportingOwner.MaxLength = 50
        Me.txtReportingOwner.Name = "txtReportingOwner"
        Me.txtReportingOwner.Size = New System.Drawing.Size(104, 24)
        Me.txtReportingOwner.TabIndex = 5
        Me.txtReportingOwner.Text = "txtReportingOwner"
        '
        'UltraLabel32
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.UltraLabel32.Appearance = Appearance31
        Me.UltraLabel32.Location = New System.Drawing.Point(232, 95)
        Me.UltraLabel32.Name = "UltraLabel32"
        Me.UltraLabel32.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel32.TabIndex = 6
        Me.UltraLabel32.Text = "Update Userid"
        '
        'txtReportingUpdateUserid
        '
        Me.txtReportingUpdateUserid.AlwaysInEditMode = True
        Me.txtReportingUpdateUserid.Location = New System.Drawing.Point(344, 95)
        Me.txtReportingUpdateUserid.MaxLength = 50
        Me.txtReportingUpdateUserid.Name = "txtReportingUpdateUserid"
        Me.txtReportingUpdateUserid.Size = New System.Drawing.Size(104, 24)
        Me.txtReportingUpdateUserid.TabIndex = 6
        Me.txtReportingUpdateUserid.Text = "txtReportingUpdateUserid"
        '
        'UltraLabel33
        '
        Appearance32.TextVAlignAsString = "Middle"
        Me.UltraLabel33.Appearance = Appearance32
        Me.UltraLabel33.Location = New System.Drawing.Point(232, 119)
        Me.UltraLabel33.Name = "UltraLabel33"
        Me.UltraLabel33.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel33.TabIndex = 8
        Me.UltraLabel33.Text = "Update Password"
        '
        'txtReportingUpdatePassword
        '
        Me.txtReportingUpdatePassword.AlwaysInEditMode = True
        Me.txtReportingUpdatePassword.Location = New System.Drawing.Point(344, 119)
        Me.txtReportingUpdatePassword.MaxLength = 50
        Me.txtReportingUpdatePassword.Name = "txtReportingUpdatePassword"
        Me.txtReportingUpdatePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtReportingUpdatePassword.Size = New System.Drawing.Size(104, 24)
        Me.txtReportingUpdatePassword.TabIndex = 8
        Me.txtReportingUpdatePassword.Text = "txtPassword"
        '
        'UltraLabel34
        '
        Appearance33.TextVAlignAsString = "Middle"
        Me.UltraLabel34.Appearance = Appearance33
        Me.UltraLabel34.Location = New System.Drawing.Point(464, 95)
        Me.UltraLabel34.Name = "UltraLabel34"
        Me.UltraLabel34.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel34.TabIndex = 10
        Me.UltraLabel34.Text = "Query Userid"
        '
        'txtReportingQueryUserid
        '
        Me.txtReportingQueryUserid.AlwaysInEditMode = True
        Me.txtReportingQueryUserid.Location = New System.Drawing.Point(576, 95)
        Me.txtReportingQueryUserid.MaxLength = 50
        Me.txtReportingQueryUserid.Name = "txtReportingQueryUserid"
        Me.txtReportingQueryUserid.Size = New System.Drawing.Size(104, 24)
        Me.txtReportingQueryUserid.TabIndex = 7
        Me.txtReportingQueryUserid.Text = "txtReportingQueryUserid"
        '
        'UltraLabel35
        '
        Appearance34.TextVAlignAsString = "Middle"
        Me.UltraLabel35.Appearance = Appearance34
        Me.UltraLabel35.Location = New System.Drawing.Point(464, 119)
        Me.UltraLabel35.Name = "UltraLabel35"
        Me.UltraLabel35.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel35.TabIndex = 12
        Me.UltraLabel35.Text = "Query Password"
        '
        'txtReportingQueryPassword
        '
        Me.txtReportingQueryPassword.AlwaysInEditMode = True
        Me.txtReportingQueryPassword.Location = New System.Drawing.Point(576, 119)
        Me.txtReportingQueryPassword.MaxLength = 50
        Me.txtReportingQueryPassword.Name = "txtReportingQueryPassword"
        Me.txtReportingQueryPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtReportingQueryPassword.Size = New System.Drawing.Size(104, 24)
        Me.txtReportingQueryPassword.TabIndex = 9
        Me.txtReportingQueryPassword.Text = "UltraTextEditor6"
        '
        'UltraLabel36
        '
        Appearance35.TextVAlignAsString = "Middle"
        Me.UltraLabel36.Appearance = Appearance35
        Me.UltraLabel36.Location = New System.Drawing.Point(11, 95)
        Me.UltraLabel36.Name = "UltraLabel36"
        Me.UltraLabel36.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel36.TabIndex = 25
        Me.UltraLabel36.Text = "Owner"
        '
        'pnlDetails
        '
        Me.pnlDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'pnlDetails.ClientArea
        '
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel30)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtWebUrl)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraGroupBox4)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtDBID)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraGroupBox3)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel8)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraGroupBox2)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtPlugInsMaster)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraGroupBox1)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel9)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtDescription)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtItemLibrary)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel16)
        Me.pnlDetails.ClientArea.Controls.Add(Me.UltraLabel10)
        Me.pnlDetails.ClientArea.Controls.Add(Me.cmdItemLibrary)
        Me.pnlDetails.ClientArea.Controls.Add(Me.txtSchedulerUserid)
        Me.pnlDetails.ClientArea.Controls.Add(Me.cmdPlugins)
        Me.pnlDetails.Location = New System.Drawing.Point(0, 0)
        Me.pnlDetails.MinimumSize = New System.Drawing.Size(716, 696)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(716, 730)
        Me.pnlDetails.TabIndex = 36
        '
        'pnlScrolling
        '
        Me.pnlScrolling.AutoScroll = True
        '
        'pnlScrolling.ClientArea
        '
        Me.pnlScrolling.ClientArea.Controls.Add(Me.pnlDetails)
        Me.pnlScrolling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrolling.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrolling.Name = "pnlScrolling"
        Me.pnlScrolling.Size = New System.Drawing.Size(727, 558)
        Me.pnlScrolling.TabIndex = 37
        '
        'UltraLabel30
        '
        Appearance36.TextVAlignAsString = "Middle"
        Me.UltraLabel30.Appearance = Appearance36
        Me.UltraLabel30.Location = New System.Drawing.Point(9, 321)
        Me.UltraLabel30.Name = "UltraLabel30"
        Me.UltraLabel30.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel30.TabIndex = 37
        Me.UltraLabel30.Text = "Cimera Web URL"
        '
        'txtWebUrl
        '
        Me.txtWebUrl.AlwaysInEditMode = True
        Me.txtWebUrl.Location = New System.Drawing.Point(121, 321)
        Me.txtWebUrl.MaxLength = 50
        Me.txtWebUrl.Name = "txtWebUrl"
        Me.txtWebUrl.Size = New System.Drawing.Size(336, 24)
        Me.txtWebUrl.TabIndex = 36
        Me.txtWebUrl.Text = "txtWebUrl"
        '
        'Form_Database
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(727, 598)
        Me.Controls.Add(Me.pnlScrolling)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(728, 300)
        Me.Name = "Form_Database"
        Me.Text = "Form_Database"
        CType(Me.txtDBID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboConnType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConnString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUpdateUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUpdatePassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQueryUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQueryPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPlugInsMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemLibrary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.txtSchedulerUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDBType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOwner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUnicode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIndexing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndexingDir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMonday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTuesday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWednesday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkThursday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFriday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSaturday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSunday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWorkingDayStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWorkingDayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHolidayDates, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.UltraGroupBox3.PerformLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        Me.UltraGroupBox4.PerformLayout()
        CType(Me.chkReportingUnicode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkReporting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingConnString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingOwner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingUpdateUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingUpdatePassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingQueryUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportingQueryPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDetails.ClientArea.ResumeLayout(False)
        Me.pnlDetails.ClientArea.PerformLayout()
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlScrolling.ClientArea.ResumeLayout(False)
        Me.pnlScrolling.ResumeLayout(False)
        CType(Me.txtWebUrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
