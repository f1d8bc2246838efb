Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.DefaultButton = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CancelSetting = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerLogOut = New System.Windows.Forms.Timer(Me.components)
        Me.tpSecurity = New System.Windows.Forms.TabPage()
        Me.pnlSecurity = New System.Windows.Forms.Panel()
        Me.pnlPermissions = New System.Windows.Forms.Panel()
        Me.chBoxNoActiveUser = New System.Windows.Forms.CheckBox()
        Me.tvUser = New System.Windows.Forms.TreeView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkLogUserActivity = New System.Windows.Forms.CheckBox()
        Me.ChkAdvanced = New System.Windows.Forms.CheckBox()
        Me.lblUserLastUpdate = New System.Windows.Forms.Label()
        Me.btnSaveUser = New System.Windows.Forms.Button()
        Me.picPleaseWait = New System.Windows.Forms.PictureBox()
        Me.btnRemUser = New System.Windows.Forms.Button()
        Me.txtUserPass = New System.Windows.Forms.TextBox()
        Me.btnNewUser = New System.Windows.Forms.Button()
        Me.gbPermissions = New System.Windows.Forms.GroupBox()
        Me.chkAccesstoProgramFolder = New System.Windows.Forms.CheckBox()
        Me.chkFullControl = New System.Windows.Forms.CheckBox()
        Me.btnPasteAccess = New System.Windows.Forms.Button()
        Me.chkAccesstoRecorderSetting = New System.Windows.Forms.CheckBox()
        Me.chkRLStatus = New System.Windows.Forms.CheckBox()
        Me.btnCopyAccesses = New System.Windows.Forms.Button()
        Me.chkUsageReport = New System.Windows.Forms.CheckBox()
        Me.chkAcOnliePlay = New System.Windows.Forms.CheckBox()
        Me.chkWebSetting = New System.Windows.Forms.CheckBox()
        Me.chkRecordReport = New System.Windows.Forms.CheckBox()
        Me.chkAccessToIconWindows = New System.Windows.Forms.CheckBox()
        Me.chkAcSetting = New System.Windows.Forms.CheckBox()
        Me.tcPermision = New System.Windows.Forms.TabControl()
        Me.tbAllRecords = New System.Windows.Forms.TabPage()
        Me.chkRLQuery = New System.Windows.Forms.CheckBox()
        Me.chkRLCartabled = New System.Windows.Forms.CheckBox()
        Me.chkRLPlay = New System.Windows.Forms.CheckBox()
        Me.chkRLAll = New System.Windows.Forms.CheckBox()
        Me.chkRLDelete = New System.Windows.Forms.CheckBox()
        Me.chkRLRead = New System.Windows.Forms.CheckBox()
        Me.chkRLEdit = New System.Windows.Forms.CheckBox()
        Me.tbCallCenter = New System.Windows.Forms.TabPage()
        Me.chkCCPlay = New System.Windows.Forms.CheckBox()
        Me.chkCCAll = New System.Windows.Forms.CheckBox()
        Me.chkCcDelete = New System.Windows.Forms.CheckBox()
        Me.chkCCRead = New System.Windows.Forms.CheckBox()
        Me.chkCCEdit = New System.Windows.Forms.CheckBox()
        Me.tbFax = New System.Windows.Forms.TabPage()
        Me.chkFaxPlay = New System.Windows.Forms.CheckBox()
        Me.chkFaxAll = New System.Windows.Forms.CheckBox()
        Me.chkFaxDelete = New System.Windows.Forms.CheckBox()
        Me.chkFaxRead = New System.Windows.Forms.CheckBox()
        Me.chkFaxEdit = New System.Windows.Forms.CheckBox()
        Me.tbCartables = New System.Windows.Forms.TabPage()
        Me.chkAddCartable = New System.Windows.Forms.CheckBox()
        Me.chkAllCartables = New System.Windows.Forms.CheckBox()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.colname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAll = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colRead = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colEdit = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPlay = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tbPhoneBook = New System.Windows.Forms.TabPage()
        Me.chkPBLimited = New System.Windows.Forms.CheckBox()
        Me.chkPBEdit = New System.Windows.Forms.CheckBox()
        Me.chkPBDelete = New System.Windows.Forms.CheckBox()
        Me.chkPBAll = New System.Windows.Forms.CheckBox()
        Me.chkPBRead = New System.Windows.Forms.CheckBox()
        Me.tbUserSecurity = New System.Windows.Forms.TabPage()
        Me.lvSubUser = New System.Windows.Forms.TreeView()
        Me.chkSAll = New System.Windows.Forms.CheckBox()
        Me.chkSRemove = New System.Windows.Forms.CheckBox()
        Me.chkChangePassword = New System.Windows.Forms.CheckBox()
        Me.chkSCreate = New System.Windows.Forms.CheckBox()
        Me.tbInternalPhone = New System.Windows.Forms.TabPage()
        Me.txtBoxNewInternalPhone = New System.Windows.Forms.TextBox()
        Me.btnRemoveInternalPhone = New System.Windows.Forms.Button()
        Me.btnAddInternalPhone = New System.Windows.Forms.Button()
        Me.dgvInterlaPhone = New System.Windows.Forms.DataGridView()
        Me.colNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkAccessToLog = New System.Windows.Forms.CheckBox()
        Me.chkAccessToServiceManager = New System.Windows.Forms.CheckBox()
        Me.chkHardwareMaintenance = New System.Windows.Forms.CheckBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblcPassword = New System.Windows.Forms.Label()
        Me.lblcUserName = New System.Windows.Forms.Label()
        Me.picSec = New System.Windows.Forms.PictureBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.btnChangePass = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.rbSqlSecurity = New System.Windows.Forms.RadioButton()
        Me.rbWinSecurity = New System.Windows.Forms.RadioButton()
        Me.pnlSqlSecurity = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmsClient = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClientGetLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientGetInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientView = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpCallCenter = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tcCC = New System.Windows.Forms.TabControl()
        Me.tbPhysicalLayerSetting = New System.Windows.Forms.TabPage()
        Me.tbCallCenterFormating = New System.Windows.Forms.TabPage()
        Me.tbCallCenterMapping = New System.Windows.Forms.TabPage()
        Me.gbCallCenter = New System.Windows.Forms.GroupBox()
        Me.lblccsp = New System.Windows.Forms.Label()
        Me.dRecorder = New System.Windows.Forms.DateTimePicker()
        Me.dCC = New System.Windows.Forms.DateTimePicker()
        Me.lblcRecorder = New System.Windows.Forms.Label()
        Me.lblcCC = New System.Windows.Forms.Label()
        Me.lblCCSec = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ccShift = New System.Windows.Forms.NumericUpDown()
        Me.lblcCCShiftTimeExample = New System.Windows.Forms.Label()
        Me.lblCCMaxDefer = New System.Windows.Forms.Label()
        Me.btnCCRefresh = New System.Windows.Forms.Button()
        Me.chkCCAutoAdjust = New System.Windows.Forms.CheckBox()
        Me.gbLog = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnPrintSetup = New System.Windows.Forms.Button()
        Me.lblHighLog = New System.Windows.Forms.Label()
        Me.lblMedLog = New System.Windows.Forms.Label()
        Me.lblNoLog = New System.Windows.Forms.Label()
        Me.HighRadioButton = New System.Windows.Forms.RadioButton()
        Me.MedumRadioButton = New System.Windows.Forms.RadioButton()
        Me.NoneRadioButton = New System.Windows.Forms.RadioButton()
        Me.imlstLogs = New System.Windows.Forms.ImageList(Me.components)
        Me.tpIconWindow = New System.Windows.Forms.TabPage()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.numUpDownUpdateMinute = New System.Windows.Forms.NumericUpDown()
        Me.numUpDownUpdateHour = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtBoxNorvivexIpStatic = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.gbdblClick = New System.Windows.Forms.GroupBox()
        Me.rbProfPlay = New System.Windows.Forms.RadioButton()
        Me.rbSimple = New System.Windows.Forms.RadioButton()
        Me.chBoxDeleteTables = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbtnPopUpWindowByCallCenter = New System.Windows.Forms.RadioButton()
        Me.rbtnPopUpWindowByNorvivex = New System.Windows.Forms.RadioButton()
        Me.chBoxShowPopupWindow = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBoxDeleteVoiceFile = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtBoxKeyEncryption = New System.Windows.Forms.TextBox()
        Me.chBoxEnableEncryption = New System.Windows.Forms.CheckBox()
        Me.gbStatus = New System.Windows.Forms.GroupBox()
        Me.lblcTimer = New System.Windows.Forms.Label()
        Me.lblcSysTime = New System.Windows.Forms.Label()
        Me.lblcTC = New System.Windows.Forms.Label()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.lblcSql = New System.Windows.Forms.Label()
        Me.lblSysTime = New System.Windows.Forms.Label()
        Me.lblTC = New System.Windows.Forms.Label()
        Me.lblcDuration = New System.Windows.Forms.Label()
        Me.btnSqlServer = New System.Windows.Forms.Button()
        Me.lblSqlServerStatus = New System.Windows.Forms.Label()
        Me.btnTC = New System.Windows.Forms.Button()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.chkAutoRun = New System.Windows.Forms.CheckBox()
        Me.gbSqlConnectionType = New System.Windows.Forms.GroupBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtTCPPort = New System.Windows.Forms.TextBox()
        Me.rbNamedPipe = New System.Windows.Forms.RadioButton()
        Me.rbTCP = New System.Windows.Forms.RadioButton()
        Me.gbLanguage = New System.Windows.Forms.GroupBox()
        Me.rbFarsi = New System.Windows.Forms.RadioButton()
        Me.rbEnglish = New System.Windows.Forms.RadioButton()
        Me.gbTA = New System.Windows.Forms.GroupBox()
        Me.chkTAArchiveServer = New System.Windows.Forms.CheckBox()
        Me.chkTARecordServer = New System.Windows.Forms.CheckBox()
        Me.chkTAClient = New System.Windows.Forms.CheckBox()
        Me.gbRecordsList = New System.Windows.Forms.GroupBox()
        Me.chkRemoveLoopBackPhone = New System.Windows.Forms.CheckBox()
        Me.chkDecodeFSK = New System.Windows.Forms.CheckBox()
        Me.chkpoll = New System.Windows.Forms.CheckBox()
        Me.tcMainSetting = New System.Windows.Forms.TabControl()
        Me.tpArchiveSettingQuasanor = New System.Windows.Forms.TabPage()
        Me.tpEnterprise = New System.Windows.Forms.TabPage()
        Me.tcRecorderServers = New System.Windows.Forms.TabControl()
        Me.tpOfflineRecordServer = New System.Windows.Forms.TabPage()
        Me.tpOfflineChannel = New System.Windows.Forms.TabPage()
        Me.tpCartables = New System.Windows.Forms.TabPage()
        Me.UcCartables1 = New SolsaBex.ucCartables()
        Me.tpPhoneBook = New System.Windows.Forms.TabPage()
        Me.tpSms = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.dgvManagers = New System.Windows.Forms.DataGridView()
        Me.ManagerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManagerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManagerCellNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManagerEmail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddManager = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Delete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txtReportPort = New System.Windows.Forms.TextBox()
        Me.txtReportServer = New System.Windows.Forms.TextBox()
        Me.txtReportEmailPass = New System.Windows.Forms.TextBox()
        Me.txtReportEmail = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmbServer = New System.Windows.Forms.ComboBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.txtUserSmsLine = New System.Windows.Forms.TextBox()
        Me.TxtPassSms = New System.Windows.Forms.TextBox()
        Me.TxtUserSms = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tpIVR = New System.Windows.Forms.TabPage()
        Me.bwRefresh = New System.ComponentModel.BackgroundWorker()
        Me.gbCardChannel = New System.Windows.Forms.GroupBox()
        Me.btntvRefresh = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tv = New System.Windows.Forms.TreeView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opacityTrackBar = New System.Windows.Forms.TrackBar()
        Me.lblcCards = New System.Windows.Forms.Label()
        Me.chkNoChannel = New System.Windows.Forms.CheckBox()
        Me.chkAllChannel = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.sfd = New System.Windows.Forms.SaveFileDialog()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.imlstChannelAccess = New System.Windows.Forms.ImageList(Me.components)
        Me.lblNotSave = New System.Windows.Forms.Label()
        Me.nudNotSaveAlarm = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.bwUsers = New System.ComponentModel.BackgroundWorker()
        Me.btnRefreshPId = New System.Windows.Forms.Button()
        Me.lblArchiveUserName = New System.Windows.Forms.Label()
        Me.txtArchivePath = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkArchiveUseIP = New System.Windows.Forms.CheckBox()
        Me.chkCodeMP3 = New System.Windows.Forms.CheckBox()
        Me.txtArchiveServerIP = New System.Windows.Forms.TextBox()
        Me.lblMaxSqlRow = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblArchiveServerIP = New System.Windows.Forms.Label()
        Me.lblArchivePassword = New System.Windows.Forms.Label()
        Me.txtArchiveUserName = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkArchiveSameWithDB = New System.Windows.Forms.CheckBox()
        Me.chkWithPlayer = New System.Windows.Forms.CheckBox()
        Me.chkPersianDate = New System.Windows.Forms.CheckBox()
        Me.txtArchivePasswrod = New System.Windows.Forms.TextBox()
        Me.lblDelMinCall = New System.Windows.Forms.Label()
        Me.lblArchiveServerName = New System.Windows.Forms.Label()
        Me.lblArchiveSize = New System.Windows.Forms.Label()
        Me.nudMaxSqlRows = New System.Windows.Forms.NumericUpDown()
        Me.nudMaxDayCount = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkFaxDetection = New System.Windows.Forms.CheckBox()
        Me.chkWithAccess = New System.Windows.Forms.CheckBox()
        Me.nudDeleteMinCall = New System.Windows.Forms.NumericUpDown()
        Me.lblMaxSqlRowrows = New System.Windows.Forms.Label()
        Me.lblArchivePath = New System.Windows.Forms.Label()
        Me.lblArchivesizebyte = New System.Windows.Forms.Label()
        Me.nudAchiveSize = New System.Windows.Forms.NumericUpDown()
        Me.btnRefreshArchive = New System.Windows.Forms.Button()
        Me.chkFaxDecoding = New System.Windows.Forms.CheckBox()
        Me.btnArchiveSave = New System.Windows.Forms.Button()
        Me.cmbArchiveServerName = New System.Windows.Forms.ComboBox()
        Me.lblDelMinCallSec = New System.Windows.Forms.Label()
        Me.lblArchiveNote = New System.Windows.Forms.Label()
        Me.tbMp3Quality = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.picArchiveServer = New System.Windows.Forms.PictureBox()
        Me.tpSecurity.SuspendLayout()
        Me.pnlSecurity.SuspendLayout()
        Me.pnlPermissions.SuspendLayout()
        CType(Me.picPleaseWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPermissions.SuspendLayout()
        Me.tcPermision.SuspendLayout()
        Me.tbAllRecords.SuspendLayout()
        Me.tbCallCenter.SuspendLayout()
        Me.tbFax.SuspendLayout()
        Me.tbCartables.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPhoneBook.SuspendLayout()
        Me.tbUserSecurity.SuspendLayout()
        Me.tbInternalPhone.SuspendLayout()
        CType(Me.dgvInterlaPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.pnlSqlSecurity.SuspendLayout()
        Me.cmsClient.SuspendLayout()
        Me.tpCallCenter.SuspendLayout()
        Me.tcCC.SuspendLayout()
        Me.tbCallCenterMapping.SuspendLayout()
        Me.gbCallCenter.SuspendLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLog.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.numUpDownUpdateMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUpDownUpdateHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbdblClick.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.gbStatus.SuspendLayout()
        Me.gbSqlConnectionType.SuspendLayout()
        Me.gbLanguage.SuspendLayout()
        Me.gbTA.SuspendLayout()
        Me.gbRecordsList.SuspendLayout()
        Me.tcMainSetting.SuspendLayout()
        Me.tpEnterprise.SuspendLayout()
        Me.tcRecorderServers.SuspendLayout()
        Me.tpCartables.SuspendLayout()
        Me.tpSms.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.dgvManagers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.gbCardChannel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudMaxSqlRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxDayCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDeleteMinCall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAchiveSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMp3Quality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArchiveServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(166, 577)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(97, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "&Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'DefaultButton
        '
        Me.DefaultButton.Location = New System.Drawing.Point(29, 577)
        Me.DefaultButton.Name = "DefaultButton"
        Me.DefaultButton.Size = New System.Drawing.Size(97, 23)
        Me.DefaultButton.TabIndex = 3
        Me.DefaultButton.Text = "&Default"
        Me.DefaultButton.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        AddBlankImages(Me.ImageList1, 4)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Explorer 001.ico")
        Me.ImageList1.Images.SetKeyName(1, "Check_24x24.png")
        Me.ImageList1.Images.SetKeyName(2, "Cancel_24x24.png")
        Me.ImageList1.Images.SetKeyName(3, "Synchronize_24x24.png")
        '
        'CancelSetting
        '
        Me.CancelSetting.Location = New System.Drawing.Point(303, 577)
        Me.CancelSetting.Name = "CancelSetting"
        Me.CancelSetting.Size = New System.Drawing.Size(97, 23)
        Me.CancelSetting.TabIndex = 1
        Me.CancelSetting.Text = "&Cancel"
        Me.CancelSetting.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(440, 577)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(97, 23)
        Me.ApplyButton.TabIndex = 2
        Me.ApplyButton.Text = "&Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'tpSecurity
        '
        Me.tpSecurity.Controls.Add(Me.pnlSecurity)
        Me.tpSecurity.Controls.Add(Me.GroupBox12)
        Me.tpSecurity.Location = New System.Drawing.Point(4, 23)
        Me.tpSecurity.Name = "tpSecurity"
        Me.tpSecurity.Size = New System.Drawing.Size(552, 499)
        Me.tpSecurity.TabIndex = 8
        Me.tpSecurity.Text = "کاربران"
        Me.tpSecurity.UseVisualStyleBackColor = True
        '
        'pnlSecurity
        '
        Me.pnlSecurity.Controls.Add(Me.pnlPermissions)
        Me.pnlSecurity.Controls.Add(Me.lblUserName)
        Me.pnlSecurity.Controls.Add(Me.btnChangePass)
        Me.pnlSecurity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSecurity.Enabled = False
        Me.pnlSecurity.Location = New System.Drawing.Point(0, 0)
        Me.pnlSecurity.Name = "pnlSecurity"
        Me.pnlSecurity.Size = New System.Drawing.Size(552, 499)
        Me.pnlSecurity.TabIndex = 0
        '
        'pnlPermissions
        '
        Me.pnlPermissions.Controls.Add(Me.chBoxNoActiveUser)
        Me.pnlPermissions.Controls.Add(Me.tvUser)
        Me.pnlPermissions.Controls.Add(Me.chkLogUserActivity)
        Me.pnlPermissions.Controls.Add(Me.ChkAdvanced)
        Me.pnlPermissions.Controls.Add(Me.lblUserLastUpdate)
        Me.pnlPermissions.Controls.Add(Me.btnSaveUser)
        Me.pnlPermissions.Controls.Add(Me.picPleaseWait)
        Me.pnlPermissions.Controls.Add(Me.btnRemUser)
        Me.pnlPermissions.Controls.Add(Me.txtUserPass)
        Me.pnlPermissions.Controls.Add(Me.btnNewUser)
        Me.pnlPermissions.Controls.Add(Me.gbPermissions)
        Me.pnlPermissions.Controls.Add(Me.txtUserName)
        Me.pnlPermissions.Controls.Add(Me.lblcPassword)
        Me.pnlPermissions.Controls.Add(Me.lblcUserName)
        Me.pnlPermissions.Controls.Add(Me.picSec)
        Me.pnlPermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPermissions.Location = New System.Drawing.Point(0, 0)
        Me.pnlPermissions.Name = "pnlPermissions"
        Me.pnlPermissions.Size = New System.Drawing.Size(552, 499)
        Me.pnlPermissions.TabIndex = 1
        '
        'chBoxNoActiveUser
        '
        Me.chBoxNoActiveUser.AutoSize = True
        Me.chBoxNoActiveUser.ForeColor = System.Drawing.Color.Maroon
        Me.chBoxNoActiveUser.Location = New System.Drawing.Point(12, 408)
        Me.chBoxNoActiveUser.Name = "chBoxNoActiveUser"
        Me.chBoxNoActiveUser.Size = New System.Drawing.Size(89, 17)
        Me.chBoxNoActiveUser.TabIndex = 47
        Me.chBoxNoActiveUser.Text = "کاربر غیر فعال"
        Me.chBoxNoActiveUser.UseVisualStyleBackColor = True
        '
        'tvUser
        '
        Me.tvUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvUser.FullRowSelect = True
        Me.tvUser.HideSelection = False
        Me.tvUser.HotTracking = True
        Me.tvUser.ImageIndex = 0
        Me.tvUser.ImageList = Me.ImageList2
        Me.tvUser.Location = New System.Drawing.Point(328, 18)
        Me.tvUser.Name = "tvUser"
        Me.tvUser.SelectedImageIndex = 2
        Me.tvUser.Size = New System.Drawing.Size(219, 175)
        Me.tvUser.TabIndex = 45
        '
        'ImageList2
        '
        AddBlankImages(Me.ImageList2, 4)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "boss-32x32.png")
        Me.ImageList2.Images.SetKeyName(1, "user-48x48.png")
        Me.ImageList2.Images.SetKeyName(2, "check-user-48x48.png")
        Me.ImageList2.Images.SetKeyName(3, "user-info-16x16.png")
        '
        'chkLogUserActivity
        '
        Me.chkLogUserActivity.AutoSize = True
        Me.chkLogUserActivity.Checked = True
        Me.chkLogUserActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLogUserActivity.Location = New System.Drawing.Point(328, 0)
        Me.chkLogUserActivity.Name = "chkLogUserActivity"
        Me.chkLogUserActivity.Size = New System.Drawing.Size(113, 17)
        Me.chkLogUserActivity.TabIndex = 10
        Me.chkLogUserActivity.Text = "ثبت عملکرد کاربران"
        Me.chkLogUserActivity.UseVisualStyleBackColor = True
        '
        'ChkAdvanced
        '
        Me.ChkAdvanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAdvanced.Enabled = False
        Me.ChkAdvanced.Location = New System.Drawing.Point(446, 457)
        Me.ChkAdvanced.Name = "ChkAdvanced"
        Me.ChkAdvanced.Size = New System.Drawing.Size(97, 23)
        Me.ChkAdvanced.TabIndex = 9
        Me.ChkAdvanced.Text = "Advanced>>"
        Me.ChkAdvanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAdvanced.UseVisualStyleBackColor = True
        '
        'lblUserLastUpdate
        '
        Me.lblUserLastUpdate.AutoSize = True
        Me.lblUserLastUpdate.BackColor = System.Drawing.Color.Transparent
        Me.lblUserLastUpdate.Location = New System.Drawing.Point(70, 64)
        Me.lblUserLastUpdate.Name = "lblUserLastUpdate"
        Me.lblUserLastUpdate.Size = New System.Drawing.Size(0, 13)
        Me.lblUserLastUpdate.TabIndex = 46
        '
        'btnSaveUser
        '
        Me.btnSaveUser.Enabled = False
        Me.btnSaveUser.Location = New System.Drawing.Point(230, 457)
        Me.btnSaveUser.Name = "btnSaveUser"
        Me.btnSaveUser.Size = New System.Drawing.Size(97, 23)
        Me.btnSaveUser.TabIndex = 8
        Me.btnSaveUser.Text = "&Save "
        Me.btnSaveUser.UseVisualStyleBackColor = True
        '
        'picPleaseWait
        '
        Me.picPleaseWait.Location = New System.Drawing.Point(382, 30)
        Me.picPleaseWait.Name = "picPleaseWait"
        Me.picPleaseWait.Size = New System.Drawing.Size(44, 47)
        Me.picPleaseWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPleaseWait.TabIndex = 5
        Me.picPleaseWait.TabStop = False
        '
        'btnRemUser
        '
        Me.btnRemUser.Enabled = False
        Me.btnRemUser.Location = New System.Drawing.Point(230, 428)
        Me.btnRemUser.Name = "btnRemUser"
        Me.btnRemUser.Size = New System.Drawing.Size(97, 23)
        Me.btnRemUser.TabIndex = 11
        Me.btnRemUser.Text = "Re&move User  Del"
        Me.btnRemUser.UseVisualStyleBackColor = True
        Me.btnRemUser.Visible = False
        '
        'txtUserPass
        '
        Me.txtUserPass.Location = New System.Drawing.Point(73, 35)
        Me.txtUserPass.Name = "txtUserPass"
        Me.txtUserPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUserPass.Size = New System.Drawing.Size(247, 21)
        Me.txtUserPass.TabIndex = 4
        Me.txtUserPass.UseSystemPasswordChar = True
        '
        'btnNewUser
        '
        Me.btnNewUser.Enabled = False
        Me.btnNewUser.Location = New System.Drawing.Point(12, 457)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(97, 23)
        Me.btnNewUser.TabIndex = 10
        Me.btnNewUser.Text = "&New User    F3"
        Me.btnNewUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewUser.UseVisualStyleBackColor = True
        '
        'gbPermissions
        '
        Me.gbPermissions.Controls.Add(Me.chkAccesstoProgramFolder)
        Me.gbPermissions.Controls.Add(Me.chkFullControl)
        Me.gbPermissions.Controls.Add(Me.btnPasteAccess)
        Me.gbPermissions.Controls.Add(Me.chkAccesstoRecorderSetting)
        Me.gbPermissions.Controls.Add(Me.chkRLStatus)
        Me.gbPermissions.Controls.Add(Me.btnCopyAccesses)
        Me.gbPermissions.Controls.Add(Me.chkUsageReport)
        Me.gbPermissions.Controls.Add(Me.chkAcOnliePlay)
        Me.gbPermissions.Controls.Add(Me.chkWebSetting)
        Me.gbPermissions.Controls.Add(Me.chkRecordReport)
        Me.gbPermissions.Controls.Add(Me.chkAccessToIconWindows)
        Me.gbPermissions.Controls.Add(Me.chkAcSetting)
        Me.gbPermissions.Controls.Add(Me.tcPermision)
        Me.gbPermissions.Controls.Add(Me.chkAccessToLog)
        Me.gbPermissions.Controls.Add(Me.chkAccessToServiceManager)
        Me.gbPermissions.Controls.Add(Me.chkHardwareMaintenance)
        Me.gbPermissions.Location = New System.Drawing.Point(10, 80)
        Me.gbPermissions.Name = "gbPermissions"
        Me.gbPermissions.Size = New System.Drawing.Size(537, 322)
        Me.gbPermissions.TabIndex = 7
        Me.gbPermissions.TabStop = False
        Me.gbPermissions.Text = "دسترسی"
        '
        'chkAccesstoProgramFolder
        '
        Me.chkAccesstoProgramFolder.AutoSize = True
        Me.chkAccesstoProgramFolder.Location = New System.Drawing.Point(178, 118)
        Me.chkAccesstoProgramFolder.Name = "chkAccesstoProgramFolder"
        Me.chkAccesstoProgramFolder.Size = New System.Drawing.Size(99, 17)
        Me.chkAccesstoProgramFolder.TabIndex = 8
        Me.chkAccesstoProgramFolder.Text = "Program Folder"
        Me.chkAccesstoProgramFolder.UseVisualStyleBackColor = True
        '
        'chkFullControl
        '
        Me.chkFullControl.AutoSize = True
        Me.chkFullControl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFullControl.ForeColor = System.Drawing.Color.Blue
        Me.chkFullControl.Location = New System.Drawing.Point(6, 20)
        Me.chkFullControl.Name = "chkFullControl"
        Me.chkFullControl.Size = New System.Drawing.Size(107, 17)
        Me.chkFullControl.TabIndex = 0
        Me.chkFullControl.Text = "دسترسی کامل"
        Me.chkFullControl.UseVisualStyleBackColor = True
        '
        'btnPasteAccess
        '
        Me.btnPasteAccess.Enabled = False
        Me.btnPasteAccess.Location = New System.Drawing.Point(178, 48)
        Me.btnPasteAccess.Name = "btnPasteAccess"
        Me.btnPasteAccess.Size = New System.Drawing.Size(96, 23)
        Me.btnPasteAccess.TabIndex = 6
        Me.btnPasteAccess.Text = "Paste Accesses"
        Me.btnPasteAccess.UseVisualStyleBackColor = True
        '
        'chkAccesstoRecorderSetting
        '
        Me.chkAccesstoRecorderSetting.AutoSize = True
        Me.chkAccesstoRecorderSetting.ForeColor = System.Drawing.Color.Blue
        Me.chkAccesstoRecorderSetting.Location = New System.Drawing.Point(6, 99)
        Me.chkAccesstoRecorderSetting.Name = "chkAccesstoRecorderSetting"
        Me.chkAccesstoRecorderSetting.Size = New System.Drawing.Size(129, 17)
        Me.chkAccesstoRecorderSetting.TabIndex = 3
        Me.chkAccesstoRecorderSetting.Text = "تنظیمات ضبط کننده ها"
        Me.chkAccesstoRecorderSetting.UseVisualStyleBackColor = True
        '
        'chkRLStatus
        '
        Me.chkRLStatus.AutoSize = True
        Me.chkRLStatus.ForeColor = System.Drawing.Color.Blue
        Me.chkRLStatus.Location = New System.Drawing.Point(6, 80)
        Me.chkRLStatus.Name = "chkRLStatus"
        Me.chkRLStatus.Size = New System.Drawing.Size(164, 17)
        Me.chkRLStatus.TabIndex = 3
        Me.chkRLStatus.Text = "وضعیت همزمان ضبط کننده ها"
        Me.chkRLStatus.UseVisualStyleBackColor = True
        '
        'btnCopyAccesses
        '
        Me.btnCopyAccesses.Location = New System.Drawing.Point(178, 19)
        Me.btnCopyAccesses.Name = "btnCopyAccesses"
        Me.btnCopyAccesses.Size = New System.Drawing.Size(96, 23)
        Me.btnCopyAccesses.TabIndex = 5
        Me.btnCopyAccesses.Text = "Copy Accesses"
        Me.btnCopyAccesses.UseVisualStyleBackColor = True
        '
        'chkUsageReport
        '
        Me.chkUsageReport.AutoSize = True
        Me.chkUsageReport.ForeColor = System.Drawing.Color.Blue
        Me.chkUsageReport.Location = New System.Drawing.Point(6, 136)
        Me.chkUsageReport.Name = "chkUsageReport"
        Me.chkUsageReport.Size = New System.Drawing.Size(169, 17)
        Me.chkUsageReport.TabIndex = 6
        Me.chkUsageReport.Text = "گزارش وضعیت استفاده کاربران "
        Me.chkUsageReport.UseVisualStyleBackColor = True
        '
        'chkAcOnliePlay
        '
        Me.chkAcOnliePlay.AutoSize = True
        Me.chkAcOnliePlay.ForeColor = System.Drawing.Color.Blue
        Me.chkAcOnliePlay.Location = New System.Drawing.Point(6, 40)
        Me.chkAcOnliePlay.Name = "chkAcOnliePlay"
        Me.chkAcOnliePlay.Size = New System.Drawing.Size(76, 17)
        Me.chkAcOnliePlay.TabIndex = 2
        Me.chkAcOnliePlay.Text = "OnlinePlay"
        Me.chkAcOnliePlay.UseVisualStyleBackColor = True
        '
        'chkWebSetting
        '
        Me.chkWebSetting.AutoSize = True
        Me.chkWebSetting.Location = New System.Drawing.Point(318, 119)
        Me.chkWebSetting.Name = "chkWebSetting"
        Me.chkWebSetting.Size = New System.Drawing.Size(82, 17)
        Me.chkWebSetting.TabIndex = 9
        Me.chkWebSetting.Text = "WebSetting"
        Me.chkWebSetting.UseVisualStyleBackColor = True
        '
        'chkRecordReport
        '
        Me.chkRecordReport.AutoSize = True
        Me.chkRecordReport.ForeColor = System.Drawing.Color.Blue
        Me.chkRecordReport.Location = New System.Drawing.Point(6, 118)
        Me.chkRecordReport.Name = "chkRecordReport"
        Me.chkRecordReport.Size = New System.Drawing.Size(152, 17)
        Me.chkRecordReport.TabIndex = 6
        Me.chkRecordReport.Text = "گزارش رکوردهای ضبط شده"
        Me.chkRecordReport.UseVisualStyleBackColor = True
        '
        'chkAccessToIconWindows
        '
        Me.chkAccessToIconWindows.AutoSize = True
        Me.chkAccessToIconWindows.Location = New System.Drawing.Point(178, 80)
        Me.chkAccessToIconWindows.Name = "chkAccessToIconWindows"
        Me.chkAccessToIconWindows.Size = New System.Drawing.Size(90, 17)
        Me.chkAccessToIconWindows.TabIndex = 6
        Me.chkAccessToIconWindows.Text = "IconWindows"
        Me.chkAccessToIconWindows.UseVisualStyleBackColor = True
        '
        'chkAcSetting
        '
        Me.chkAcSetting.AutoSize = True
        Me.chkAcSetting.Location = New System.Drawing.Point(178, 99)
        Me.chkAcSetting.Name = "chkAcSetting"
        Me.chkAcSetting.Size = New System.Drawing.Size(60, 17)
        Me.chkAcSetting.TabIndex = 6
        Me.chkAcSetting.Text = "Setting"
        Me.chkAcSetting.UseVisualStyleBackColor = True
        '
        'tcPermision
        '
        Me.tcPermision.Controls.Add(Me.tbAllRecords)
        Me.tcPermision.Controls.Add(Me.tbCallCenter)
        Me.tcPermision.Controls.Add(Me.tbFax)
        Me.tcPermision.Controls.Add(Me.tbCartables)
        Me.tcPermision.Controls.Add(Me.tbPhoneBook)
        Me.tcPermision.Controls.Add(Me.tbUserSecurity)
        Me.tcPermision.Controls.Add(Me.tbInternalPhone)
        Me.tcPermision.Location = New System.Drawing.Point(6, 160)
        Me.tcPermision.Multiline = True
        Me.tcPermision.Name = "tcPermision"
        Me.tcPermision.SelectedIndex = 0
        Me.tcPermision.Size = New System.Drawing.Size(531, 156)
        Me.tcPermision.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tcPermision.TabIndex = 0
        '
        'tbAllRecords
        '
        Me.tbAllRecords.Controls.Add(Me.chkRLQuery)
        Me.tbAllRecords.Controls.Add(Me.chkRLCartabled)
        Me.tbAllRecords.Controls.Add(Me.chkRLPlay)
        Me.tbAllRecords.Controls.Add(Me.chkRLAll)
        Me.tbAllRecords.Controls.Add(Me.chkRLDelete)
        Me.tbAllRecords.Controls.Add(Me.chkRLRead)
        Me.tbAllRecords.Controls.Add(Me.chkRLEdit)
        Me.tbAllRecords.Location = New System.Drawing.Point(4, 22)
        Me.tbAllRecords.Name = "tbAllRecords"
        Me.tbAllRecords.Padding = New System.Windows.Forms.Padding(3)
        Me.tbAllRecords.Size = New System.Drawing.Size(523, 130)
        Me.tbAllRecords.TabIndex = 0
        Me.tbAllRecords.Text = "All Records"
        Me.tbAllRecords.UseVisualStyleBackColor = True
        '
        'chkRLQuery
        '
        Me.chkRLQuery.AutoSize = True
        Me.chkRLQuery.Enabled = False
        Me.chkRLQuery.Location = New System.Drawing.Point(169, 29)
        Me.chkRLQuery.Name = "chkRLQuery"
        Me.chkRLQuery.Size = New System.Drawing.Size(56, 17)
        Me.chkRLQuery.TabIndex = 4
        Me.chkRLQuery.Text = "Query"
        Me.chkRLQuery.UseVisualStyleBackColor = True
        Me.chkRLQuery.Visible = False
        '
        'chkRLCartabled
        '
        Me.chkRLCartabled.AutoSize = True
        Me.chkRLCartabled.Location = New System.Drawing.Point(169, 6)
        Me.chkRLCartabled.Name = "chkRLCartabled"
        Me.chkRLCartabled.Size = New System.Drawing.Size(110, 17)
        Me.chkRLCartabled.TabIndex = 4
        Me.chkRLCartabled.Text = "Cartabled Record"
        Me.chkRLCartabled.UseVisualStyleBackColor = True
        '
        'chkRLPlay
        '
        Me.chkRLPlay.AutoSize = True
        Me.chkRLPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkRLPlay.Name = "chkRLPlay"
        Me.chkRLPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkRLPlay.TabIndex = 4
        Me.chkRLPlay.Text = "Play"
        Me.chkRLPlay.UseVisualStyleBackColor = True
        '
        'chkRLAll
        '
        Me.chkRLAll.AutoSize = True
        Me.chkRLAll.Location = New System.Drawing.Point(9, 6)
        Me.chkRLAll.Name = "chkRLAll"
        Me.chkRLAll.Size = New System.Drawing.Size(40, 17)
        Me.chkRLAll.TabIndex = 0
        Me.chkRLAll.Text = "All "
        Me.chkRLAll.UseVisualStyleBackColor = True
        '
        'chkRLDelete
        '
        Me.chkRLDelete.AutoSize = True
        Me.chkRLDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkRLDelete.Name = "chkRLDelete"
        Me.chkRLDelete.Size = New System.Drawing.Size(91, 17)
        Me.chkRLDelete.TabIndex = 2
        Me.chkRLDelete.Text = "Delete && Lock"
        Me.chkRLDelete.UseVisualStyleBackColor = True
        '
        'chkRLRead
        '
        Me.chkRLRead.AutoSize = True
        Me.chkRLRead.Location = New System.Drawing.Point(9, 29)
        Me.chkRLRead.Name = "chkRLRead"
        Me.chkRLRead.Size = New System.Drawing.Size(51, 17)
        Me.chkRLRead.TabIndex = 1
        Me.chkRLRead.Text = "Read"
        Me.chkRLRead.UseVisualStyleBackColor = True
        '
        'chkRLEdit
        '
        Me.chkRLEdit.AutoSize = True
        Me.chkRLEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkRLEdit.Name = "chkRLEdit"
        Me.chkRLEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkRLEdit.TabIndex = 3
        Me.chkRLEdit.Text = "Edit"
        Me.chkRLEdit.UseVisualStyleBackColor = True
        '
        'tbCallCenter
        '
        Me.tbCallCenter.Controls.Add(Me.chkCCPlay)
        Me.tbCallCenter.Controls.Add(Me.chkCCAll)
        Me.tbCallCenter.Controls.Add(Me.chkCcDelete)
        Me.tbCallCenter.Controls.Add(Me.chkCCRead)
        Me.tbCallCenter.Controls.Add(Me.chkCCEdit)
        Me.tbCallCenter.Location = New System.Drawing.Point(4, 22)
        Me.tbCallCenter.Name = "tbCallCenter"
        Me.tbCallCenter.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCallCenter.Size = New System.Drawing.Size(523, 130)
        Me.tbCallCenter.TabIndex = 1
        Me.tbCallCenter.Text = "Call Center"
        Me.tbCallCenter.UseVisualStyleBackColor = True
        '
        'chkCCPlay
        '
        Me.chkCCPlay.AutoSize = True
        Me.chkCCPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkCCPlay.Name = "chkCCPlay"
        Me.chkCCPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkCCPlay.TabIndex = 22
        Me.chkCCPlay.Text = "Play"
        Me.chkCCPlay.UseVisualStyleBackColor = True
        '
        'chkCCAll
        '
        Me.chkCCAll.AutoSize = True
        Me.chkCCAll.Location = New System.Drawing.Point(9, 6)
        Me.chkCCAll.Name = "chkCCAll"
        Me.chkCCAll.Size = New System.Drawing.Size(40, 17)
        Me.chkCCAll.TabIndex = 19
        Me.chkCCAll.Text = "All "
        Me.chkCCAll.UseVisualStyleBackColor = True
        '
        'chkCcDelete
        '
        Me.chkCcDelete.AutoSize = True
        Me.chkCcDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkCcDelete.Name = "chkCcDelete"
        Me.chkCcDelete.Size = New System.Drawing.Size(57, 17)
        Me.chkCcDelete.TabIndex = 21
        Me.chkCcDelete.Text = "Delete"
        Me.chkCcDelete.UseVisualStyleBackColor = True
        '
        'chkCCRead
        '
        Me.chkCCRead.AutoSize = True
        Me.chkCCRead.Location = New System.Drawing.Point(9, 29)
        Me.chkCCRead.Name = "chkCCRead"
        Me.chkCCRead.Size = New System.Drawing.Size(51, 17)
        Me.chkCCRead.TabIndex = 20
        Me.chkCCRead.Text = "Read"
        Me.chkCCRead.UseVisualStyleBackColor = True
        '
        'chkCCEdit
        '
        Me.chkCCEdit.AutoSize = True
        Me.chkCCEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkCCEdit.Name = "chkCCEdit"
        Me.chkCCEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkCCEdit.TabIndex = 24
        Me.chkCCEdit.Text = "Edit"
        Me.chkCCEdit.UseVisualStyleBackColor = True
        '
        'tbFax
        '
        Me.tbFax.Controls.Add(Me.chkFaxPlay)
        Me.tbFax.Controls.Add(Me.chkFaxAll)
        Me.tbFax.Controls.Add(Me.chkFaxDelete)
        Me.tbFax.Controls.Add(Me.chkFaxRead)
        Me.tbFax.Controls.Add(Me.chkFaxEdit)
        Me.tbFax.Location = New System.Drawing.Point(4, 22)
        Me.tbFax.Name = "tbFax"
        Me.tbFax.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFax.Size = New System.Drawing.Size(523, 130)
        Me.tbFax.TabIndex = 2
        Me.tbFax.Text = "Fax"
        Me.tbFax.UseVisualStyleBackColor = True
        '
        'chkFaxPlay
        '
        Me.chkFaxPlay.AutoSize = True
        Me.chkFaxPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkFaxPlay.Name = "chkFaxPlay"
        Me.chkFaxPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkFaxPlay.TabIndex = 22
        Me.chkFaxPlay.Text = "Play"
        Me.chkFaxPlay.UseVisualStyleBackColor = True
        '
        'chkFaxAll
        '
        Me.chkFaxAll.AutoSize = True
        Me.chkFaxAll.Location = New System.Drawing.Point(9, 6)
        Me.chkFaxAll.Name = "chkFaxAll"
        Me.chkFaxAll.Size = New System.Drawing.Size(40, 17)
        Me.chkFaxAll.TabIndex = 19
        Me.chkFaxAll.Text = "All "
        Me.chkFaxAll.UseVisualStyleBackColor = True
        '
        'chkFaxDelete
        '
        Me.chkFaxDelete.AutoSize = True
        Me.chkFaxDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkFaxDelete.Name = "chkFaxDelete"
        Me.chkFaxDelete.Size = New System.Drawing.Size(91, 17)
        Me.chkFaxDelete.TabIndex = 21
        Me.chkFaxDelete.Text = "Delete && Lock"
        Me.chkFaxDelete.UseVisualStyleBackColor = True
        '
        'chkFaxRead
        '
        Me.chkFaxRead.AutoSize = True
        Me.chkFaxRead.Location = New System.Drawing.Point(9, 29)
        Me.chkFaxRead.Name = "chkFaxRead"
        Me.chkFaxRead.Size = New System.Drawing.Size(51, 17)
        Me.chkFaxRead.TabIndex = 20
        Me.chkFaxRead.Text = "Read"
        Me.chkFaxRead.UseVisualStyleBackColor = True
        '
        'chkFaxEdit
        '
        Me.chkFaxEdit.AutoSize = True
        Me.chkFaxEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkFaxEdit.Name = "chkFaxEdit"
        Me.chkFaxEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkFaxEdit.TabIndex = 24
        Me.chkFaxEdit.Text = "Edit"
        Me.chkFaxEdit.UseVisualStyleBackColor = True
        '
        'tbCartables
        '
        Me.tbCartables.Controls.Add(Me.chkAddCartable)
        Me.tbCartables.Controls.Add(Me.chkAllCartables)
        Me.tbCartables.Controls.Add(Me.dgv)
        Me.tbCartables.Location = New System.Drawing.Point(4, 22)
        Me.tbCartables.Name = "tbCartables"
        Me.tbCartables.Size = New System.Drawing.Size(523, 130)
        Me.tbCartables.TabIndex = 3
        Me.tbCartables.Text = "Cartables"
        Me.tbCartables.UseVisualStyleBackColor = True
        '
        'chkAddCartable
        '
        Me.chkAddCartable.AutoSize = True
        Me.chkAddCartable.Location = New System.Drawing.Point(300, 3)
        Me.chkAddCartable.Name = "chkAddCartable"
        Me.chkAddCartable.Size = New System.Drawing.Size(162, 17)
        Me.chkAddCartable.TabIndex = 6
        Me.chkAddCartable.Text = "Access to Add New Cartable"
        Me.chkAddCartable.UseVisualStyleBackColor = True
        '
        'chkAllCartables
        '
        Me.chkAllCartables.AutoSize = True
        Me.chkAllCartables.Location = New System.Drawing.Point(300, 26)
        Me.chkAllCartables.Name = "chkAllCartables"
        Me.chkAllCartables.Size = New System.Drawing.Size(103, 17)
        Me.chkAllCartables.TabIndex = 5
        Me.chkAllCartables.Text = "chk All cartables"
        Me.chkAllCartables.UseVisualStyleBackColor = True
        Me.chkAllCartables.Visible = False
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colname, Me.colAll, Me.colRead, Me.colEdit, Me.colDelete, Me.colPlay})
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Left
        Me.dgv.EnableHeadersVisualStyles = False
        Me.dgv.GridColor = System.Drawing.Color.DarkGray
        Me.dgv.Location = New System.Drawing.Point(0, 0)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgv.ShowEditingIcon = False
        Me.dgv.Size = New System.Drawing.Size(301, 130)
        Me.dgv.TabIndex = 4
        '
        'colname
        '
        Me.colname.HeaderText = "نام کارتابل"
        Me.colname.Name = "colname"
        Me.colname.ReadOnly = True
        '
        'colAll
        '
        Me.colAll.HeaderText = "همه"
        Me.colAll.Name = "colAll"
        Me.colAll.ReadOnly = True
        Me.colAll.Width = 30
        '
        'colRead
        '
        Me.colRead.HeaderText = "مشاهده"
        Me.colRead.Name = "colRead"
        Me.colRead.ReadOnly = True
        Me.colRead.Width = 50
        '
        'colEdit
        '
        Me.colEdit.HeaderText = "ویرایش"
        Me.colEdit.Name = "colEdit"
        Me.colEdit.ReadOnly = True
        Me.colEdit.Width = 40
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "Delete"
        Me.colDelete.Name = "colDelete"
        Me.colDelete.ReadOnly = True
        Me.colDelete.Width = 40
        '
        'colPlay
        '
        Me.colPlay.HeaderText = "پخش"
        Me.colPlay.Name = "colPlay"
        Me.colPlay.ReadOnly = True
        Me.colPlay.Width = 35
        '
        'tbPhoneBook
        '
        Me.tbPhoneBook.Controls.Add(Me.chkPBLimited)
        Me.tbPhoneBook.Controls.Add(Me.chkPBEdit)
        Me.tbPhoneBook.Controls.Add(Me.chkPBDelete)
        Me.tbPhoneBook.Controls.Add(Me.chkPBAll)
        Me.tbPhoneBook.Controls.Add(Me.chkPBRead)
        Me.tbPhoneBook.Location = New System.Drawing.Point(4, 22)
        Me.tbPhoneBook.Name = "tbPhoneBook"
        Me.tbPhoneBook.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPhoneBook.Size = New System.Drawing.Size(523, 130)
        Me.tbPhoneBook.TabIndex = 4
        Me.tbPhoneBook.Text = "PhoneBook"
        Me.tbPhoneBook.UseVisualStyleBackColor = True
        '
        'chkPBLimited
        '
        Me.chkPBLimited.AutoSize = True
        Me.chkPBLimited.Location = New System.Drawing.Point(9, 95)
        Me.chkPBLimited.Name = "chkPBLimited"
        Me.chkPBLimited.Size = New System.Drawing.Size(59, 17)
        Me.chkPBLimited.TabIndex = 14
        Me.chkPBLimited.Text = "Limited"
        Me.chkPBLimited.UseVisualStyleBackColor = True
        Me.chkPBLimited.Visible = False
        '
        'chkPBEdit
        '
        Me.chkPBEdit.AutoSize = True
        Me.chkPBEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkPBEdit.Name = "chkPBEdit"
        Me.chkPBEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkPBEdit.TabIndex = 14
        Me.chkPBEdit.Text = "Edit"
        Me.chkPBEdit.UseVisualStyleBackColor = True
        '
        'chkPBDelete
        '
        Me.chkPBDelete.AutoSize = True
        Me.chkPBDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkPBDelete.Name = "chkPBDelete"
        Me.chkPBDelete.Size = New System.Drawing.Size(57, 17)
        Me.chkPBDelete.TabIndex = 13
        Me.chkPBDelete.Text = "Delete"
        Me.chkPBDelete.UseVisualStyleBackColor = True
        '
        'chkPBAll
        '
        Me.chkPBAll.AutoSize = True
        Me.chkPBAll.Location = New System.Drawing.Point(9, 6)
        Me.chkPBAll.Name = "chkPBAll"
        Me.chkPBAll.Size = New System.Drawing.Size(37, 17)
        Me.chkPBAll.TabIndex = 11
        Me.chkPBAll.Text = "All"
        Me.chkPBAll.UseVisualStyleBackColor = True
        '
        'chkPBRead
        '
        Me.chkPBRead.AutoSize = True
        Me.chkPBRead.Location = New System.Drawing.Point(9, 29)
        Me.chkPBRead.Name = "chkPBRead"
        Me.chkPBRead.Size = New System.Drawing.Size(51, 17)
        Me.chkPBRead.TabIndex = 12
        Me.chkPBRead.Text = "Read"
        Me.chkPBRead.UseVisualStyleBackColor = True
        '
        'tbUserSecurity
        '
        Me.tbUserSecurity.Controls.Add(Me.lvSubUser)
        Me.tbUserSecurity.Controls.Add(Me.chkSAll)
        Me.tbUserSecurity.Controls.Add(Me.chkSRemove)
        Me.tbUserSecurity.Controls.Add(Me.chkChangePassword)
        Me.tbUserSecurity.Controls.Add(Me.chkSCreate)
        Me.tbUserSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tbUserSecurity.Name = "tbUserSecurity"
        Me.tbUserSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tbUserSecurity.Size = New System.Drawing.Size(523, 130)
        Me.tbUserSecurity.TabIndex = 5
        Me.tbUserSecurity.Text = "User && Security"
        Me.tbUserSecurity.UseVisualStyleBackColor = True
        '
        'lvSubUser
        '
        Me.lvSubUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvSubUser.CheckBoxes = True
        Me.lvSubUser.Dock = System.Windows.Forms.DockStyle.Right
        Me.lvSubUser.FullRowSelect = True
        Me.lvSubUser.HideSelection = False
        Me.lvSubUser.HotTracking = True
        Me.lvSubUser.ImageIndex = 0
        Me.lvSubUser.ImageList = Me.ImageList2
        Me.lvSubUser.Location = New System.Drawing.Point(256, 3)
        Me.lvSubUser.Name = "lvSubUser"
        Me.lvSubUser.SelectedImageIndex = 2
        Me.lvSubUser.Size = New System.Drawing.Size(264, 124)
        Me.lvSubUser.TabIndex = 46
        '
        'chkSAll
        '
        Me.chkSAll.AutoSize = True
        Me.chkSAll.Location = New System.Drawing.Point(9, 6)
        Me.chkSAll.Name = "chkSAll"
        Me.chkSAll.Size = New System.Drawing.Size(37, 17)
        Me.chkSAll.TabIndex = 16
        Me.chkSAll.Text = "All"
        Me.chkSAll.UseVisualStyleBackColor = True
        '
        'chkSRemove
        '
        Me.chkSRemove.AutoSize = True
        Me.chkSRemove.Location = New System.Drawing.Point(9, 29)
        Me.chkSRemove.Name = "chkSRemove"
        Me.chkSRemove.Size = New System.Drawing.Size(65, 17)
        Me.chkSRemove.TabIndex = 17
        Me.chkSRemove.Text = "Remove"
        Me.chkSRemove.UseVisualStyleBackColor = True
        '
        'chkChangePassword
        '
        Me.chkChangePassword.AutoSize = True
        Me.chkChangePassword.Location = New System.Drawing.Point(9, 75)
        Me.chkChangePassword.Name = "chkChangePassword"
        Me.chkChangePassword.Size = New System.Drawing.Size(115, 17)
        Me.chkChangePassword.TabIndex = 18
        Me.chkChangePassword.Text = "Change  password"
        Me.chkChangePassword.UseVisualStyleBackColor = True
        '
        'chkSCreate
        '
        Me.chkSCreate.AutoSize = True
        Me.chkSCreate.Location = New System.Drawing.Point(9, 52)
        Me.chkSCreate.Name = "chkSCreate"
        Me.chkSCreate.Size = New System.Drawing.Size(90, 17)
        Me.chkSCreate.TabIndex = 18
        Me.chkSCreate.Text = "Create && Edit"
        Me.chkSCreate.UseVisualStyleBackColor = True
        '
        'tbInternalPhone
        '
        Me.tbInternalPhone.Controls.Add(Me.txtBoxNewInternalPhone)
        Me.tbInternalPhone.Controls.Add(Me.btnRemoveInternalPhone)
        Me.tbInternalPhone.Controls.Add(Me.btnAddInternalPhone)
        Me.tbInternalPhone.Controls.Add(Me.dgvInterlaPhone)
        Me.tbInternalPhone.Location = New System.Drawing.Point(4, 22)
        Me.tbInternalPhone.Name = "tbInternalPhone"
        Me.tbInternalPhone.Padding = New System.Windows.Forms.Padding(3)
        Me.tbInternalPhone.Size = New System.Drawing.Size(523, 130)
        Me.tbInternalPhone.TabIndex = 6
        Me.tbInternalPhone.Text = "Internal Phone"
        Me.tbInternalPhone.UseVisualStyleBackColor = True
        '
        'txtBoxNewInternalPhone
        '
        Me.txtBoxNewInternalPhone.Location = New System.Drawing.Point(281, 11)
        Me.txtBoxNewInternalPhone.Name = "txtBoxNewInternalPhone"
        Me.txtBoxNewInternalPhone.Size = New System.Drawing.Size(100, 21)
        Me.txtBoxNewInternalPhone.TabIndex = 3
        '
        'btnRemoveInternalPhone
        '
        Me.btnRemoveInternalPhone.Image = My.Resources.Resources.DeleteHS
        Me.btnRemoveInternalPhone.Location = New System.Drawing.Point(250, 39)
        Me.btnRemoveInternalPhone.Name = "btnRemoveInternalPhone"
        Me.btnRemoveInternalPhone.Size = New System.Drawing.Size(30, 23)
        Me.btnRemoveInternalPhone.TabIndex = 2
        Me.btnRemoveInternalPhone.UseVisualStyleBackColor = True
        '
        'btnAddInternalPhone
        '
        Me.btnAddInternalPhone.Image = My.Resources.Resources.Wmploc_015
        Me.btnAddInternalPhone.Location = New System.Drawing.Point(250, 10)
        Me.btnAddInternalPhone.Name = "btnAddInternalPhone"
        Me.btnAddInternalPhone.Size = New System.Drawing.Size(30, 23)
        Me.btnAddInternalPhone.TabIndex = 1
        Me.btnAddInternalPhone.UseVisualStyleBackColor = True
        '
        'dgvInterlaPhone
        '
        Me.dgvInterlaPhone.AllowUserToAddRows = False
        Me.dgvInterlaPhone.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInterlaPhone.ColumnHeadersVisible = False
        Me.dgvInterlaPhone.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colNumber})
        Me.dgvInterlaPhone.Location = New System.Drawing.Point(10, 10)
        Me.dgvInterlaPhone.Name = "dgvInterlaPhone"
        Me.dgvInterlaPhone.RowHeadersVisible = False
        Me.dgvInterlaPhone.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInterlaPhone.Size = New System.Drawing.Size(234, 114)
        Me.dgvInterlaPhone.TabIndex = 0
        '
        'colNumber
        '
        Me.colNumber.HeaderText = "InternalPhone"
        Me.colNumber.Name = "colNumber"
        '
        'chkAccessToLog
        '
        Me.chkAccessToLog.AutoSize = True
        Me.chkAccessToLog.Location = New System.Drawing.Point(318, 137)
        Me.chkAccessToLog.Name = "chkAccessToLog"
        Me.chkAccessToLog.Size = New System.Drawing.Size(43, 17)
        Me.chkAccessToLog.TabIndex = 7
        Me.chkAccessToLog.Text = "Log"
        Me.chkAccessToLog.UseVisualStyleBackColor = True
        '
        'chkAccessToServiceManager
        '
        Me.chkAccessToServiceManager.AutoSize = True
        Me.chkAccessToServiceManager.ForeColor = System.Drawing.Color.Blue
        Me.chkAccessToServiceManager.Location = New System.Drawing.Point(6, 61)
        Me.chkAccessToServiceManager.Name = "chkAccessToServiceManager"
        Me.chkAccessToServiceManager.Size = New System.Drawing.Size(118, 17)
        Me.chkAccessToServiceManager.TabIndex = 4
        Me.chkAccessToServiceManager.Text = "Service Monotoring"
        Me.chkAccessToServiceManager.UseVisualStyleBackColor = True
        '
        'chkHardwareMaintenance
        '
        Me.chkHardwareMaintenance.AutoSize = True
        Me.chkHardwareMaintenance.Location = New System.Drawing.Point(178, 136)
        Me.chkHardwareMaintenance.Name = "chkHardwareMaintenance"
        Me.chkHardwareMaintenance.Size = New System.Drawing.Size(134, 17)
        Me.chkHardwareMaintenance.TabIndex = 5
        Me.chkHardwareMaintenance.Text = "HardwareMaintenance"
        Me.chkHardwareMaintenance.UseVisualStyleBackColor = True
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(73, 8)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(247, 21)
        Me.txtUserName.TabIndex = 2
        '
        'lblcPassword
        '
        Me.lblcPassword.AutoSize = True
        Me.lblcPassword.Location = New System.Drawing.Point(7, 38)
        Me.lblcPassword.Name = "lblcPassword"
        Me.lblcPassword.Size = New System.Drawing.Size(57, 13)
        Me.lblcPassword.TabIndex = 3
        Me.lblcPassword.Text = "Password:"
        '
        'lblcUserName
        '
        Me.lblcUserName.AutoSize = True
        Me.lblcUserName.Location = New System.Drawing.Point(9, 11)
        Me.lblcUserName.Name = "lblcUserName"
        Me.lblcUserName.Size = New System.Drawing.Size(63, 13)
        Me.lblcUserName.TabIndex = 1
        Me.lblcUserName.Text = "User Name:"
        '
        'picSec
        '
        Me.picSec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSec.Location = New System.Drawing.Point(0, 0)
        Me.picSec.Name = "picSec"
        Me.picSec.Size = New System.Drawing.Size(552, 499)
        Me.picSec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSec.TabIndex = 43
        Me.picSec.TabStop = False
        Me.picSec.Visible = False
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(16, 11)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(45, 13)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "No User"
        '
        'btnChangePass
        '
        Me.btnChangePass.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnChangePass.ImageIndex = 1
        Me.btnChangePass.Location = New System.Drawing.Point(360, 5)
        Me.btnChangePass.Name = "btnChangePass"
        Me.btnChangePass.Size = New System.Drawing.Size(134, 24)
        Me.btnChangePass.TabIndex = 0
        Me.btnChangePass.Text = "Change your Password"
        Me.btnChangePass.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.rbSqlSecurity)
        Me.GroupBox12.Controls.Add(Me.rbWinSecurity)
        Me.GroupBox12.Controls.Add(Me.pnlSqlSecurity)
        Me.GroupBox12.Location = New System.Drawing.Point(310, 85)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(10, 22)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Sql Server Connection"
        Me.GroupBox12.Visible = False
        '
        'rbSqlSecurity
        '
        Me.rbSqlSecurity.AutoSize = True
        Me.rbSqlSecurity.Enabled = False
        Me.rbSqlSecurity.Location = New System.Drawing.Point(21, 43)
        Me.rbSqlSecurity.Name = "rbSqlSecurity"
        Me.rbSqlSecurity.Size = New System.Drawing.Size(102, 17)
        Me.rbSqlSecurity.TabIndex = 4
        Me.rbSqlSecurity.Text = "Use Sql Security"
        Me.rbSqlSecurity.UseVisualStyleBackColor = True
        Me.rbSqlSecurity.Visible = False
        '
        'rbWinSecurity
        '
        Me.rbWinSecurity.AutoSize = True
        Me.rbWinSecurity.Checked = True
        Me.rbWinSecurity.Location = New System.Drawing.Point(21, 20)
        Me.rbWinSecurity.Name = "rbWinSecurity"
        Me.rbWinSecurity.Size = New System.Drawing.Size(130, 17)
        Me.rbWinSecurity.TabIndex = 4
        Me.rbWinSecurity.TabStop = True
        Me.rbWinSecurity.Text = "Use Windows security"
        Me.rbWinSecurity.UseVisualStyleBackColor = True
        '
        'pnlSqlSecurity
        '
        Me.pnlSqlSecurity.Controls.Add(Me.Label16)
        Me.pnlSqlSecurity.Controls.Add(Me.txtPassword)
        Me.pnlSqlSecurity.Controls.Add(Me.Label13)
        Me.pnlSqlSecurity.Enabled = False
        Me.pnlSqlSecurity.Location = New System.Drawing.Point(21, 66)
        Me.pnlSqlSecurity.Name = "pnlSqlSecurity"
        Me.pnlSqlSecurity.Size = New System.Drawing.Size(262, 61)
        Me.pnlSqlSecurity.TabIndex = 3
        Me.pnlSqlSecurity.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(57, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(93, 32)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(146, 21)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = "<password>"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "User Name:"
        '
        'cmsClient
        '
        Me.cmsClient.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientGetLogs, Me.ClientGetInfo, Me.ClientView})
        Me.cmsClient.Name = "cmsClient"
        Me.cmsClient.Size = New System.Drawing.Size(153, 70)
        '
        'ClientGetLogs
        '
        Me.ClientGetLogs.Name = "ClientGetLogs"
        Me.ClientGetLogs.Size = New System.Drawing.Size(152, 22)
        Me.ClientGetLogs.Text = "GetActionLogs"
        '
        'ClientGetInfo
        '
        Me.ClientGetInfo.Name = "ClientGetInfo"
        Me.ClientGetInfo.Size = New System.Drawing.Size(152, 22)
        Me.ClientGetInfo.Text = "GetInfo"
        '
        'ClientView
        '
        Me.ClientView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LargeIconToolStripMenuItem, Me.SmallIconToolStripMenuItem, Me.ListToolStripMenuItem, Me.DetailToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.ClientView.Name = "ClientView"
        Me.ClientView.Size = New System.Drawing.Size(152, 22)
        Me.ClientView.Text = "&View"
        '
        'LargeIconToolStripMenuItem
        '
        Me.LargeIconToolStripMenuItem.Name = "LargeIconToolStripMenuItem"
        Me.LargeIconToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.LargeIconToolStripMenuItem.Text = "Large Icon"
        '
        'SmallIconToolStripMenuItem
        '
        Me.SmallIconToolStripMenuItem.Name = "SmallIconToolStripMenuItem"
        Me.SmallIconToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SmallIconToolStripMenuItem.Text = "Small Icon"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ListToolStripMenuItem.Text = "List"
        '
        'DetailToolStripMenuItem
        '
        Me.DetailToolStripMenuItem.Name = "DetailToolStripMenuItem"
        Me.DetailToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.DetailToolStripMenuItem.Text = "Detail"
        '
        'TileToolStripMenuItem
        '
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        Me.TileToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.TileToolStripMenuItem.Text = "Tile"
        '
        'tpCallCenter
        '
        Me.tpCallCenter.Controls.Add(Me.Button1)
        Me.tpCallCenter.Controls.Add(Me.tcCC)
        Me.tpCallCenter.Controls.Add(Me.btnCCRefresh)
        Me.tpCallCenter.Controls.Add(Me.chkCCAutoAdjust)
        Me.tpCallCenter.Location = New System.Drawing.Point(4, 23)
        Me.tpCallCenter.Name = "tpCallCenter"
        Me.tpCallCenter.Size = New System.Drawing.Size(552, 499)
        Me.tpCallCenter.TabIndex = 2
        Me.tpCallCenter.Text = "مرکز تلفن"
        Me.tpCallCenter.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(9, 473)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(148, 23)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "بررسی مجدد تمام پیغام ها"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tcCC
        '
        Me.tcCC.Controls.Add(Me.tbPhysicalLayerSetting)
        Me.tcCC.Controls.Add(Me.tbCallCenterFormating)
        Me.tcCC.Controls.Add(Me.tbCallCenterMapping)
        Me.tcCC.Location = New System.Drawing.Point(9, 46)
        Me.tcCC.Name = "tcCC"
        Me.tcCC.SelectedIndex = 0
        Me.tcCC.Size = New System.Drawing.Size(538, 421)
        Me.tcCC.TabIndex = 8
        '
        'tbPhysicalLayerSetting
        '
        Me.tbPhysicalLayerSetting.Location = New System.Drawing.Point(4, 22)
        Me.tbPhysicalLayerSetting.Name = "tbPhysicalLayerSetting"
        Me.tbPhysicalLayerSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPhysicalLayerSetting.Size = New System.Drawing.Size(530, 395)
        Me.tbPhysicalLayerSetting.TabIndex = 2
        Me.tbPhysicalLayerSetting.Text = "CallCenter PhysicalLayer Setting"
        Me.tbPhysicalLayerSetting.UseVisualStyleBackColor = True
        '
        'tbCallCenterFormating
        '
        Me.tbCallCenterFormating.Location = New System.Drawing.Point(4, 22)
        Me.tbCallCenterFormating.Name = "tbCallCenterFormating"
        Me.tbCallCenterFormating.Size = New System.Drawing.Size(530, 395)
        Me.tbCallCenterFormating.TabIndex = 3
        Me.tbCallCenterFormating.Text = "CallCenterDecoderSetting"
        '
        'tbCallCenterMapping
        '
        Me.tbCallCenterMapping.Controls.Add(Me.gbCallCenter)
        Me.tbCallCenterMapping.Location = New System.Drawing.Point(4, 22)
        Me.tbCallCenterMapping.Name = "tbCallCenterMapping"
        Me.tbCallCenterMapping.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCallCenterMapping.Size = New System.Drawing.Size(530, 395)
        Me.tbCallCenterMapping.TabIndex = 4
        Me.tbCallCenterMapping.Text = "CallCenter Mapping"
        Me.tbCallCenterMapping.UseVisualStyleBackColor = True
        '
        'gbCallCenter
        '
        Me.gbCallCenter.Controls.Add(Me.lblccsp)
        Me.gbCallCenter.Controls.Add(Me.dRecorder)
        Me.gbCallCenter.Controls.Add(Me.dCC)
        Me.gbCallCenter.Controls.Add(Me.lblcRecorder)
        Me.gbCallCenter.Controls.Add(Me.lblcCC)
        Me.gbCallCenter.Controls.Add(Me.lblCCSec)
        Me.gbCallCenter.Controls.Add(Me.Label2)
        Me.gbCallCenter.Controls.Add(Me.ccShift)
        Me.gbCallCenter.Controls.Add(Me.lblcCCShiftTimeExample)
        Me.gbCallCenter.Controls.Add(Me.lblCCMaxDefer)
        Me.gbCallCenter.Location = New System.Drawing.Point(19, 20)
        Me.gbCallCenter.Name = "gbCallCenter"
        Me.gbCallCenter.Size = New System.Drawing.Size(278, 87)
        Me.gbCallCenter.TabIndex = 4
        Me.gbCallCenter.TabStop = False
        Me.gbCallCenter.Text = "CallCenter"
        '
        'lblccsp
        '
        Me.lblccsp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblccsp.Location = New System.Drawing.Point(15, 99)
        Me.lblccsp.Name = "lblccsp"
        Me.lblccsp.Size = New System.Drawing.Size(250, 2)
        Me.lblccsp.TabIndex = 5
        Me.lblccsp.Visible = False
        '
        'dRecorder
        '
        Me.dRecorder.CustomFormat = "hh:mm:ss"
        Me.dRecorder.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dRecorder.Location = New System.Drawing.Point(59, 128)
        Me.dRecorder.Name = "dRecorder"
        Me.dRecorder.ShowUpDown = True
        Me.dRecorder.Size = New System.Drawing.Size(74, 21)
        Me.dRecorder.TabIndex = 4
        Me.dRecorder.Visible = False
        '
        'dCC
        '
        Me.dCC.CustomFormat = "hh:mm:ss"
        Me.dCC.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dCC.Location = New System.Drawing.Point(224, 125)
        Me.dCC.Name = "dCC"
        Me.dCC.ShowUpDown = True
        Me.dCC.Size = New System.Drawing.Size(73, 21)
        Me.dCC.TabIndex = 4
        Me.dCC.Visible = False
        '
        'lblcRecorder
        '
        Me.lblcRecorder.AutoSize = True
        Me.lblcRecorder.Location = New System.Drawing.Point(6, 132)
        Me.lblcRecorder.Name = "lblcRecorder"
        Me.lblcRecorder.Size = New System.Drawing.Size(55, 13)
        Me.lblcRecorder.TabIndex = 3
        Me.lblcRecorder.Text = "Recorder:"
        Me.lblcRecorder.Visible = False
        '
        'lblcCC
        '
        Me.lblcCC.AutoSize = True
        Me.lblcCC.Location = New System.Drawing.Point(139, 132)
        Me.lblcCC.Name = "lblcCC"
        Me.lblcCC.Size = New System.Drawing.Size(87, 13)
        Me.lblcCC.TabIndex = 3
        Me.lblcCC.Text = "Call Center time:"
        Me.lblcCC.Visible = False
        '
        'lblCCSec
        '
        Me.lblCCSec.AutoSize = True
        Me.lblCCSec.Location = New System.Drawing.Point(12, 48)
        Me.lblCCSec.Name = "lblCCSec"
        Me.lblCCSec.Size = New System.Drawing.Size(46, 13)
        Me.lblCCSec.TabIndex = 3
        Me.lblCCSec.Text = "Second:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 1
        '
        'ccShift
        '
        Me.ccShift.Location = New System.Drawing.Point(207, 46)
        Me.ccShift.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.ccShift.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.ccShift.Name = "ccShift"
        Me.ccShift.Size = New System.Drawing.Size(58, 21)
        Me.ccShift.TabIndex = 2
        '
        'lblcCCShiftTimeExample
        '
        Me.lblcCCShiftTimeExample.AutoSize = True
        Me.lblcCCShiftTimeExample.Location = New System.Drawing.Point(6, 112)
        Me.lblcCCShiftTimeExample.Name = "lblcCCShiftTimeExample"
        Me.lblcCCShiftTimeExample.Size = New System.Drawing.Size(109, 13)
        Me.lblcCCShiftTimeExample.TabIndex = 0
        Me.lblcCCShiftTimeExample.Text = "Result Time Example:"
        Me.lblcCCShiftTimeExample.Visible = False
        '
        'lblCCMaxDefer
        '
        Me.lblCCMaxDefer.Location = New System.Drawing.Point(6, 17)
        Me.lblCCMaxDefer.Name = "lblCCMaxDefer"
        Me.lblCCMaxDefer.Size = New System.Drawing.Size(294, 37)
        Me.lblCCMaxDefer.TabIndex = 0
        Me.lblCCMaxDefer.Text = "Max Differ between Recorder server and callcenter: "
        '
        'btnCCRefresh
        '
        Me.btnCCRefresh.Location = New System.Drawing.Point(174, 17)
        Me.btnCCRefresh.Name = "btnCCRefresh"
        Me.btnCCRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnCCRefresh.TabIndex = 7
        Me.btnCCRefresh.Text = "Refresh"
        Me.btnCCRefresh.UseVisualStyleBackColor = True
        Me.btnCCRefresh.Visible = False
        '
        'chkCCAutoAdjust
        '
        Me.chkCCAutoAdjust.AutoSize = True
        Me.chkCCAutoAdjust.Location = New System.Drawing.Point(296, 17)
        Me.chkCCAutoAdjust.Name = "chkCCAutoAdjust"
        Me.chkCCAutoAdjust.Size = New System.Drawing.Size(155, 17)
        Me.chkCCAutoAdjust.TabIndex = 5
        Me.chkCCAutoAdjust.Text = "Enable Auto Adjust Format"
        Me.chkCCAutoAdjust.UseVisualStyleBackColor = True
        Me.chkCCAutoAdjust.Visible = False
        '
        'gbLog
        '
        Me.gbLog.Controls.Add(Me.PictureBox1)
        Me.gbLog.Controls.Add(Me.btnPrintSetup)
        Me.gbLog.Controls.Add(Me.lblHighLog)
        Me.gbLog.Controls.Add(Me.lblMedLog)
        Me.gbLog.Controls.Add(Me.lblNoLog)
        Me.gbLog.Controls.Add(Me.HighRadioButton)
        Me.gbLog.Controls.Add(Me.MedumRadioButton)
        Me.gbLog.Controls.Add(Me.NoneRadioButton)
        Me.gbLog.Location = New System.Drawing.Point(65, 461)
        Me.gbLog.Name = "gbLog"
        Me.gbLog.Size = New System.Drawing.Size(66, 35)
        Me.gbLog.TabIndex = 0
        Me.gbLog.TabStop = False
        Me.gbLog.Text = "Log"
        Me.gbLog.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(6, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(14, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'btnPrintSetup
        '
        Me.btnPrintSetup.Location = New System.Drawing.Point(233, 17)
        Me.btnPrintSetup.Name = "btnPrintSetup"
        Me.btnPrintSetup.Size = New System.Drawing.Size(96, 23)
        Me.btnPrintSetup.TabIndex = 6
        Me.btnPrintSetup.Text = "تنظیمات چاپ"
        Me.btnPrintSetup.UseVisualStyleBackColor = True
        Me.btnPrintSetup.Visible = False
        '
        'lblHighLog
        '
        Me.lblHighLog.AutoSize = True
        Me.lblHighLog.Location = New System.Drawing.Point(98, 65)
        Me.lblHighLog.Name = "lblHighLog"
        Me.lblHighLog.Size = New System.Drawing.Size(34, 13)
        Me.lblHighLog.TabIndex = 9
        Me.lblHighLog.Text = "log all"
        '
        'lblMedLog
        '
        Me.lblMedLog.Location = New System.Drawing.Point(98, 44)
        Me.lblMedLog.Name = "lblMedLog"
        Me.lblMedLog.Size = New System.Drawing.Size(198, 34)
        Me.lblMedLog.TabIndex = 10
        Me.lblMedLog.Text = "Log only SERIOUS exception and errors"
        '
        'lblNoLog
        '
        Me.lblNoLog.AutoSize = True
        Me.lblNoLog.Location = New System.Drawing.Point(98, 22)
        Me.lblNoLog.Name = "lblNoLog"
        Me.lblNoLog.Size = New System.Drawing.Size(40, 13)
        Me.lblNoLog.TabIndex = 8
        Me.lblNoLog.Text = "No Log"
        '
        'HighRadioButton
        '
        Me.HighRadioButton.AutoSize = True
        Me.HighRadioButton.Location = New System.Drawing.Point(26, 61)
        Me.HighRadioButton.Name = "HighRadioButton"
        Me.HighRadioButton.Size = New System.Drawing.Size(46, 17)
        Me.HighRadioButton.TabIndex = 2
        Me.HighRadioButton.Text = "&High"
        Me.HighRadioButton.UseVisualStyleBackColor = True
        '
        'MedumRadioButton
        '
        Me.MedumRadioButton.AutoSize = True
        Me.MedumRadioButton.Location = New System.Drawing.Point(26, 41)
        Me.MedumRadioButton.Name = "MedumRadioButton"
        Me.MedumRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.MedumRadioButton.TabIndex = 1
        Me.MedumRadioButton.Text = "&Medium"
        Me.MedumRadioButton.UseVisualStyleBackColor = True
        '
        'NoneRadioButton
        '
        Me.NoneRadioButton.AutoSize = True
        Me.NoneRadioButton.Checked = True
        Me.NoneRadioButton.Location = New System.Drawing.Point(26, 18)
        Me.NoneRadioButton.Name = "NoneRadioButton"
        Me.NoneRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.NoneRadioButton.TabIndex = 0
        Me.NoneRadioButton.TabStop = True
        Me.NoneRadioButton.Text = "&None"
        Me.NoneRadioButton.UseVisualStyleBackColor = True
        '
        'imlstLogs
        '
        AddBlankImages(Me.imlstLogs, 5)
        Me.imlstLogs.TransparentColor = System.Drawing.Color.Transparent
        Me.imlstLogs.Images.SetKeyName(0, "")
        Me.imlstLogs.Images.SetKeyName(1, "")
        Me.imlstLogs.Images.SetKeyName(2, "")
        Me.imlstLogs.Images.SetKeyName(3, "Cabview 001.ico")
        Me.imlstLogs.Images.SetKeyName(4, "Mmsys 003.ico")
        '
        'tpIconWindow
        '
        Me.tpIconWindow.ImageKey = "IconWindowBKG.bmp"
        Me.tpIconWindow.Location = New System.Drawing.Point(4, 23)
        Me.tpIconWindow.Name = "tpIconWindow"
        Me.tpIconWindow.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIconWindow.Size = New System.Drawing.Size(552, 499)
        Me.tpIconWindow.TabIndex = 0
        Me.tpIconWindow.Text = "پنجره تماس"
        Me.tpIconWindow.UseVisualStyleBackColor = True
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.GroupBox8)
        Me.tpGeneral.Controls.Add(Me.gbLog)
        Me.tpGeneral.Controls.Add(Me.gbdblClick)
        Me.tpGeneral.Controls.Add(Me.chBoxDeleteTables)
        Me.tpGeneral.Controls.Add(Me.GroupBox4)
        Me.tpGeneral.Controls.Add(Me.Label11)
        Me.tpGeneral.Controls.Add(Me.txtBoxDeleteVoiceFile)
        Me.tpGeneral.Controls.Add(Me.Label10)
        Me.tpGeneral.Controls.Add(Me.GroupBox3)
        Me.tpGeneral.Controls.Add(Me.gbStatus)
        Me.tpGeneral.Controls.Add(Me.chkAutoRun)
        Me.tpGeneral.Controls.Add(Me.gbSqlConnectionType)
        Me.tpGeneral.Controls.Add(Me.gbLanguage)
        Me.tpGeneral.Controls.Add(Me.gbTA)
        Me.tpGeneral.Controls.Add(Me.gbRecordsList)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(552, 499)
        Me.tpGeneral.TabIndex = 4
        Me.tpGeneral.Text = "عمومی"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Controls.Add(Me.numUpDownUpdateMinute)
        Me.GroupBox8.Controls.Add(Me.numUpDownUpdateHour)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.txtBoxNorvivexIpStatic)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Location = New System.Drawing.Point(13, 215)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(527, 70)
        Me.GroupBox8.TabIndex = 17
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "به روز رسانی "
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(392, 32)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(11, 13)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = ":"
        '
        'numUpDownUpdateMinute
        '
        Me.numUpDownUpdateMinute.Location = New System.Drawing.Point(403, 28)
        Me.numUpDownUpdateMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numUpDownUpdateMinute.Name = "numUpDownUpdateMinute"
        Me.numUpDownUpdateMinute.Size = New System.Drawing.Size(47, 21)
        Me.numUpDownUpdateMinute.TabIndex = 19
        '
        'numUpDownUpdateHour
        '
        Me.numUpDownUpdateHour.Location = New System.Drawing.Point(344, 28)
        Me.numUpDownUpdateHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.numUpDownUpdateHour.Name = "numUpDownUpdateHour"
        Me.numUpDownUpdateHour.Size = New System.Drawing.Size(47, 21)
        Me.numUpDownUpdateHour.TabIndex = 18
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(217, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(125, 13)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "زمان به روز رسانی خودکار "
        '
        'txtBoxNorvivexIpStatic
        '
        Me.txtBoxNorvivexIpStatic.Location = New System.Drawing.Point(91, 28)
        Me.txtBoxNorvivexIpStatic.Name = "txtBoxNorvivexIpStatic"
        Me.txtBoxNorvivexIpStatic.Size = New System.Drawing.Size(120, 21)
        Me.txtBoxNorvivexIpStatic.TabIndex = 16
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 13)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Norvivex IP Static:"
        '
        'gbdblClick
        '
        Me.gbdblClick.Controls.Add(Me.rbProfPlay)
        Me.gbdblClick.Controls.Add(Me.rbSimple)
        Me.gbdblClick.Location = New System.Drawing.Point(13, 299)
        Me.gbdblClick.Name = "gbdblClick"
        Me.gbdblClick.Size = New System.Drawing.Size(527, 70)
        Me.gbdblClick.TabIndex = 6
        Me.gbdblClick.TabStop = False
        Me.gbdblClick.Text = "DBL Click Action"
        '
        'rbProfPlay
        '
        Me.rbProfPlay.AutoSize = True
        Me.rbProfPlay.Checked = True
        Me.rbProfPlay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbProfPlay.Location = New System.Drawing.Point(6, 43)
        Me.rbProfPlay.Name = "rbProfPlay"
        Me.rbProfPlay.Size = New System.Drawing.Size(106, 17)
        Me.rbProfPlay.TabIndex = 1
        Me.rbProfPlay.TabStop = True
        Me.rbProfPlay.Text = "Professional Play"
        Me.rbProfPlay.UseVisualStyleBackColor = True
        '
        'rbSimple
        '
        Me.rbSimple.AutoSize = True
        Me.rbSimple.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSimple.Location = New System.Drawing.Point(6, 20)
        Me.rbSimple.Name = "rbSimple"
        Me.rbSimple.Size = New System.Drawing.Size(78, 17)
        Me.rbSimple.TabIndex = 1
        Me.rbSimple.Text = "Simple Play"
        Me.rbSimple.UseVisualStyleBackColor = True
        '
        'chBoxDeleteTables
        '
        Me.chBoxDeleteTables.AutoSize = True
        Me.chBoxDeleteTables.Location = New System.Drawing.Point(19, 35)
        Me.chBoxDeleteTables.Name = "chBoxDeleteTables"
        Me.chBoxDeleteTables.Size = New System.Drawing.Size(117, 17)
        Me.chBoxDeleteTables.TabIndex = 14
        Me.chBoxDeleteTables.Text = "حذف فیزیکی جداول"
        Me.chBoxDeleteTables.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbtnPopUpWindowByCallCenter)
        Me.GroupBox4.Controls.Add(Me.rbtnPopUpWindowByNorvivex)
        Me.GroupBox4.Controls.Add(Me.chBoxShowPopupWindow)
        Me.GroupBox4.Location = New System.Drawing.Point(13, 63)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(527, 67)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "پنجره تماس"
        '
        'rbtnPopUpWindowByCallCenter
        '
        Me.rbtnPopUpWindowByCallCenter.AutoSize = True
        Me.rbtnPopUpWindowByCallCenter.Location = New System.Drawing.Point(282, 41)
        Me.rbtnPopUpWindowByCallCenter.Name = "rbtnPopUpWindowByCallCenter"
        Me.rbtnPopUpWindowByCallCenter.Size = New System.Drawing.Size(191, 17)
        Me.rbtnPopUpWindowByCallCenter.TabIndex = 9
        Me.rbtnPopUpWindowByCallCenter.TabStop = True
        Me.rbtnPopUpWindowByCallCenter.Text = "نمایش پنجره تماس از روی مرکز تلفن"
        Me.rbtnPopUpWindowByCallCenter.UseVisualStyleBackColor = True
        '
        'rbtnPopUpWindowByNorvivex
        '
        Me.rbtnPopUpWindowByNorvivex.AutoSize = True
        Me.rbtnPopUpWindowByNorvivex.Location = New System.Drawing.Point(6, 41)
        Me.rbtnPopUpWindowByNorvivex.Name = "rbtnPopUpWindowByNorvivex"
        Me.rbtnPopUpWindowByNorvivex.Size = New System.Drawing.Size(222, 17)
        Me.rbtnPopUpWindowByNorvivex.TabIndex = 8
        Me.rbtnPopUpWindowByNorvivex.TabStop = True
        Me.rbtnPopUpWindowByNorvivex.Text = "نمایش پنجره تماس از روی سخت افزار تلسا"
        Me.rbtnPopUpWindowByNorvivex.UseVisualStyleBackColor = True
        '
        'chBoxShowPopupWindow
        '
        Me.chBoxShowPopupWindow.AutoSize = True
        Me.chBoxShowPopupWindow.Location = New System.Drawing.Point(6, 18)
        Me.chBoxShowPopupWindow.Name = "chBoxShowPopupWindow"
        Me.chBoxShowPopupWindow.Size = New System.Drawing.Size(112, 17)
        Me.chBoxShowPopupWindow.TabIndex = 7
        Me.chBoxShowPopupWindow.Text = "نمایش پنجره تماس"
        Me.chBoxShowPopupWindow.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(239, 39)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "ماه"
        '
        'txtBoxDeleteVoiceFile
        '
        Me.txtBoxDeleteVoiceFile.Location = New System.Drawing.Point(266, 35)
        Me.txtBoxDeleteVoiceFile.Name = "txtBoxDeleteVoiceFile"
        Me.txtBoxDeleteVoiceFile.Size = New System.Drawing.Size(100, 21)
        Me.txtBoxDeleteVoiceFile.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(371, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(169, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "حذف فایل های صوتی  قدیمی تر از "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.txtBoxKeyEncryption)
        Me.GroupBox3.Controls.Add(Me.chBoxEnableEncryption)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 139)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(527, 61)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "رمز نگاری"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(217, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "کلید رمز نگاری"
        '
        'txtBoxKeyEncryption
        '
        Me.txtBoxKeyEncryption.Enabled = False
        Me.txtBoxKeyEncryption.Location = New System.Drawing.Point(299, 20)
        Me.txtBoxKeyEncryption.Name = "txtBoxKeyEncryption"
        Me.txtBoxKeyEncryption.Size = New System.Drawing.Size(203, 21)
        Me.txtBoxKeyEncryption.TabIndex = 1
        Me.txtBoxKeyEncryption.UseSystemPasswordChar = True
        '
        'chBoxEnableEncryption
        '
        Me.chBoxEnableEncryption.AutoSize = True
        Me.chBoxEnableEncryption.Location = New System.Drawing.Point(6, 22)
        Me.chBoxEnableEncryption.Name = "chBoxEnableEncryption"
        Me.chBoxEnableEncryption.Size = New System.Drawing.Size(156, 17)
        Me.chBoxEnableEncryption.TabIndex = 0
        Me.chBoxEnableEncryption.Text = "رمز نگاری فایل های مکالمات"
        Me.chBoxEnableEncryption.UseVisualStyleBackColor = True
        '
        'gbStatus
        '
        Me.gbStatus.Controls.Add(Me.lblcTimer)
        Me.gbStatus.Controls.Add(Me.lblcSysTime)
        Me.gbStatus.Controls.Add(Me.lblcTC)
        Me.gbStatus.Controls.Add(Me.lblTimer)
        Me.gbStatus.Controls.Add(Me.lblcSql)
        Me.gbStatus.Controls.Add(Me.lblSysTime)
        Me.gbStatus.Controls.Add(Me.lblTC)
        Me.gbStatus.Controls.Add(Me.lblcDuration)
        Me.gbStatus.Controls.Add(Me.btnSqlServer)
        Me.gbStatus.Controls.Add(Me.lblSqlServerStatus)
        Me.gbStatus.Controls.Add(Me.btnTC)
        Me.gbStatus.Controls.Add(Me.lblDuration)
        Me.gbStatus.Location = New System.Drawing.Point(374, 455)
        Me.gbStatus.Name = "gbStatus"
        Me.gbStatus.Size = New System.Drawing.Size(65, 39)
        Me.gbStatus.TabIndex = 2
        Me.gbStatus.TabStop = False
        Me.gbStatus.Text = "Status"
        Me.gbStatus.Visible = False
        '
        'lblcTimer
        '
        Me.lblcTimer.AutoSize = True
        Me.lblcTimer.Location = New System.Drawing.Point(8, 23)
        Me.lblcTimer.Name = "lblcTimer"
        Me.lblcTimer.Size = New System.Drawing.Size(73, 13)
        Me.lblcTimer.TabIndex = 0
        Me.lblcTimer.Text = "Time elapsed:"
        '
        'lblcSysTime
        '
        Me.lblcSysTime.AutoSize = True
        Me.lblcSysTime.Location = New System.Drawing.Point(8, 45)
        Me.lblcSysTime.Name = "lblcSysTime"
        Me.lblcSysTime.Size = New System.Drawing.Size(71, 13)
        Me.lblcSysTime.TabIndex = 1
        Me.lblcSysTime.Text = "System Time:"
        '
        'lblcTC
        '
        Me.lblcTC.AutoSize = True
        Me.lblcTC.Location = New System.Drawing.Point(8, 85)
        Me.lblcTC.Name = "lblcTC"
        Me.lblcTC.Size = New System.Drawing.Size(88, 13)
        Me.lblcTC.TabIndex = 15
        Me.lblcTC.Text = "ObneTor:"
        '
        'lblTimer
        '
        Me.lblTimer.AutoSize = True
        Me.lblTimer.Location = New System.Drawing.Point(183, 23)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(0, 13)
        Me.lblTimer.TabIndex = 2
        '
        'lblcSql
        '
        Me.lblcSql.AutoSize = True
        Me.lblcSql.Location = New System.Drawing.Point(8, 65)
        Me.lblcSql.Name = "lblcSql"
        Me.lblcSql.Size = New System.Drawing.Size(60, 13)
        Me.lblcSql.TabIndex = 15
        Me.lblcSql.Text = "Sql Server:"
        '
        'lblSysTime
        '
        Me.lblSysTime.AutoSize = True
        Me.lblSysTime.Location = New System.Drawing.Point(183, 43)
        Me.lblSysTime.Name = "lblSysTime"
        Me.lblSysTime.Size = New System.Drawing.Size(0, 13)
        Me.lblSysTime.TabIndex = 3
        '
        'lblTC
        '
        Me.lblTC.AutoSize = True
        Me.lblTC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTC.ForeColor = System.Drawing.Color.Red
        Me.lblTC.Location = New System.Drawing.Point(183, 86)
        Me.lblTC.Name = "lblTC"
        Me.lblTC.Size = New System.Drawing.Size(89, 13)
        Me.lblTC.TabIndex = 1
        Me.lblTC.Text = "Not Connected"
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Location = New System.Drawing.Point(8, 104)
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblcDuration.TabIndex = 7
        Me.lblcDuration.Text = "Duration:"
        '
        'btnSqlServer
        '
        Me.btnSqlServer.Location = New System.Drawing.Point(381, 55)
        Me.btnSqlServer.Name = "btnSqlServer"
        Me.btnSqlServer.Size = New System.Drawing.Size(96, 22)
        Me.btnSqlServer.TabIndex = 2
        Me.btnSqlServer.Text = "Connect"
        Me.btnSqlServer.UseVisualStyleBackColor = True
        '
        'lblSqlServerStatus
        '
        Me.lblSqlServerStatus.AutoSize = True
        Me.lblSqlServerStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSqlServerStatus.ForeColor = System.Drawing.Color.Red
        Me.lblSqlServerStatus.Location = New System.Drawing.Point(183, 65)
        Me.lblSqlServerStatus.Name = "lblSqlServerStatus"
        Me.lblSqlServerStatus.Size = New System.Drawing.Size(89, 13)
        Me.lblSqlServerStatus.TabIndex = 1
        Me.lblSqlServerStatus.Text = "Not Connected"
        '
        'btnTC
        '
        Me.btnTC.Location = New System.Drawing.Point(381, 81)
        Me.btnTC.Name = "btnTC"
        Me.btnTC.Size = New System.Drawing.Size(97, 22)
        Me.btnTC.TabIndex = 2
        Me.btnTC.Text = "Connect"
        Me.btnTC.UseVisualStyleBackColor = True
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(183, 104)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(51, 13)
        Me.lblDuration.TabIndex = 8
        Me.lblDuration.Text = "00:00:00"
        '
        'chkAutoRun
        '
        Me.chkAutoRun.AutoSize = True
        Me.chkAutoRun.Location = New System.Drawing.Point(19, 8)
        Me.chkAutoRun.Name = "chkAutoRun"
        Me.chkAutoRun.Size = New System.Drawing.Size(228, 17)
        Me.chkAutoRun.TabIndex = 2
        Me.chkAutoRun.Text = "Run automatically  when windows  startup"
        Me.chkAutoRun.UseVisualStyleBackColor = True
        Me.chkAutoRun.Visible = False
        '
        'gbSqlConnectionType
        '
        Me.gbSqlConnectionType.Controls.Add(Me.lblPort)
        Me.gbSqlConnectionType.Controls.Add(Me.txtTCPPort)
        Me.gbSqlConnectionType.Controls.Add(Me.rbNamedPipe)
        Me.gbSqlConnectionType.Controls.Add(Me.rbTCP)
        Me.gbSqlConnectionType.Location = New System.Drawing.Point(151, 457)
        Me.gbSqlConnectionType.Name = "gbSqlConnectionType"
        Me.gbSqlConnectionType.Size = New System.Drawing.Size(90, 37)
        Me.gbSqlConnectionType.TabIndex = 0
        Me.gbSqlConnectionType.TabStop = False
        Me.gbSqlConnectionType.Text = "SQl server Connection type"
        Me.gbSqlConnectionType.Visible = False
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Enabled = False
        Me.lblPort.Location = New System.Drawing.Point(65, 28)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(31, 13)
        Me.lblPort.TabIndex = 1
        Me.lblPort.Text = "Port:"
        '
        'txtTCPPort
        '
        Me.txtTCPPort.Enabled = False
        Me.txtTCPPort.Location = New System.Drawing.Point(100, 23)
        Me.txtTCPPort.Name = "txtTCPPort"
        Me.txtTCPPort.Size = New System.Drawing.Size(48, 21)
        Me.txtTCPPort.TabIndex = 2
        '
        'rbNamedPipe
        '
        Me.rbNamedPipe.AutoSize = True
        Me.rbNamedPipe.Checked = True
        Me.rbNamedPipe.Location = New System.Drawing.Point(159, 24)
        Me.rbNamedPipe.Name = "rbNamedPipe"
        Me.rbNamedPipe.Size = New System.Drawing.Size(81, 17)
        Me.rbNamedPipe.TabIndex = 3
        Me.rbNamedPipe.TabStop = True
        Me.rbNamedPipe.Text = "Named Pipe"
        Me.rbNamedPipe.UseVisualStyleBackColor = True
        '
        'rbTCP
        '
        Me.rbTCP.AutoSize = True
        Me.rbTCP.Location = New System.Drawing.Point(5, 24)
        Me.rbTCP.Name = "rbTCP"
        Me.rbTCP.Size = New System.Drawing.Size(59, 17)
        Me.rbTCP.TabIndex = 0
        Me.rbTCP.Text = "Tcp/IP "
        Me.rbTCP.UseVisualStyleBackColor = True
        '
        'gbLanguage
        '
        Me.gbLanguage.Controls.Add(Me.rbFarsi)
        Me.gbLanguage.Controls.Add(Me.rbEnglish)
        Me.gbLanguage.Location = New System.Drawing.Point(13, 465)
        Me.gbLanguage.Name = "gbLanguage"
        Me.gbLanguage.Size = New System.Drawing.Size(33, 28)
        Me.gbLanguage.TabIndex = 2
        Me.gbLanguage.TabStop = False
        Me.gbLanguage.Text = "Language"
        Me.gbLanguage.Visible = False
        '
        'rbFarsi
        '
        Me.rbFarsi.AutoSize = True
        Me.rbFarsi.Checked = True
        Me.rbFarsi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFarsi.Location = New System.Drawing.Point(10, 46)
        Me.rbFarsi.Name = "rbFarsi"
        Me.rbFarsi.Size = New System.Drawing.Size(64, 17)
        Me.rbFarsi.TabIndex = 1
        Me.rbFarsi.TabStop = True
        Me.rbFarsi.Text = "فارسی"
        Me.rbFarsi.UseVisualStyleBackColor = True
        '
        'rbEnglish
        '
        Me.rbEnglish.AutoSize = True
        Me.rbEnglish.Location = New System.Drawing.Point(10, 23)
        Me.rbEnglish.Name = "rbEnglish"
        Me.rbEnglish.Size = New System.Drawing.Size(58, 17)
        Me.rbEnglish.TabIndex = 0
        Me.rbEnglish.Text = "English"
        Me.rbEnglish.UseVisualStyleBackColor = True
        '
        'gbTA
        '
        Me.gbTA.Controls.Add(Me.chkTAArchiveServer)
        Me.gbTA.Controls.Add(Me.chkTARecordServer)
        Me.gbTA.Controls.Add(Me.chkTAClient)
        Me.gbTA.Location = New System.Drawing.Point(266, 453)
        Me.gbTA.Name = "gbTA"
        Me.gbTA.Size = New System.Drawing.Size(71, 43)
        Me.gbTA.TabIndex = 1
        Me.gbTA.TabStop = False
        Me.gbTA.Text = "Auto Time Adjusting"
        Me.gbTA.Visible = False
        '
        'chkTAArchiveServer
        '
        Me.chkTAArchiveServer.AutoSize = True
        Me.chkTAArchiveServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTAArchiveServer.Location = New System.Drawing.Point(6, 62)
        Me.chkTAArchiveServer.Name = "chkTAArchiveServer"
        Me.chkTAArchiveServer.Size = New System.Drawing.Size(170, 17)
        Me.chkTAArchiveServer.TabIndex = 2
        Me.chkTAArchiveServer.Text = "Archive Server Time Adjusting"
        Me.chkTAArchiveServer.UseVisualStyleBackColor = True
        '
        'chkTARecordServer
        '
        Me.chkTARecordServer.AutoSize = True
        Me.chkTARecordServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTARecordServer.Location = New System.Drawing.Point(6, 43)
        Me.chkTARecordServer.Name = "chkTARecordServer"
        Me.chkTARecordServer.Size = New System.Drawing.Size(183, 17)
        Me.chkTARecordServer.TabIndex = 1
        Me.chkTARecordServer.Text = "Recorder Servers Time Adjusting"
        Me.chkTARecordServer.UseVisualStyleBackColor = True
        '
        'chkTAClient
        '
        Me.chkTAClient.AutoSize = True
        Me.chkTAClient.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTAClient.Location = New System.Drawing.Point(6, 23)
        Me.chkTAClient.Name = "chkTAClient"
        Me.chkTAClient.Size = New System.Drawing.Size(125, 17)
        Me.chkTAClient.TabIndex = 0
        Me.chkTAClient.Text = "Client Time adjusting"
        Me.chkTAClient.UseVisualStyleBackColor = True
        '
        'gbRecordsList
        '
        Me.gbRecordsList.Controls.Add(Me.chkRemoveLoopBackPhone)
        Me.gbRecordsList.Controls.Add(Me.chkDecodeFSK)
        Me.gbRecordsList.Controls.Add(Me.chkpoll)
        Me.gbRecordsList.Location = New System.Drawing.Point(19, 394)
        Me.gbRecordsList.Name = "gbRecordsList"
        Me.gbRecordsList.Size = New System.Drawing.Size(527, 96)
        Me.gbRecordsList.TabIndex = 5
        Me.gbRecordsList.TabStop = False
        Me.gbRecordsList.Text = "Records List"
        Me.gbRecordsList.Visible = False
        '
        'chkRemoveLoopBackPhone
        '
        Me.chkRemoveLoopBackPhone.AutoSize = True
        Me.chkRemoveLoopBackPhone.Location = New System.Drawing.Point(6, 56)
        Me.chkRemoveLoopBackPhone.Name = "chkRemoveLoopBackPhone"
        Me.chkRemoveLoopBackPhone.Size = New System.Drawing.Size(144, 17)
        Me.chkRemoveLoopBackPhone.TabIndex = 2
        Me.chkRemoveLoopBackPhone.Text = "حذف تکرار شماره خروجی"
        Me.chkRemoveLoopBackPhone.UseVisualStyleBackColor = True
        '
        'chkDecodeFSK
        '
        Me.chkDecodeFSK.AutoSize = True
        Me.chkDecodeFSK.Location = New System.Drawing.Point(6, 39)
        Me.chkDecodeFSK.Name = "chkDecodeFSK"
        Me.chkDecodeFSK.Size = New System.Drawing.Size(95, 17)
        Me.chkDecodeFSK.TabIndex = 2
        Me.chkDecodeFSK.Text = "رمز گشایی fsk"
        Me.chkDecodeFSK.UseVisualStyleBackColor = True
        '
        'chkpoll
        '
        Me.chkpoll.AutoSize = True
        Me.chkpoll.Checked = True
        Me.chkpoll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkpoll.Location = New System.Drawing.Point(6, 22)
        Me.chkpoll.Name = "chkpoll"
        Me.chkpoll.Size = New System.Drawing.Size(168, 17)
        Me.chkpoll.TabIndex = 1
        Me.chkpoll.Text = "Enable Alarming New Records"
        Me.chkpoll.UseVisualStyleBackColor = True
        '
        'tcMainSetting
        '
        Me.tcMainSetting.Controls.Add(Me.tpGeneral)
        Me.tcMainSetting.Controls.Add(Me.tpIconWindow)
        Me.tcMainSetting.Controls.Add(Me.tpCallCenter)
        Me.tcMainSetting.Controls.Add(Me.tpArchiveSettingQuasanor)
        Me.tcMainSetting.Controls.Add(Me.tpSecurity)
        Me.tcMainSetting.Controls.Add(Me.tpEnterprise)
        Me.tcMainSetting.Controls.Add(Me.tpCartables)
        Me.tcMainSetting.Controls.Add(Me.tpPhoneBook)
        Me.tcMainSetting.Controls.Add(Me.tpSms)
        Me.tcMainSetting.Controls.Add(Me.tpIVR)
        Me.tcMainSetting.ItemSize = New System.Drawing.Size(43, 19)
        Me.tcMainSetting.Location = New System.Drawing.Point(-5, 12)
        Me.tcMainSetting.Name = "tcMainSetting"
        Me.tcMainSetting.SelectedIndex = 0
        Me.tcMainSetting.Size = New System.Drawing.Size(560, 526)
        Me.tcMainSetting.TabIndex = 0
        '
        'tpArchiveSettingQuasanor
        '
        Me.tpArchiveSettingQuasanor.Location = New System.Drawing.Point(4, 23)
        Me.tpArchiveSettingQuasanor.Name = "tpArchiveSettingQuasanor"
        Me.tpArchiveSettingQuasanor.Size = New System.Drawing.Size(552, 499)
        Me.tpArchiveSettingQuasanor.TabIndex = 12
        Me.tpArchiveSettingQuasanor.Text = "مدیریت سرورها"
        Me.tpArchiveSettingQuasanor.UseVisualStyleBackColor = True
        '
        'tpEnterprise
        '
        Me.tpEnterprise.Controls.Add(Me.tcRecorderServers)
        Me.tpEnterprise.Location = New System.Drawing.Point(4, 23)
        Me.tpEnterprise.Name = "tpEnterprise"
        Me.tpEnterprise.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEnterprise.Size = New System.Drawing.Size(552, 499)
        Me.tpEnterprise.TabIndex = 9
        Me.tpEnterprise.Text = "ضبط کننده ها"
        Me.tpEnterprise.UseVisualStyleBackColor = True
        '
        'tcRecorderServers
        '
        Me.tcRecorderServers.Controls.Add(Me.tpOfflineRecordServer)
        Me.tcRecorderServers.Controls.Add(Me.tpOfflineChannel)
        Me.tcRecorderServers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcRecorderServers.Location = New System.Drawing.Point(3, 46)
        Me.tcRecorderServers.Name = "tcRecorderServers"
        Me.tcRecorderServers.SelectedIndex = 0
        Me.tcRecorderServers.Size = New System.Drawing.Size(546, 450)
        Me.tcRecorderServers.TabIndex = 4
        '
        'tpOfflineRecordServer
        '
        Me.tpOfflineRecordServer.Location = New System.Drawing.Point(4, 22)
        Me.tpOfflineRecordServer.Name = "tpOfflineRecordServer"
        Me.tpOfflineRecordServer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOfflineRecordServer.Size = New System.Drawing.Size(538, 424)
        Me.tpOfflineRecordServer.TabIndex = 0
        Me.tpOfflineRecordServer.Text = "RecordServers"
        Me.tpOfflineRecordServer.UseVisualStyleBackColor = True
        '
        'tpOfflineChannel
        '
        Me.tpOfflineChannel.Location = New System.Drawing.Point(4, 22)
        Me.tpOfflineChannel.Name = "tpOfflineChannel"
        Me.tpOfflineChannel.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOfflineChannel.Size = New System.Drawing.Size(178, 424)
        Me.tpOfflineChannel.TabIndex = 1
        Me.tpOfflineChannel.Text = "Channels"
        Me.tpOfflineChannel.UseVisualStyleBackColor = True
        '
        'tpCartables
        '
        Me.tpCartables.Controls.Add(Me.UcCartables1)
        Me.tpCartables.Location = New System.Drawing.Point(4, 23)
        Me.tpCartables.Name = "tpCartables"
        Me.tpCartables.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCartables.Size = New System.Drawing.Size(552, 499)
        Me.tpCartables.TabIndex = 10
        Me.tpCartables.Text = "کارتابل مکالمات"
        Me.tpCartables.UseVisualStyleBackColor = True
        '
        'UcCartables1
        '
        Me.UcCartables1.AutoSize = True
        Me.UcCartables1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcCartables1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcCartables1.Location = New System.Drawing.Point(3, 3)
        Me.UcCartables1.Name = "UcCartables1"
        Me.UcCartables1.ShowEditCartable = True
        Me.UcCartables1.Size = New System.Drawing.Size(546, 493)
        Me.UcCartables1.TabIndex = 3
        '
        'tpPhoneBook
        '
        Me.tpPhoneBook.Location = New System.Drawing.Point(4, 23)
        Me.tpPhoneBook.Name = "tpPhoneBook"
        Me.tpPhoneBook.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPhoneBook.Size = New System.Drawing.Size(552, 499)
        Me.tpPhoneBook.TabIndex = 13
        Me.tpPhoneBook.Text = "دفتر تلفن"
        Me.tpPhoneBook.UseVisualStyleBackColor = True
        '
        'tpSms
        '
        Me.tpSms.Controls.Add(Me.GroupBox7)
        Me.tpSms.Controls.Add(Me.GroupBox6)
        Me.tpSms.Controls.Add(Me.GroupBox5)
        Me.tpSms.Location = New System.Drawing.Point(4, 23)
        Me.tpSms.Name = "tpSms"
        Me.tpSms.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSms.Size = New System.Drawing.Size(552, 499)
        Me.tpSms.TabIndex = 11
        Me.tpSms.Text = "ایمیل-پیام کوتاه"
        Me.tpSms.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.dgvManagers)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 207)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox7.Size = New System.Drawing.Size(540, 269)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "مشخصات مدیران سیتم"
        '
        'dgvManagers
        '
        Me.dgvManagers.AllowUserToDeleteRows = False
        Me.dgvManagers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvManagers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ManagerID, Me.Status, Me.ManagerName, Me.ManagerCellNumber, Me.ManagerEmail, Me.AddManager, Me.Delete})
        Me.dgvManagers.Location = New System.Drawing.Point(15, 20)
        Me.dgvManagers.Name = "dgvManagers"
        Me.dgvManagers.Size = New System.Drawing.Size(509, 243)
        Me.dgvManagers.TabIndex = 9
        '
        'ManagerID
        '
        Me.ManagerID.DataPropertyName = "ManagerID"
        Me.ManagerID.HeaderText = "ManagerID"
        Me.ManagerID.Name = "ManagerID"
        Me.ManagerID.Visible = False
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.Visible = False
        '
        'ManagerName
        '
        Me.ManagerName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ManagerName.DataPropertyName = "ManagerName"
        Me.ManagerName.HeaderText = "نام مدیر"
        Me.ManagerName.Name = "ManagerName"
        '
        'ManagerCellNumber
        '
        Me.ManagerCellNumber.DataPropertyName = "ManagerCellNumber"
        Me.ManagerCellNumber.HeaderText = "شماره همراه"
        Me.ManagerCellNumber.Name = "ManagerCellNumber"
        '
        'ManagerEmail
        '
        Me.ManagerEmail.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ManagerEmail.DataPropertyName = "ManagerEmail"
        Me.ManagerEmail.HeaderText = "آدرس ایمیل"
        Me.ManagerEmail.Name = "ManagerEmail"
        '
        'AddManager
        '
        Me.AddManager.HeaderText = "ذخیره"
        Me.AddManager.Name = "AddManager"
        Me.AddManager.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AddManager.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AddManager.Text = ""
        Me.AddManager.Width = 40
        '
        'Delete
        '
        Me.Delete.HeaderText = "حذف"
        Me.Delete.Name = "Delete"
        Me.Delete.Text = ""
        Me.Delete.Width = 40
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LinkLabel1)
        Me.GroupBox6.Controls.Add(Me.txtReportPort)
        Me.GroupBox6.Controls.Add(Me.txtReportServer)
        Me.GroupBox6.Controls.Add(Me.txtReportEmailPass)
        Me.GroupBox6.Controls.Add(Me.txtReportEmail)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Location = New System.Drawing.Point(311, 10)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox6.Size = New System.Drawing.Size(235, 191)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "تنظیمات ایمیل"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(33, 141)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(195, 13)
        Me.LinkLabel1.TabIndex = 9
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "چرا بهتر است از ایمیل خود استفاده کنید؟"
        '
        'txtReportPort
        '
        Me.txtReportPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportPort.Location = New System.Drawing.Point(18, 80)
        Me.txtReportPort.Name = "txtReportPort"
        Me.txtReportPort.Size = New System.Drawing.Size(134, 21)
        Me.txtReportPort.TabIndex = 8
        '
        'txtReportServer
        '
        Me.txtReportServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportServer.Location = New System.Drawing.Point(18, 107)
        Me.txtReportServer.Name = "txtReportServer"
        Me.txtReportServer.Size = New System.Drawing.Size(134, 21)
        Me.txtReportServer.TabIndex = 8
        '
        'txtReportEmailPass
        '
        Me.txtReportEmailPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportEmailPass.Location = New System.Drawing.Point(18, 53)
        Me.txtReportEmailPass.Name = "txtReportEmailPass"
        Me.txtReportEmailPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtReportEmailPass.Size = New System.Drawing.Size(134, 21)
        Me.txtReportEmailPass.TabIndex = 8
        Me.txtReportEmailPass.UseSystemPasswordChar = True
        '
        'txtReportEmail
        '
        Me.txtReportEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportEmail.Location = New System.Drawing.Point(18, 26)
        Me.txtReportEmail.Name = "txtReportEmail"
        Me.txtReportEmail.Size = New System.Drawing.Size(134, 21)
        Me.txtReportEmail.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(196, 110)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 13)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "سرور"
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(183, 56)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(45, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "رمز عبور"
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(200, 83)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(28, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "پورت"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(196, 29)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(32, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "ایمیل"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmbServer)
        Me.GroupBox5.Controls.Add(Me.LinkLabel3)
        Me.GroupBox5.Controls.Add(Me.btnRefresh)
        Me.GroupBox5.Controls.Add(Me.txtUserSmsLine)
        Me.GroupBox5.Controls.Add(Me.TxtPassSms)
        Me.GroupBox5.Controls.Add(Me.TxtUserSms)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox5.Size = New System.Drawing.Size(235, 191)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "تنظیمات پیام کوتاه"
        '
        'cmbServer
        '
        Me.cmbServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbServer.FormattingEnabled = True
        Me.cmbServer.Items.AddRange(New Object() {"www.papsms.ir", "www.sms.papsms.com"})
        Me.cmbServer.Location = New System.Drawing.Point(15, 107)
        Me.cmbServer.Name = "cmbServer"
        Me.cmbServer.Size = New System.Drawing.Size(134, 21)
        Me.cmbServer.TabIndex = 9
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(29, 163)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(195, 13)
        Me.LinkLabel3.TabIndex = 9
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "راهنمای ثبت نام و پرداخت شارژ پیام کوتاه"
        '
        'btnRefresh
        '
        Me.btnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRefresh.Location = New System.Drawing.Point(15, 134)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(25, 25)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'txtUserSmsLine
        '
        Me.txtUserSmsLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserSmsLine.Location = New System.Drawing.Point(15, 80)
        Me.txtUserSmsLine.Name = "txtUserSmsLine"
        Me.txtUserSmsLine.Size = New System.Drawing.Size(134, 21)
        Me.txtUserSmsLine.TabIndex = 8
        '
        'TxtPassSms
        '
        Me.TxtPassSms.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPassSms.Location = New System.Drawing.Point(15, 53)
        Me.TxtPassSms.Name = "TxtPassSms"
        Me.TxtPassSms.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassSms.Size = New System.Drawing.Size(134, 21)
        Me.TxtPassSms.TabIndex = 8
        Me.TxtPassSms.UseSystemPasswordChar = True
        '
        'TxtUserSms
        '
        Me.TxtUserSms.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUserSms.Location = New System.Drawing.Point(15, 26)
        Me.TxtUserSms.Name = "TxtUserSms"
        Me.TxtUserSms.Size = New System.Drawing.Size(134, 21)
        Me.TxtUserSms.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.Location = New System.Drawing.Point(46, 141)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "..."
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(192, 110)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 13)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "سرور"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(166, 141)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "مانده اعتبار"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(179, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "رمز عبور"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(164, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "خط ارتباطی"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(171, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "نام کاربری"
        '
        'tpIVR
        '
        Me.tpIVR.Location = New System.Drawing.Point(4, 23)
        Me.tpIVR.Name = "tpIVR"
        Me.tpIVR.Size = New System.Drawing.Size(552, 499)
        Me.tpIVR.TabIndex = 14
        Me.tpIVR.Text = "IVR"
        Me.tpIVR.UseVisualStyleBackColor = True
        '
        'bwRefresh
        '
        '
        'gbCardChannel
        '
        Me.gbCardChannel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.gbCardChannel.Controls.Add(Me.btntvRefresh)
        Me.gbCardChannel.Controls.Add(Me.Panel1)
        Me.gbCardChannel.Location = New System.Drawing.Point(591, 15)
        Me.gbCardChannel.Name = "gbCardChannel"
        Me.gbCardChannel.Size = New System.Drawing.Size(348, 535)
        Me.gbCardChannel.TabIndex = 35
        Me.gbCardChannel.TabStop = False
        Me.gbCardChannel.Text = "       Servers && Cards && Channels"
        '
        'btntvRefresh
        '
        Me.btntvRefresh.Location = New System.Drawing.Point(260, 7)
        Me.btntvRefresh.Name = "btntvRefresh"
        Me.btntvRefresh.Size = New System.Drawing.Size(82, 23)
        Me.btntvRefresh.TabIndex = 8
        Me.btntvRefresh.Text = "بروز رسانی"
        Me.btntvRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btntvRefresh.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.tv)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.lblcCards)
        Me.Panel1.Controls.Add(Me.chkNoChannel)
        Me.Panel1.Controls.Add(Me.chkAllChannel)
        Me.Panel1.Location = New System.Drawing.Point(6, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 496)
        Me.Panel1.TabIndex = 7
        '
        'tv
        '
        Me.tv.CheckBoxes = True
        Me.tv.FullRowSelect = True
        Me.tv.ImageIndex = 0
        Me.tv.ImageList = Me.imlstLogs
        Me.tv.LabelEdit = True
        Me.tv.Location = New System.Drawing.Point(0, 26)
        Me.tv.Name = "tv"
        Me.tv.SelectedImageIndex = 0
        Me.tv.Size = New System.Drawing.Size(336, 467)
        Me.tv.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opacityTrackBar)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 63)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "trancparency"
        Me.GroupBox1.Visible = False
        '
        'opacityTrackBar
        '
        Me.opacityTrackBar.AutoSize = False
        Me.opacityTrackBar.Location = New System.Drawing.Point(6, 18)
        Me.opacityTrackBar.Maximum = 20
        Me.opacityTrackBar.Name = "opacityTrackBar"
        Me.opacityTrackBar.Size = New System.Drawing.Size(128, 36)
        Me.opacityTrackBar.TabIndex = 0
        Me.opacityTrackBar.Value = 10
        '
        'lblcCards
        '
        Me.lblcCards.AutoSize = True
        Me.lblcCards.Location = New System.Drawing.Point(3, 7)
        Me.lblcCards.Name = "lblcCards"
        Me.lblcCards.Size = New System.Drawing.Size(89, 13)
        Me.lblcCards.TabIndex = 0
        Me.lblcCards.Text = "Servers && Cards:"
        '
        'chkNoChannel
        '
        Me.chkNoChannel.AutoSize = True
        Me.chkNoChannel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNoChannel.Location = New System.Drawing.Point(176, 4)
        Me.chkNoChannel.Name = "chkNoChannel"
        Me.chkNoChannel.Size = New System.Drawing.Size(63, 16)
        Me.chkNoChannel.TabIndex = 0
        Me.chkNoChannel.Text = "هیچ کدام"
        Me.chkNoChannel.UseVisualStyleBackColor = True
        '
        'chkAllChannel
        '
        Me.chkAllChannel.AutoSize = True
        Me.chkAllChannel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkAllChannel.Location = New System.Drawing.Point(261, 4)
        Me.chkAllChannel.Name = "chkAllChannel"
        Me.chkAllChannel.Size = New System.Drawing.Size(71, 16)
        Me.chkAllChannel.TabIndex = 0
        Me.chkAllChannel.Text = "تمام کانالها"
        Me.chkAllChannel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        Me.Timer1.Tag = "-4"
        '
        'sfd
        '
        Me.sfd.Filter = "Text files(*.txt)|*.txt|All files(*.*)|*.*"
        '
        'bw
        '
        '
        'imlstChannelAccess
        '
        AddBlankImages(Me.imlstChannelAccess, 16)
        Me.imlstChannelAccess.TransparentColor = System.Drawing.Color.Blue
        Me.imlstChannelAccess.Images.SetKeyName(0, "")
        Me.imlstChannelAccess.Images.SetKeyName(1, "")
        Me.imlstChannelAccess.Images.SetKeyName(2, "")
        Me.imlstChannelAccess.Images.SetKeyName(3, "")
        Me.imlstChannelAccess.Images.SetKeyName(4, "")
        Me.imlstChannelAccess.Images.SetKeyName(5, "")
        Me.imlstChannelAccess.Images.SetKeyName(6, "")
        Me.imlstChannelAccess.Images.SetKeyName(7, "")
        Me.imlstChannelAccess.Images.SetKeyName(8, "")
        Me.imlstChannelAccess.Images.SetKeyName(9, "")
        Me.imlstChannelAccess.Images.SetKeyName(10, "")
        Me.imlstChannelAccess.Images.SetKeyName(11, "")
        Me.imlstChannelAccess.Images.SetKeyName(12, "")
        Me.imlstChannelAccess.Images.SetKeyName(13, "")
        Me.imlstChannelAccess.Images.SetKeyName(14, "Xpsp2res 064.ico")
        Me.imlstChannelAccess.Images.SetKeyName(15, "Xpsp1res 001.ico")
        '
        'lblNotSave
        '
        Me.lblNotSave.AutoSize = True
        Me.lblNotSave.Location = New System.Drawing.Point(6, 26)
        Me.lblNotSave.Name = "lblNotSave"
        Me.lblNotSave.Size = New System.Drawing.Size(72, 13)
        Me.lblNotSave.TabIndex = 1
        Me.lblNotSave.Text = "After(Hours):"
        '
        'nudNotSaveAlarm
        '
        Me.nudNotSaveAlarm.Location = New System.Drawing.Point(89, 24)
        Me.nudNotSaveAlarm.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.nudNotSaveAlarm.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudNotSaveAlarm.Name = "nudNotSaveAlarm"
        Me.nudNotSaveAlarm.Size = New System.Drawing.Size(69, 21)
        Me.nudNotSaveAlarm.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nudNotSaveAlarm)
        Me.GroupBox2.Controls.Add(Me.lblNotSave)
        Me.GroupBox2.Location = New System.Drawing.Point(567, 556)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(191, 56)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Not Saving Alarm"
        '
        'bwUsers
        '
        '
        'btnRefreshPId
        '
        Me.btnRefreshPId.Location = New System.Drawing.Point(279, 320)
        Me.btnRefreshPId.Name = "btnRefreshPId"
        Me.btnRefreshPId.Size = New System.Drawing.Size(139, 35)
        Me.btnRefreshPId.TabIndex = 33
        Me.btnRefreshPId.Text = "تجدید نام شرکتها و افراد از دفتر تلفن در لیست رکوردها "
        Me.btnRefreshPId.UseVisualStyleBackColor = True
        Me.btnRefreshPId.Visible = False
        '
        'lblArchiveUserName
        '
        Me.lblArchiveUserName.AutoSize = True
        Me.lblArchiveUserName.Enabled = False
        Me.lblArchiveUserName.Location = New System.Drawing.Point(22, 165)
        Me.lblArchiveUserName.Name = "lblArchiveUserName"
        Me.lblArchiveUserName.Size = New System.Drawing.Size(99, 13)
        Me.lblArchiveUserName.TabIndex = 9
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Location = New System.Drawing.Point(18, 67)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(440, 20)
        Me.txtArchivePath.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Location = New System.Drawing.Point(18, 314)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(400, 3)
        Me.Label19.TabIndex = 24
        '
        'chkArchiveUseIP
        '
        Me.chkArchiveUseIP.AutoSize = True
        Me.chkArchiveUseIP.Enabled = False
        Me.chkArchiveUseIP.Location = New System.Drawing.Point(28, 206)
        Me.chkArchiveUseIP.Name = "chkArchiveUseIP"
        Me.chkArchiveUseIP.Size = New System.Drawing.Size(57, 17)
        Me.chkArchiveUseIP.TabIndex = 13
        Me.chkArchiveUseIP.Text = "Use IP"
        Me.chkArchiveUseIP.UseVisualStyleBackColor = True
        '
        'chkCodeMP3
        '
        Me.chkCodeMP3.AutoSize = True
        Me.chkCodeMP3.Location = New System.Drawing.Point(120, 322)
        Me.chkCodeMP3.Name = "chkCodeMP3"
        Me.chkCodeMP3.Size = New System.Drawing.Size(74, 17)
        Me.chkCodeMP3.TabIndex = 27
        Me.chkCodeMP3.Text = "Code Mp3"
        Me.chkCodeMP3.UseVisualStyleBackColor = True
        Me.chkCodeMP3.Visible = False
        '
        'txtArchiveServerIP
        '
        Me.txtArchiveServerIP.Enabled = False
        Me.txtArchiveServerIP.Location = New System.Drawing.Point(138, 140)
        Me.txtArchiveServerIP.Name = "txtArchiveServerIP"
        Me.txtArchiveServerIP.Size = New System.Drawing.Size(320, 20)
        Me.txtArchiveServerIP.TabIndex = 8
        '
        'lblMaxSqlRow
        '
        Me.lblMaxSqlRow.AutoSize = True
        Me.lblMaxSqlRow.Location = New System.Drawing.Point(20, 273)
        Me.lblMaxSqlRow.Name = "lblMaxSqlRow"
        Me.lblMaxSqlRow.Size = New System.Drawing.Size(71, 13)
        Me.lblMaxSqlRow.TabIndex = 21
        Me.lblMaxSqlRow.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 292)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Visible = False
        '
        'lblArchiveServerIP
        '
        Me.lblArchiveServerIP.AutoSize = True
        Me.lblArchiveServerIP.Enabled = False
        Me.lblArchiveServerIP.Location = New System.Drawing.Point(20, 141)
        Me.lblArchiveServerIP.Name = "lblArchiveServerIP"
        Me.lblArchiveServerIP.Size = New System.Drawing.Size(93, 13)
        Me.lblArchiveServerIP.TabIndex = 7
        '
        'lblArchivePassword
        '
        Me.lblArchivePassword.AutoSize = True
        Me.lblArchivePassword.Enabled = False
        Me.lblArchivePassword.Location = New System.Drawing.Point(22, 187)
        Me.lblArchivePassword.Name = "lblArchivePassword"
        Me.lblArchivePassword.Size = New System.Drawing.Size(95, 13)
        Me.lblArchivePassword.TabIndex = 11
        '
        'txtArchiveUserName
        '
        Me.txtArchiveUserName.Enabled = False
        Me.txtArchiveUserName.Location = New System.Drawing.Point(138, 162)
        Me.txtArchiveUserName.Name = "txtArchiveUserName"
        Me.txtArchiveUserName.Size = New System.Drawing.Size(320, 20)
        Me.txtArchiveUserName.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Location = New System.Drawing.Point(18, 225)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(400, 3)
        Me.Label20.TabIndex = 14
        '
        'chkArchiveSameWithDB
        '
        Me.chkArchiveSameWithDB.AutoSize = True
        Me.chkArchiveSameWithDB.Location = New System.Drawing.Point(27, 94)
        Me.chkArchiveSameWithDB.Name = "chkArchiveSameWithDB"
        Me.chkArchiveSameWithDB.Size = New System.Drawing.Size(184, 17)
        Me.chkArchiveSameWithDB.TabIndex = 4
        Me.chkArchiveSameWithDB.Text = "Use Same Server for File storage"
        Me.chkArchiveSameWithDB.UseVisualStyleBackColor = True
        '
        'chkWithPlayer
        '
        Me.chkWithPlayer.AutoSize = True
        Me.chkWithPlayer.Location = New System.Drawing.Point(18, 342)
        Me.chkWithPlayer.Name = "chkWithPlayer"
        Me.chkWithPlayer.Size = New System.Drawing.Size(81, 17)
        Me.chkWithPlayer.TabIndex = 26
        Me.chkWithPlayer.Text = "With Player"
        Me.chkWithPlayer.UseVisualStyleBackColor = True
        '
        'chkPersianDate
        '
        Me.chkPersianDate.AutoSize = True
        Me.chkPersianDate.Location = New System.Drawing.Point(17, 408)
        Me.chkPersianDate.Name = "chkPersianDate"
        Me.chkPersianDate.Size = New System.Drawing.Size(213, 17)
        Me.chkPersianDate.TabIndex = 26
        Me.chkPersianDate.Text = "استفاده از تاریخ فارسی به عنوان نام فلدر"
        Me.chkPersianDate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkPersianDate.UseVisualStyleBackColor = True
        Me.chkPersianDate.Visible = False
        '
        'txtArchivePasswrod
        '
        Me.txtArchivePasswrod.Enabled = False
        Me.txtArchivePasswrod.Location = New System.Drawing.Point(138, 184)
        Me.txtArchivePasswrod.Name = "txtArchivePasswrod"
        Me.txtArchivePasswrod.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtArchivePasswrod.Size = New System.Drawing.Size(320, 20)
        Me.txtArchivePasswrod.TabIndex = 12
        Me.txtArchivePasswrod.UseSystemPasswordChar = True
        '
        'lblDelMinCall
        '
        Me.lblDelMinCall.AutoSize = True
        Me.lblDelMinCall.Location = New System.Drawing.Point(20, 255)
        Me.lblDelMinCall.Name = "lblDelMinCall"
        Me.lblDelMinCall.Size = New System.Drawing.Size(79, 13)
        Me.lblDelMinCall.TabIndex = 18
        '
        'lblArchiveServerName
        '
        Me.lblArchiveServerName.AutoSize = True
        Me.lblArchiveServerName.Enabled = False
        Me.lblArchiveServerName.Location = New System.Drawing.Point(20, 120)
        Me.lblArchiveServerName.Name = "lblArchiveServerName"
        Me.lblArchiveServerName.Size = New System.Drawing.Size(111, 13)
        Me.lblArchiveServerName.TabIndex = 5
        '
        'lblArchiveSize
        '
        Me.lblArchiveSize.AutoSize = True
        Me.lblArchiveSize.Location = New System.Drawing.Point(20, 233)
        Me.lblArchiveSize.Name = "lblArchiveSize"
        Me.lblArchiveSize.Size = New System.Drawing.Size(69, 13)
        Me.lblArchiveSize.TabIndex = 15
        '
        'nudMaxSqlRows
        '
        Me.nudMaxSqlRows.Location = New System.Drawing.Point(138, 271)
        Me.nudMaxSqlRows.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudMaxSqlRows.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudMaxSqlRows.Name = "nudMaxSqlRows"
        Me.nudMaxSqlRows.Size = New System.Drawing.Size(282, 20)
        Me.nudMaxSqlRows.TabIndex = 22
        Me.nudMaxSqlRows.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudMaxSqlRows.Visible = False
        '
        'nudMaxDayCount
        '
        Me.nudMaxDayCount.Location = New System.Drawing.Point(138, 290)
        Me.nudMaxDayCount.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudMaxDayCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMaxDayCount.Name = "nudMaxDayCount"
        Me.nudMaxDayCount.Size = New System.Drawing.Size(282, 20)
        Me.nudMaxDayCount.TabIndex = 22
        Me.nudMaxDayCount.Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nudMaxDayCount.Visible = False
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Location = New System.Drawing.Point(18, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(400, 3)
        Me.Label21.TabIndex = 1
        '
        'chkFaxDetection
        '
        Me.chkFaxDetection.AutoSize = True
        Me.chkFaxDetection.Location = New System.Drawing.Point(18, 365)
        Me.chkFaxDetection.Name = "chkFaxDetection"
        Me.chkFaxDetection.Size = New System.Drawing.Size(93, 17)
        Me.chkFaxDetection.TabIndex = 28
        Me.chkFaxDetection.Text = "Fax Detection"
        Me.chkFaxDetection.UseVisualStyleBackColor = True
        '
        'chkWithAccess
        '
        Me.chkWithAccess.AutoSize = True
        Me.chkWithAccess.Location = New System.Drawing.Point(18, 322)
        Me.chkWithAccess.Name = "chkWithAccess"
        Me.chkWithAccess.Size = New System.Drawing.Size(84, 17)
        Me.chkWithAccess.TabIndex = 25
        Me.chkWithAccess.Text = "With Access"
        Me.chkWithAccess.UseVisualStyleBackColor = True
        '
        'nudDeleteMinCall
        '
        Me.nudDeleteMinCall.Location = New System.Drawing.Point(138, 251)
        Me.nudDeleteMinCall.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudDeleteMinCall.Name = "nudDeleteMinCall"
        Me.nudDeleteMinCall.Size = New System.Drawing.Size(282, 20)
        Me.nudDeleteMinCall.TabIndex = 19
        '
        'lblMaxSqlRowrows
        '
        Me.lblMaxSqlRowrows.AutoSize = True
        Me.lblMaxSqlRowrows.Location = New System.Drawing.Point(420, 273)
        Me.lblMaxSqlRowrows.Name = "lblMaxSqlRowrows"
        Me.lblMaxSqlRowrows.Size = New System.Drawing.Size(29, 13)
        Me.lblMaxSqlRowrows.TabIndex = 23
        Me.lblMaxSqlRowrows.Visible = False
        '
        'lblArchivePath
        '
        Me.lblArchivePath.AutoSize = True
        Me.lblArchivePath.Location = New System.Drawing.Point(15, 51)
        Me.lblArchivePath.Name = "lblArchivePath"
        Me.lblArchivePath.Size = New System.Drawing.Size(71, 13)
        Me.lblArchivePath.TabIndex = 2
        '
        'lblArchivesizebyte
        '
        Me.lblArchivesizebyte.AutoSize = True
        Me.lblArchivesizebyte.Location = New System.Drawing.Point(420, 233)
        Me.lblArchivesizebyte.Name = "lblArchivesizebyte"
        Me.lblArchivesizebyte.Size = New System.Drawing.Size(38, 13)
        Me.lblArchivesizebyte.TabIndex = 17
        '
        'nudAchiveSize
        '
        Me.nudAchiveSize.Location = New System.Drawing.Point(138, 231)
        Me.nudAchiveSize.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudAchiveSize.Name = "nudAchiveSize"
        Me.nudAchiveSize.Size = New System.Drawing.Size(282, 20)
        Me.nudAchiveSize.TabIndex = 16
        '
        'btnRefreshArchive
        '
        Me.btnRefreshArchive.Location = New System.Drawing.Point(18, 4)
        Me.btnRefreshArchive.Name = "btnRefreshArchive"
        Me.btnRefreshArchive.Size = New System.Drawing.Size(103, 23)
        Me.btnRefreshArchive.TabIndex = 0
        Me.btnRefreshArchive.Text = "&Archive Refresh"
        Me.btnRefreshArchive.UseVisualStyleBackColor = True
        Me.btnRefreshArchive.Visible = False
        '
        'chkFaxDecoding
        '
        Me.chkFaxDecoding.AutoSize = True
        Me.chkFaxDecoding.Location = New System.Drawing.Point(18, 388)
        Me.chkFaxDecoding.Name = "chkFaxDecoding"
        Me.chkFaxDecoding.Size = New System.Drawing.Size(85, 17)
        Me.chkFaxDecoding.TabIndex = 29
        Me.chkFaxDecoding.Text = "Fax Decodig"
        Me.chkFaxDecoding.UseVisualStyleBackColor = True
        '
        'btnArchiveSave
        '
        Me.btnArchiveSave.Enabled = False
        Me.btnArchiveSave.Location = New System.Drawing.Point(263, 322)
        Me.btnArchiveSave.Name = "btnArchiveSave"
        Me.btnArchiveSave.Size = New System.Drawing.Size(10, 33)
        Me.btnArchiveSave.TabIndex = 30
        Me.btnArchiveSave.Text = "&Save changes"
        Me.btnArchiveSave.UseVisualStyleBackColor = True
        Me.btnArchiveSave.Visible = False
        '
        'cmbArchiveServerName
        '
        Me.cmbArchiveServerName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbArchiveServerName.FormattingEnabled = True
        Me.cmbArchiveServerName.Location = New System.Drawing.Point(138, 117)
        Me.cmbArchiveServerName.Name = "cmbArchiveServerName"
        Me.cmbArchiveServerName.Size = New System.Drawing.Size(320, 21)
        Me.cmbArchiveServerName.TabIndex = 31
        '
        'lblDelMinCallSec
        '
        Me.lblDelMinCallSec.AutoSize = True
        Me.lblDelMinCallSec.Location = New System.Drawing.Point(420, 255)
        Me.lblDelMinCallSec.Name = "lblDelMinCallSec"
        Me.lblDelMinCallSec.Size = New System.Drawing.Size(35, 13)
        Me.lblDelMinCallSec.TabIndex = 20
        '
        'lblArchiveNote
        '
        Me.lblArchiveNote.Location = New System.Drawing.Point(15, 1)
        Me.lblArchiveNote.Name = "lblArchiveNote"
        Me.lblArchiveNote.Size = New System.Drawing.Size(403, 26)
        Me.lblArchiveNote.TabIndex = 32
        Me.lblArchiveNote.Visible = False
        '
        'tbMp3Quality
        '
        Me.tbMp3Quality.AutoSize = False
        Me.tbMp3Quality.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tbMp3Quality.Location = New System.Drawing.Point(263, 388)
        Me.tbMp3Quality.Maximum = 13
        Me.tbMp3Quality.Name = "tbMp3Quality"
        Me.tbMp3Quality.Size = New System.Drawing.Size(187, 20)
        Me.tbMp3Quality.TabIndex = 34
        Me.tbMp3Quality.TickFrequency = 2
        Me.tbMp3Quality.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbMp3Quality.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(381, 369)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(260, 369)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Visible = False
        '
        'picArchiveServer
        '
        Me.picArchiveServer.Location = New System.Drawing.Point(7, 4)
        Me.picArchiveServer.Name = "picArchiveServer"
        Me.picArchiveServer.Size = New System.Drawing.Size(467, 423)
        Me.picArchiveServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picArchiveServer.TabIndex = 6
        Me.picArchiveServer.TabStop = False
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 624)
        Me.Controls.Add(Me.gbCardChannel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tcMainSetting)
        Me.Controls.Add(Me.DefaultButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelSetting)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.Tag = ""
        Me.Text = "تنظیمات"
        Me.tpSecurity.ResumeLayout(False)
        Me.pnlSecurity.ResumeLayout(False)
        Me.pnlSecurity.PerformLayout()
        Me.pnlPermissions.ResumeLayout(False)
        Me.pnlPermissions.PerformLayout()
        CType(Me.picPleaseWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPermissions.ResumeLayout(False)
        Me.gbPermissions.PerformLayout()
        Me.tcPermision.ResumeLayout(False)
        Me.tbAllRecords.ResumeLayout(False)
        Me.tbAllRecords.PerformLayout()
        Me.tbCallCenter.ResumeLayout(False)
        Me.tbCallCenter.PerformLayout()
        Me.tbFax.ResumeLayout(False)
        Me.tbFax.PerformLayout()
        Me.tbCartables.ResumeLayout(False)
        Me.tbCartables.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPhoneBook.ResumeLayout(False)
        Me.tbPhoneBook.PerformLayout()
        Me.tbUserSecurity.ResumeLayout(False)
        Me.tbUserSecurity.PerformLayout()
        Me.tbInternalPhone.ResumeLayout(False)
        Me.tbInternalPhone.PerformLayout()
        CType(Me.dgvInterlaPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.pnlSqlSecurity.ResumeLayout(False)
        Me.pnlSqlSecurity.PerformLayout()
        Me.cmsClient.ResumeLayout(False)
        Me.tpCallCenter.ResumeLayout(False)
        Me.tpCallCenter.PerformLayout()
        Me.tcCC.ResumeLayout(False)
        Me.tbCallCenterMapping.ResumeLayout(False)
        Me.gbCallCenter.ResumeLayout(False)
        Me.gbCallCenter.PerformLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLog.ResumeLayout(False)
        Me.gbLog.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.numUpDownUpdateMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUpDownUpdateHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbdblClick.ResumeLayout(False)
        Me.gbdblClick.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.gbStatus.ResumeLayout(False)
        Me.gbStatus.PerformLayout()
        Me.gbSqlConnectionType.ResumeLayout(False)
        Me.gbSqlConnectionType.PerformLayout()
        Me.gbLanguage.ResumeLayout(False)
        Me.gbLanguage.PerformLayout()
        Me.gbTA.ResumeLayout(False)
        Me.gbTA.PerformLayout()
        Me.gbRecordsList.ResumeLayout(False)
        Me.gbRecordsList.PerformLayout()
        Me.tcMainSetting.ResumeLayout(False)
        Me.tpEnterprise.ResumeLayout(False)
        Me.tcRecorderServers.ResumeLayout(False)
        Me.tpCartables.ResumeLayout(False)
        Me.tpCartables.PerformLayout()
        Me.tpSms.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.dgvManagers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.gbCardChannel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudMaxSqlRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxDayCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDeleteMinCall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAchiveSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMp3Quality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArchiveServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
