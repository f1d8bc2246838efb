<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterpriseSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General", 0, 0)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IconWindow", 10, 10)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("LogFile", 6, 6)
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users", 14, 14)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Accessibility", 15, 15)
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Security", 4, 4, New System.Windows.Forms.TreeNode() {TreeNode4, TreeNode5})
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Record Servers", 5, 5)
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Archive Server", 3, 3)
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Online Logs", 8, 8)
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Connection Status", 7, 7)
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Alarms", 12, 12)
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("WebSetting", 9, 9)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnterpriseSetting))
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node5")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node7")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node8")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node9")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node10")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node11")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node12")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node4", New System.Windows.Forms.TreeNode() {TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20})
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node2", New System.Windows.Forms.TreeNode() {TreeNode21})
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node14")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node15")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node16")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node17")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node18")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node19")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node20")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node21")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node22")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node23")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node24")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node13", New System.Windows.Forms.TreeNode() {TreeNode23, TreeNode24, TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33})
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node25")
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node26")
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node27")
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node3", New System.Windows.Forms.TreeNode() {TreeNode34, TreeNode35, TreeNode36, TreeNode37})
        Me.tv = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.rbFarsi = New System.Windows.Forms.RadioButton()
        Me.rbEnglish = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlGeneral = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ccShift = New System.Windows.Forms.NumericUpDown()
        Me.gbTA = New System.Windows.Forms.GroupBox()
        Me.chkTAArchiveServer = New System.Windows.Forms.CheckBox()
        Me.chkTARecordServer = New System.Windows.Forms.CheckBox()
        Me.chkTAClient = New System.Windows.Forms.CheckBox()
        Me.gbAutorun = New System.Windows.Forms.GroupBox()
        Me.hideRadioButton = New System.Windows.Forms.RadioButton()
        Me.AutoRunRadioButton = New System.Windows.Forms.RadioButton()
        Me.NoAutoRunRadioButton = New System.Windows.Forms.RadioButton()
        Me.compGroupBox = New System.Windows.Forms.GroupBox()
        Me.lblcTimer = New System.Windows.Forms.Label()
        Me.lblcSysTime = New System.Windows.Forms.Label()
        Me.SysTimeLabel = New System.Windows.Forms.Label()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.lblSysTime = New System.Windows.Forms.Label()
        Me.pnlIWApearance = New System.Windows.Forms.Panel()
        Me.OnlineShowToolStripMenuItemdow = New System.Windows.Forms.CheckBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.HeightNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.WidthNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.CustomSizeRadioButton = New System.Windows.Forms.RadioButton()
        Me.DefaultSizeRadioButton = New System.Windows.Forms.RadioButton()
        Me.TransparentCheckBox = New System.Windows.Forms.CheckBox()
        Me.chkShowIcon = New System.Windows.Forms.CheckBox()
        Me.TopmostCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opacityTrackBar = New System.Windows.Forms.TrackBar()
        Me.LongtimeRadioButton = New System.Windows.Forms.RadioButton()
        Me.AllRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CidRadioButton = New System.Windows.Forms.RadioButton()
        Me.LongTimeNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.DiallingRadioButton = New System.Windows.Forms.RadioButton()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlAlarms = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.chkpoll = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nudNotSaveAlarm = New System.Windows.Forms.NumericUpDown()
        Me.lblNotSave = New System.Windows.Forms.Label()
        Me.ShowtooltipCheckBox = New System.Windows.Forms.CheckBox()
        Me.pnlLogFile = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.HighRadioButton = New System.Windows.Forms.RadioButton()
        Me.MedumRadioButton = New System.Windows.Forms.RadioButton()
        Me.NoneRadioButton = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tkbLog = New System.Windows.Forms.TrackBar()
        Me.pnlConnectionStatus = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbll1 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblTC = New System.Windows.Forms.Label()
        Me.lblReceived = New System.Windows.Forms.Label()
        Me.btnSqlServer = New System.Windows.Forms.Button()
        Me.lblcReceived = New System.Windows.Forms.Label()
        Me.btnTC = New System.Windows.Forms.Button()
        Me.lblcSent = New System.Windows.Forms.Label()
        Me.lblSqlServerStatus = New System.Windows.Forms.Label()
        Me.lblSent = New System.Windows.Forms.Label()
        Me.lblcTC = New System.Windows.Forms.Label()
        Me.lblcBytes = New System.Windows.Forms.Label()
        Me.lblcSql = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.lblcDuration = New System.Windows.Forms.Label()
        Me.pnlOnlineLogs = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnclear = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkPause = New System.Windows.Forms.CheckBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.cmbCommand = New System.Windows.Forms.ComboBox()
        Me.lvsMsg = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlArchiveServer = New System.Windows.Forms.Panel()
        Me.gbArchiveServerStatus = New System.Windows.Forms.GroupBox()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.lblTCAbout = New System.Windows.Forms.Label()
        Me.lblTCStartTime = New System.Windows.Forms.Label()
        Me.btnRefreshPId = New System.Windows.Forms.Button()
        Me.lblcClient = New System.Windows.Forms.Label()
        Me.lvClients = New System.Windows.Forms.ListView()
        Me.pnlRecordServer = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tvCards = New System.Windows.Forms.TreeView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnSched = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.pnlCreateUser = New System.Windows.Forms.Panel()
        Me.pnlGeneral.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTA.SuspendLayout()
        Me.gbAutorun.SuspendLayout()
        Me.compGroupBox.SuspendLayout()
        Me.pnlIWApearance.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongTimeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAlarms.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLogFile.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConnectionStatus.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOnlineLogs.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlArchiveServer.SuspendLayout()
        Me.gbArchiveServerStatus.SuspendLayout()
        Me.pnlRecordServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'tv
        '
        Me.tv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tv.FullRowSelect = True
        Me.tv.HotTracking = True
        Me.tv.ImageIndex = 0
        Me.tv.ImageList = Me.ImageList1
        Me.tv.Indent = 27
        Me.tv.LineColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.tv.Location = New System.Drawing.Point(7, 7)
        Me.tv.Name = "tv"
        TreeNode1.ImageIndex = 0
        TreeNode1.Name = "ndGeneral"
        TreeNode1.SelectedImageIndex = 0
        TreeNode1.Text = "General"
        TreeNode2.ImageIndex = 10
        TreeNode2.Name = "ndIconwindow"
        TreeNode2.SelectedImageIndex = 10
        TreeNode2.Text = "IconWindow"
        TreeNode3.ImageIndex = 6
        TreeNode3.Name = "ndLogFile"
        TreeNode3.SelectedImageIndex = 6
        TreeNode3.Text = "LogFile"
        TreeNode4.ImageIndex = 14
        TreeNode4.Name = "ndUsers"
        TreeNode4.SelectedImageIndex = 14
        TreeNode4.Text = "Users"
        TreeNode5.ImageIndex = 15
        TreeNode5.Name = "ndAccessibility"
        TreeNode5.SelectedImageIndex = 15
        TreeNode5.Text = "Accessibility"
        TreeNode6.ImageIndex = 4
        TreeNode6.Name = "ndSecurity"
        TreeNode6.SelectedImageIndex = 4
        TreeNode6.Text = "Security"
        TreeNode7.ImageIndex = 5
        TreeNode7.Name = "ndRecordServers"
        TreeNode7.SelectedImageIndex = 5
        TreeNode7.Text = "Record Servers"
        TreeNode8.ImageIndex = 3
        TreeNode8.Name = "ndArchiveServer"
        TreeNode8.SelectedImageIndex = 3
        TreeNode8.Text = "Archive Server"
        TreeNode9.ImageIndex = 8
        TreeNode9.Name = "ndOnlineLogs"
        TreeNode9.SelectedImageIndex = 8
        TreeNode9.Text = "Online Logs"
        TreeNode10.ImageIndex = 7
        TreeNode10.Name = "ndConnectionStatus"
        TreeNode10.SelectedImageIndex = 7
        TreeNode10.Text = "Connection Status"
        TreeNode11.ImageIndex = 12
        TreeNode11.Name = "ndAlarms"
        TreeNode11.SelectedImageIndex = 12
        TreeNode11.Text = "Alarms"
        TreeNode12.ForeColor = System.Drawing.Color.RoyalBlue
        TreeNode12.ImageIndex = 9
        TreeNode12.Name = "ndWebSetting"
        TreeNode12.SelectedImageIndex = 9
        TreeNode12.Text = "WebSetting"
        Me.tv.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode6, TreeNode7, TreeNode8, TreeNode9, TreeNode10, TreeNode11, TreeNode12})
        Me.tv.SelectedImageIndex = 0
        Me.tv.Size = New System.Drawing.Size(206, 307)
        Me.tv.TabIndex = 0
        '
        'ImageList1
        '
        AddBlankImages(Me.ImageList1, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        Me.ImageList1.Images.SetKeyName(14, "")
        Me.ImageList1.Images.SetKeyName(15, "")
        '
        'rbFarsi
        '
        Me.rbFarsi.AutoSize = True
        Me.rbFarsi.Checked = True
        Me.rbFarsi.Location = New System.Drawing.Point(7, 320)
        Me.rbFarsi.Name = "rbFarsi"
        Me.rbFarsi.Size = New System.Drawing.Size(59, 17)
        Me.rbFarsi.TabIndex = 1
        Me.rbFarsi.TabStop = True
        Me.rbFarsi.Text = "فارسی"
        Me.rbFarsi.UseVisualStyleBackColor = True
        '
        'rbEnglish
        '
        Me.rbEnglish.AutoSize = True
        Me.rbEnglish.Location = New System.Drawing.Point(72, 320)
        Me.rbEnglish.Name = "rbEnglish"
        Me.rbEnglish.Size = New System.Drawing.Size(58, 17)
        Me.rbEnglish.TabIndex = 1
        Me.rbEnglish.Text = "English"
        Me.rbEnglish.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(228, 311)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(397, 3)
        Me.Label1.TabIndex = 2
        '
        'pnlGeneral
        '
        Me.pnlGeneral.Controls.Add(Me.GroupBox4)
        Me.pnlGeneral.Controls.Add(Me.gbTA)
        Me.pnlGeneral.Controls.Add(Me.gbAutorun)
        Me.pnlGeneral.Controls.Add(Me.compGroupBox)
        Me.pnlGeneral.Location = New System.Drawing.Point(219, 7)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(406, 304)
        Me.pnlGeneral.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.ccShift)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 185)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(390, 69)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "CallCenter"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(266, 17)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Max Differ betweem Recorder server and callcenter: "
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(73, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Second(s)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 4
        '
        'ccShift
        '
        Me.ccShift.Location = New System.Drawing.Point(9, 40)
        Me.ccShift.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.ccShift.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.ccShift.Name = "ccShift"
        Me.ccShift.Size = New System.Drawing.Size(58, 21)
        Me.ccShift.TabIndex = 3
        '
        'gbTA
        '
        Me.gbTA.Controls.Add(Me.chkTAArchiveServer)
        Me.gbTA.Controls.Add(Me.chkTARecordServer)
        Me.gbTA.Controls.Add(Me.chkTAClient)
        Me.gbTA.Location = New System.Drawing.Point(16, 104)
        Me.gbTA.Name = "gbTA"
        Me.gbTA.Size = New System.Drawing.Size(390, 75)
        Me.gbTA.TabIndex = 9
        Me.gbTA.TabStop = False
        Me.gbTA.Text = "Auto Time Adjusting"
        '
        'chkTAArchiveServer
        '
        Me.chkTAArchiveServer.AutoSize = True
        Me.chkTAArchiveServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTAArchiveServer.Location = New System.Drawing.Point(6, 51)
        Me.chkTAArchiveServer.Name = "chkTAArchiveServer"
        Me.chkTAArchiveServer.Size = New System.Drawing.Size(170, 17)
        Me.chkTAArchiveServer.TabIndex = 6
        Me.chkTAArchiveServer.Text = "Archive Server Time Adjusting"
        Me.chkTAArchiveServer.UseVisualStyleBackColor = True
        '
        'chkTARecordServer
        '
        Me.chkTARecordServer.AutoSize = True
        Me.chkTARecordServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTARecordServer.Location = New System.Drawing.Point(6, 37)
        Me.chkTARecordServer.Name = "chkTARecordServer"
        Me.chkTARecordServer.Size = New System.Drawing.Size(183, 17)
        Me.chkTARecordServer.TabIndex = 5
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
        Me.chkTAClient.TabIndex = 4
        Me.chkTAClient.Text = "Client Time adjusting"
        Me.chkTAClient.UseVisualStyleBackColor = True
        '
        'gbAutorun
        '
        Me.gbAutorun.Controls.Add(Me.hideRadioButton)
        Me.gbAutorun.Controls.Add(Me.AutoRunRadioButton)
        Me.gbAutorun.Controls.Add(Me.NoAutoRunRadioButton)
        Me.gbAutorun.Location = New System.Drawing.Point(16, 58)
        Me.gbAutorun.Name = "gbAutorun"
        Me.gbAutorun.Size = New System.Drawing.Size(390, 40)
        Me.gbAutorun.TabIndex = 6
        Me.gbAutorun.TabStop = False
        Me.gbAutorun.Text = "Autorun"
        '
        'hideRadioButton
        '
        Me.hideRadioButton.AutoSize = True
        Me.hideRadioButton.Location = New System.Drawing.Point(207, 13)
        Me.hideRadioButton.Name = "hideRadioButton"
        Me.hideRadioButton.Size = New System.Drawing.Size(108, 17)
        Me.hideRadioButton.TabIndex = 2
        Me.hideRadioButton.Text = "Auto Run on hide"
        Me.hideRadioButton.UseVisualStyleBackColor = True
        '
        'AutoRunRadioButton
        '
        Me.AutoRunRadioButton.AutoSize = True
        Me.AutoRunRadioButton.Checked = True
        Me.AutoRunRadioButton.Location = New System.Drawing.Point(95, 13)
        Me.AutoRunRadioButton.Name = "AutoRunRadioButton"
        Me.AutoRunRadioButton.Size = New System.Drawing.Size(106, 17)
        Me.AutoRunRadioButton.TabIndex = 1
        Me.AutoRunRadioButton.TabStop = True
        Me.AutoRunRadioButton.Text = "Normal Auto Run"
        Me.AutoRunRadioButton.UseVisualStyleBackColor = True
        '
        'NoAutoRunRadioButton
        '
        Me.NoAutoRunRadioButton.AutoSize = True
        Me.NoAutoRunRadioButton.Location = New System.Drawing.Point(6, 13)
        Me.NoAutoRunRadioButton.Name = "NoAutoRunRadioButton"
        Me.NoAutoRunRadioButton.Size = New System.Drawing.Size(83, 17)
        Me.NoAutoRunRadioButton.TabIndex = 0
        Me.NoAutoRunRadioButton.Text = "No AutoRun"
        Me.NoAutoRunRadioButton.UseVisualStyleBackColor = True
        '
        'compGroupBox
        '
        Me.compGroupBox.Controls.Add(Me.lblcTimer)
        Me.compGroupBox.Controls.Add(Me.lblcSysTime)
        Me.compGroupBox.Controls.Add(Me.SysTimeLabel)
        Me.compGroupBox.Controls.Add(Me.lblTimer)
        Me.compGroupBox.Controls.Add(Me.lblSysTime)
        Me.compGroupBox.Location = New System.Drawing.Point(16, 0)
        Me.compGroupBox.Name = "compGroupBox"
        Me.compGroupBox.Size = New System.Drawing.Size(390, 52)
        Me.compGroupBox.TabIndex = 4
        Me.compGroupBox.TabStop = False
        Me.compGroupBox.Text = "Status"
        '
        'lblcTimer
        '
        Me.lblcTimer.AutoSize = True
        Me.lblcTimer.Location = New System.Drawing.Point(6, 17)
        Me.lblcTimer.Name = "lblcTimer"
        Me.lblcTimer.Size = New System.Drawing.Size(73, 13)
        Me.lblcTimer.TabIndex = 0
        Me.lblcTimer.Text = "Time elapsed:"
        '
        'lblcSysTime
        '
        Me.lblcSysTime.AutoSize = True
        Me.lblcSysTime.Location = New System.Drawing.Point(8, 30)
        Me.lblcSysTime.Name = "lblcSysTime"
        Me.lblcSysTime.Size = New System.Drawing.Size(71, 13)
        Me.lblcSysTime.TabIndex = 1
        Me.lblcSysTime.Text = "System Time:"
        '
        'SysTimeLabel
        '
        Me.SysTimeLabel.Location = New System.Drawing.Point(109, 80)
        Me.SysTimeLabel.Name = "SysTimeLabel"
        Me.SysTimeLabel.Size = New System.Drawing.Size(107, 13)
        Me.SysTimeLabel.TabIndex = 4
        '
        'lblTimer
        '
        Me.lblTimer.AutoSize = True
        Me.lblTimer.Location = New System.Drawing.Point(107, 17)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(0, 13)
        Me.lblTimer.TabIndex = 2
        '
        'lblSysTime
        '
        Me.lblSysTime.AutoSize = True
        Me.lblSysTime.Location = New System.Drawing.Point(108, 30)
        Me.lblSysTime.Name = "lblSysTime"
        Me.lblSysTime.Size = New System.Drawing.Size(0, 13)
        Me.lblSysTime.TabIndex = 3
        '
        'pnlIWApearance
        '
        Me.pnlIWApearance.Controls.Add(Me.OnlineShowToolStripMenuItemdow)
        Me.pnlIWApearance.Controls.Add(Me.TreeView1)
        Me.pnlIWApearance.Controls.Add(Me.GroupBox3)
        Me.pnlIWApearance.Controls.Add(Me.TransparentCheckBox)
        Me.pnlIWApearance.Controls.Add(Me.chkShowIcon)
        Me.pnlIWApearance.Controls.Add(Me.TopmostCheckBox)
        Me.pnlIWApearance.Controls.Add(Me.GroupBox1)
        Me.pnlIWApearance.Controls.Add(Me.LongtimeRadioButton)
        Me.pnlIWApearance.Controls.Add(Me.AllRadioButton)
        Me.pnlIWApearance.Controls.Add(Me.Label19)
        Me.pnlIWApearance.Controls.Add(Me.CidRadioButton)
        Me.pnlIWApearance.Controls.Add(Me.LongTimeNumericUpDown)
        Me.pnlIWApearance.Controls.Add(Me.DiallingRadioButton)
        Me.pnlIWApearance.Location = New System.Drawing.Point(219, 7)
        Me.pnlIWApearance.Name = "pnlIWApearance"
        Me.pnlIWApearance.Size = New System.Drawing.Size(406, 304)
        Me.pnlIWApearance.TabIndex = 4
        '
        'OnlineShowToolStripMenuItemdow
        '
        Me.OnlineShowToolStripMenuItemdow.BackColor = System.Drawing.Color.Transparent
        Me.OnlineShowToolStripMenuItemdow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.OnlineShowToolStripMenuItemdow.Checked = True
        Me.OnlineShowToolStripMenuItemdow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnlineShowToolStripMenuItemdow.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.OnlineShowToolStripMenuItemdow.FlatAppearance.BorderSize = 10
        Me.OnlineShowToolStripMenuItemdow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OnlineShowToolStripMenuItemdow.Location = New System.Drawing.Point(3, 3)
        Me.OnlineShowToolStripMenuItemdow.Name = "OnlineShowToolStripMenuItemdow"
        Me.OnlineShowToolStripMenuItemdow.Size = New System.Drawing.Size(175, 28)
        Me.OnlineShowToolStripMenuItemdow.TabIndex = 20
        Me.OnlineShowToolStripMenuItemdow.Text = "   &Enable IconWindows"
        Me.OnlineShowToolStripMenuItemdow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OnlineShowToolStripMenuItemdow.UseVisualStyleBackColor = False
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.ImageIndex = 1
        Me.TreeView1.ImageList = Me.ImageList2
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(232, 8)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(171, 240)
        Me.TreeView1.TabIndex = 19
        '
        'ImageList2
        '
        AddBlankImages(Me.ImageList2, 8)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Blue
        Me.ImageList2.Images.SetKeyName(0, "Explorer 001.ico")
        Me.ImageList2.Images.SetKeyName(1, "Shell32 009.ico")
        Me.ImageList2.Images.SetKeyName(2, "Scarddlg 004.ico")
        Me.ImageList2.Images.SetKeyName(3, "User_Con.png")
        Me.ImageList2.Images.SetKeyName(4, "User_Dis.png")
        Me.ImageList2.Images.SetKeyName(5, "disExplorer 001.ico")
        Me.ImageList2.Images.SetKeyName(6, "dicShell32 125.ico")
        Me.ImageList2.Images.SetKeyName(7, "disScarddlg 004.ico")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.HeightNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.WidthNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.CustomSizeRadioButton)
        Me.GroupBox3.Controls.Add(Me.DefaultSizeRadioButton)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 155)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(220, 93)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Size"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(154, 69)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 13)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "pt"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(87, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Heigth: 130"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(16, 33)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Width: 232"
        '
        'HeightNumericUpDown
        '
        Me.HeightNumericUpDown.Enabled = False
        Me.HeightNumericUpDown.Location = New System.Drawing.Point(90, 64)
        Me.HeightNumericUpDown.Maximum = New Decimal(New Integer() {400, 0, 0, 0})
        Me.HeightNumericUpDown.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.HeightNumericUpDown.Name = "HeightNumericUpDown"
        Me.HeightNumericUpDown.Size = New System.Drawing.Size(57, 21)
        Me.HeightNumericUpDown.TabIndex = 5
        Me.HeightNumericUpDown.Value = New Decimal(New Integer() {130, 0, 0, 0})
        '
        'WidthNumericUpDown
        '
        Me.WidthNumericUpDown.Enabled = False
        Me.WidthNumericUpDown.Location = New System.Drawing.Point(19, 64)
        Me.WidthNumericUpDown.Maximum = New Decimal(New Integer() {400, 0, 0, 0})
        Me.WidthNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.WidthNumericUpDown.Name = "WidthNumericUpDown"
        Me.WidthNumericUpDown.Size = New System.Drawing.Size(65, 21)
        Me.WidthNumericUpDown.TabIndex = 3
        Me.WidthNumericUpDown.Value = New Decimal(New Integer() {232, 0, 0, 0})
        '
        'CustomSizeRadioButton
        '
        Me.CustomSizeRadioButton.AutoSize = True
        Me.CustomSizeRadioButton.Location = New System.Drawing.Point(3, 47)
        Me.CustomSizeRadioButton.Name = "CustomSizeRadioButton"
        Me.CustomSizeRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.CustomSizeRadioButton.TabIndex = 1
        Me.CustomSizeRadioButton.Text = "Custom"
        Me.CustomSizeRadioButton.UseVisualStyleBackColor = True
        '
        'DefaultSizeRadioButton
        '
        Me.DefaultSizeRadioButton.AutoSize = True
        Me.DefaultSizeRadioButton.Checked = True
        Me.DefaultSizeRadioButton.Location = New System.Drawing.Point(5, 16)
        Me.DefaultSizeRadioButton.Name = "DefaultSizeRadioButton"
        Me.DefaultSizeRadioButton.Size = New System.Drawing.Size(82, 17)
        Me.DefaultSizeRadioButton.TabIndex = 0
        Me.DefaultSizeRadioButton.TabStop = True
        Me.DefaultSizeRadioButton.Text = "Default Size"
        Me.DefaultSizeRadioButton.UseVisualStyleBackColor = True
        '
        'TransparentCheckBox
        '
        Me.TransparentCheckBox.AutoSize = True
        Me.TransparentCheckBox.Location = New System.Drawing.Point(26, 138)
        Me.TransparentCheckBox.Name = "TransparentCheckBox"
        Me.TransparentCheckBox.Size = New System.Drawing.Size(140, 17)
        Me.TransparentCheckBox.TabIndex = 16
        Me.TransparentCheckBox.Text = "Complete Transparency"
        Me.TransparentCheckBox.UseVisualStyleBackColor = True
        '
        'chkShowIcon
        '
        Me.chkShowIcon.AutoSize = True
        Me.chkShowIcon.Checked = True
        Me.chkShowIcon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIcon.Location = New System.Drawing.Point(26, 30)
        Me.chkShowIcon.Name = "chkShowIcon"
        Me.chkShowIcon.Size = New System.Drawing.Size(117, 17)
        Me.chkShowIcon.TabIndex = 7
        Me.chkShowIcon.Text = "&Show Icon Window"
        Me.chkShowIcon.UseVisualStyleBackColor = True
        Me.chkShowIcon.Visible = False
        '
        'TopmostCheckBox
        '
        Me.TopmostCheckBox.AutoSize = True
        Me.TopmostCheckBox.Checked = True
        Me.TopmostCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TopmostCheckBox.Location = New System.Drawing.Point(26, 122)
        Me.TopmostCheckBox.Name = "TopmostCheckBox"
        Me.TopmostCheckBox.Size = New System.Drawing.Size(96, 17)
        Me.TopmostCheckBox.TabIndex = 13
        Me.TopmostCheckBox.Text = "Always on Top"
        Me.TopmostCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opacityTrackBar)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 248)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(397, 53)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "trancparency"
        '
        'opacityTrackBar
        '
        Me.opacityTrackBar.AutoSize = False
        Me.opacityTrackBar.Location = New System.Drawing.Point(7, 14)
        Me.opacityTrackBar.Maximum = 20
        Me.opacityTrackBar.Name = "opacityTrackBar"
        Me.opacityTrackBar.Size = New System.Drawing.Size(384, 38)
        Me.opacityTrackBar.TabIndex = 0
        Me.opacityTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.opacityTrackBar.Value = 10
        '
        'LongtimeRadioButton
        '
        Me.LongtimeRadioButton.AutoSize = True
        Me.LongtimeRadioButton.Location = New System.Drawing.Point(43, 98)
        Me.LongtimeRadioButton.Name = "LongtimeRadioButton"
        Me.LongtimeRadioButton.Size = New System.Drawing.Size(89, 17)
        Me.LongtimeRadioButton.TabIndex = 12
        Me.LongtimeRadioButton.TabStop = True
        Me.LongtimeRadioButton.Text = "Long time call"
        Me.LongtimeRadioButton.UseVisualStyleBackColor = True
        '
        'AllRadioButton
        '
        Me.AllRadioButton.AutoSize = True
        Me.AllRadioButton.Checked = True
        Me.AllRadioButton.Location = New System.Drawing.Point(43, 48)
        Me.AllRadioButton.Name = "AllRadioButton"
        Me.AllRadioButton.Size = New System.Drawing.Size(36, 17)
        Me.AllRadioButton.TabIndex = 8
        Me.AllRadioButton.TabStop = True
        Me.AllRadioButton.Text = "&All"
        Me.AllRadioButton.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(189, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "minutes"
        '
        'CidRadioButton
        '
        Me.CidRadioButton.AutoSize = True
        Me.CidRadioButton.Location = New System.Drawing.Point(43, 65)
        Me.CidRadioButton.Name = "CidRadioButton"
        Me.CidRadioButton.Size = New System.Drawing.Size(40, 17)
        Me.CidRadioButton.TabIndex = 9
        Me.CidRadioButton.TabStop = True
        Me.CidRadioButton.Text = "Cid"
        Me.CidRadioButton.UseVisualStyleBackColor = True
        '
        'LongTimeNumericUpDown
        '
        Me.LongTimeNumericUpDown.Location = New System.Drawing.Point(138, 98)
        Me.LongTimeNumericUpDown.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.LongTimeNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LongTimeNumericUpDown.Name = "LongTimeNumericUpDown"
        Me.LongTimeNumericUpDown.Size = New System.Drawing.Size(49, 21)
        Me.LongTimeNumericUpDown.TabIndex = 11
        Me.LongTimeNumericUpDown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'DiallingRadioButton
        '
        Me.DiallingRadioButton.AutoSize = True
        Me.DiallingRadioButton.Location = New System.Drawing.Point(43, 81)
        Me.DiallingRadioButton.Name = "DiallingRadioButton"
        Me.DiallingRadioButton.Size = New System.Drawing.Size(58, 17)
        Me.DiallingRadioButton.TabIndex = 10
        Me.DiallingRadioButton.TabStop = True
        Me.DiallingRadioButton.Text = "Dialling"
        Me.DiallingRadioButton.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(475, 320)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(554, 320)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlAlarms
        '
        Me.pnlAlarms.Controls.Add(Me.CheckBox1)
        Me.pnlAlarms.Controls.Add(Me.chkpoll)
        Me.pnlAlarms.Controls.Add(Me.GroupBox2)
        Me.pnlAlarms.Controls.Add(Me.ShowtooltipCheckBox)
        Me.pnlAlarms.Location = New System.Drawing.Point(219, 7)
        Me.pnlAlarms.Name = "pnlAlarms"
        Me.pnlAlarms.Size = New System.Drawing.Size(406, 304)
        Me.pnlAlarms.TabIndex = 6
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(25, 81)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(166, 17)
        Me.CheckBox1.TabIndex = 7
        Me.CheckBox1.Text = "Enable Alarming Failed polling"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'chkpoll
        '
        Me.chkpoll.AutoSize = True
        Me.chkpoll.Checked = True
        Me.chkpoll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkpoll.Location = New System.Drawing.Point(25, 66)
        Me.chkpoll.Name = "chkpoll"
        Me.chkpoll.Size = New System.Drawing.Size(168, 17)
        Me.chkpoll.TabIndex = 1
        Me.chkpoll.Text = "Enable Alarming New Records"
        Me.chkpoll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nudNotSaveAlarm)
        Me.GroupBox2.Controls.Add(Me.lblNotSave)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(381, 42)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Not Saving Alarm"
        '
        'nudNotSaveAlarm
        '
        Me.nudNotSaveAlarm.Location = New System.Drawing.Point(86, 16)
        Me.nudNotSaveAlarm.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.nudNotSaveAlarm.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudNotSaveAlarm.Name = "nudNotSaveAlarm"
        Me.nudNotSaveAlarm.Size = New System.Drawing.Size(58, 21)
        Me.nudNotSaveAlarm.TabIndex = 2
        '
        'lblNotSave
        '
        Me.lblNotSave.AutoSize = True
        Me.lblNotSave.Location = New System.Drawing.Point(8, 18)
        Me.lblNotSave.Name = "lblNotSave"
        Me.lblNotSave.Size = New System.Drawing.Size(72, 13)
        Me.lblNotSave.TabIndex = 1
        Me.lblNotSave.Text = "After(Hours):"
        '
        'ShowtooltipCheckBox
        '
        Me.ShowtooltipCheckBox.AutoSize = True
        Me.ShowtooltipCheckBox.Checked = True
        Me.ShowtooltipCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowtooltipCheckBox.Location = New System.Drawing.Point(25, 51)
        Me.ShowtooltipCheckBox.Name = "ShowtooltipCheckBox"
        Me.ShowtooltipCheckBox.Size = New System.Drawing.Size(109, 17)
        Me.ShowtooltipCheckBox.TabIndex = 0
        Me.ShowtooltipCheckBox.Text = "Show balloon tips"
        Me.ShowtooltipCheckBox.UseVisualStyleBackColor = True
        '
        'pnlLogFile
        '
        Me.pnlLogFile.Controls.Add(Me.Label6)
        Me.pnlLogFile.Controls.Add(Me.Label5)
        Me.pnlLogFile.Controls.Add(Me.Label4)
        Me.pnlLogFile.Controls.Add(Me.HighRadioButton)
        Me.pnlLogFile.Controls.Add(Me.MedumRadioButton)
        Me.pnlLogFile.Controls.Add(Me.NoneRadioButton)
        Me.pnlLogFile.Controls.Add(Me.PictureBox1)
        Me.pnlLogFile.Controls.Add(Me.tkbLog)
        Me.pnlLogFile.Location = New System.Drawing.Point(219, 7)
        Me.pnlLogFile.Name = "pnlLogFile"
        Me.pnlLogFile.Size = New System.Drawing.Size(406, 304)
        Me.pnlLogFile.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(192, 251)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Log All"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(192, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(197, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Log only SERIOUS exception and errors"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(192, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "No Log"
        '
        'HighRadioButton
        '
        Me.HighRadioButton.AutoSize = True
        Me.HighRadioButton.Location = New System.Drawing.Point(126, 249)
        Me.HighRadioButton.Name = "HighRadioButton"
        Me.HighRadioButton.Size = New System.Drawing.Size(46, 17)
        Me.HighRadioButton.TabIndex = 15
        Me.HighRadioButton.Text = "&High"
        Me.HighRadioButton.UseVisualStyleBackColor = True
        '
        'MedumRadioButton
        '
        Me.MedumRadioButton.AutoSize = True
        Me.MedumRadioButton.Location = New System.Drawing.Point(119, 140)
        Me.MedumRadioButton.Name = "MedumRadioButton"
        Me.MedumRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.MedumRadioButton.TabIndex = 14
        Me.MedumRadioButton.Text = "&Medium"
        Me.MedumRadioButton.UseVisualStyleBackColor = True
        '
        'NoneRadioButton
        '
        Me.NoneRadioButton.AutoSize = True
        Me.NoneRadioButton.Checked = True
        Me.NoneRadioButton.Location = New System.Drawing.Point(119, 24)
        Me.NoneRadioButton.Name = "NoneRadioButton"
        Me.NoneRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.NoneRadioButton.TabIndex = 13
        Me.NoneRadioButton.TabStop = True
        Me.NoneRadioButton.Text = "&None"
        Me.NoneRadioButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(36, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(26, 244)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'tkbLog
        '
        Me.tkbLog.Location = New System.Drawing.Point(72, 22)
        Me.tkbLog.Maximum = 2
        Me.tkbLog.Name = "tkbLog"
        Me.tkbLog.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tkbLog.Size = New System.Drawing.Size(45, 250)
        Me.tkbLog.TabIndex = 0
        Me.tkbLog.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'pnlConnectionStatus
        '
        Me.pnlConnectionStatus.Controls.Add(Me.Label10)
        Me.pnlConnectionStatus.Controls.Add(Me.Label9)
        Me.pnlConnectionStatus.Controls.Add(Me.Label8)
        Me.pnlConnectionStatus.Controls.Add(Me.lbll1)
        Me.pnlConnectionStatus.Controls.Add(Me.PictureBox2)
        Me.pnlConnectionStatus.Controls.Add(Me.lblTC)
        Me.pnlConnectionStatus.Controls.Add(Me.lblReceived)
        Me.pnlConnectionStatus.Controls.Add(Me.btnSqlServer)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcReceived)
        Me.pnlConnectionStatus.Controls.Add(Me.btnTC)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcSent)
        Me.pnlConnectionStatus.Controls.Add(Me.lblSqlServerStatus)
        Me.pnlConnectionStatus.Controls.Add(Me.lblSent)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcTC)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcBytes)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcSql)
        Me.pnlConnectionStatus.Controls.Add(Me.lblDuration)
        Me.pnlConnectionStatus.Controls.Add(Me.lblcDuration)
        Me.pnlConnectionStatus.Location = New System.Drawing.Point(219, 7)
        Me.pnlConnectionStatus.Name = "pnlConnectionStatus"
        Me.pnlConnectionStatus.Size = New System.Drawing.Size(406, 304)
        Me.pnlConnectionStatus.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(6, 93)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(397, 3)
        Me.Label10.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label9.Location = New System.Drawing.Point(189, 215)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(3, 20)
        Me.Label9.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label8.Location = New System.Drawing.Point(149, 189)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 3)
        Me.Label8.TabIndex = 18
        '
        'lbll1
        '
        Me.lbll1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lbll1.Location = New System.Drawing.Point(223, 189)
        Me.lbll1.Name = "lbll1"
        Me.lbll1.Size = New System.Drawing.Size(20, 3)
        Me.lbll1.TabIndex = 11
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(174, 169)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(39, 38)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'lblTC
        '
        Me.lblTC.AutoSize = True
        Me.lblTC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTC.ForeColor = System.Drawing.Color.Red
        Me.lblTC.Location = New System.Drawing.Point(123, 58)
        Me.lblTC.Name = "lblTC"
        Me.lblTC.Size = New System.Drawing.Size(89, 13)
        Me.lblTC.TabIndex = 1
        Me.lblTC.Text = "Not Connected"
        '
        'lblReceived
        '
        Me.lblReceived.AutoSize = True
        Me.lblReceived.Location = New System.Drawing.Point(255, 222)
        Me.lblReceived.Name = "lblReceived"
        Me.lblReceived.Size = New System.Drawing.Size(13, 13)
        Me.lblReceived.TabIndex = 17
        Me.lblReceived.Text = "0"
        '
        'btnSqlServer
        '
        Me.btnSqlServer.Location = New System.Drawing.Point(227, 21)
        Me.btnSqlServer.Name = "btnSqlServer"
        Me.btnSqlServer.Size = New System.Drawing.Size(70, 27)
        Me.btnSqlServer.TabIndex = 2
        Me.btnSqlServer.Text = "Connect"
        Me.btnSqlServer.UseVisualStyleBackColor = True
        '
        'lblcReceived
        '
        Me.lblcReceived.AutoSize = True
        Me.lblcReceived.Location = New System.Drawing.Point(249, 179)
        Me.lblcReceived.Name = "lblcReceived"
        Me.lblcReceived.Size = New System.Drawing.Size(51, 13)
        Me.lblcReceived.TabIndex = 12
        Me.lblcReceived.Text = "Received"
        '
        'btnTC
        '
        Me.btnTC.Location = New System.Drawing.Point(227, 54)
        Me.btnTC.Name = "btnTC"
        Me.btnTC.Size = New System.Drawing.Size(70, 27)
        Me.btnTC.TabIndex = 2
        Me.btnTC.Text = "Connect"
        Me.btnTC.UseVisualStyleBackColor = True
        '
        'lblcSent
        '
        Me.lblcSent.AutoSize = True
        Me.lblcSent.Location = New System.Drawing.Point(114, 179)
        Me.lblcSent.Name = "lblcSent"
        Me.lblcSent.Size = New System.Drawing.Size(29, 13)
        Me.lblcSent.TabIndex = 9
        Me.lblcSent.Text = "Sent"
        '
        'lblSqlServerStatus
        '
        Me.lblSqlServerStatus.AutoSize = True
        Me.lblSqlServerStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSqlServerStatus.ForeColor = System.Drawing.Color.Red
        Me.lblSqlServerStatus.Location = New System.Drawing.Point(123, 28)
        Me.lblSqlServerStatus.Name = "lblSqlServerStatus"
        Me.lblSqlServerStatus.Size = New System.Drawing.Size(89, 13)
        Me.lblSqlServerStatus.TabIndex = 1
        Me.lblSqlServerStatus.Text = "Not Connected"
        '
        'lblSent
        '
        Me.lblSent.AutoSize = True
        Me.lblSent.Location = New System.Drawing.Point(130, 222)
        Me.lblSent.Name = "lblSent"
        Me.lblSent.Size = New System.Drawing.Size(13, 13)
        Me.lblSent.TabIndex = 15
        Me.lblSent.Text = "0"
        '
        'lblcTC
        '
        Me.lblcTC.AutoSize = True
        Me.lblcTC.Location = New System.Drawing.Point(22, 58)
        Me.lblcTC.Name = "lblcTC"
        Me.lblcTC.Size = New System.Drawing.Size(88, 13)
        Me.lblcTC.TabIndex = 15
        Me.lblcTC.Text = "ObneTor:"
        '
        'lblcBytes
        '
        Me.lblcBytes.AutoSize = True
        Me.lblcBytes.Location = New System.Drawing.Point(89, 222)
        Me.lblcBytes.Name = "lblcBytes"
        Me.lblcBytes.Size = New System.Drawing.Size(38, 13)
        Me.lblcBytes.TabIndex = 14
        Me.lblcBytes.Text = "Bytes:"
        '
        'lblcSql
        '
        Me.lblcSql.AutoSize = True
        Me.lblcSql.Location = New System.Drawing.Point(22, 28)
        Me.lblcSql.Name = "lblcSql"
        Me.lblcSql.Size = New System.Drawing.Size(60, 13)
        Me.lblcSql.TabIndex = 15
        Me.lblcSql.Text = "Sql Server:"
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(125, 104)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(51, 13)
        Me.lblDuration.TabIndex = 8
        Me.lblDuration.Text = "00:00:00"
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Location = New System.Drawing.Point(22, 104)
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblcDuration.TabIndex = 7
        Me.lblcDuration.Text = "Duration:"
        '
        'pnlOnlineLogs
        '
        Me.pnlOnlineLogs.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlOnlineLogs.Location = New System.Drawing.Point(219, 7)
        Me.pnlOnlineLogs.Name = "pnlOnlineLogs"
        Me.pnlOnlineLogs.Size = New System.Drawing.Size(406, 304)
        Me.pnlOnlineLogs.TabIndex = 9
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lvsMsg, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(406, 304)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnclear)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.chkPause)
        Me.Panel1.Controls.Add(Me.btnSend)
        Me.Panel1.Controls.Add(Me.cmbCommand)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 274)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 27)
        Me.Panel1.TabIndex = 0
        '
        'btnclear
        '
        Me.btnclear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnclear.Location = New System.Drawing.Point(314, 0)
        Me.btnclear.Name = "btnclear"
        Me.btnclear.Size = New System.Drawing.Size(27, 24)
        Me.btnclear.TabIndex = 1
        Me.btnclear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnclear.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(342, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(27, 24)
        Me.btnSave.TabIndex = 1
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkPause
        '
        Me.chkPause.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPause.Location = New System.Drawing.Point(370, 0)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(27, 24)
        Me.chkPause.TabIndex = 3
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSend.Location = New System.Drawing.Point(235, 0)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(62, 24)
        Me.btnSend.TabIndex = 1
        Me.btnSend.Text = "Send"
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'cmbCommand
        '
        Me.cmbCommand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbCommand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCommand.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbCommand.FormattingEnabled = True
        Me.cmbCommand.Items.AddRange(New Object() {"SERVERS STATUS?", "CLIENTS LIST?", "svr:RECONNECT!", "svr:RESET!", "svr:CARDS LIST?", "svr:CARDInfo(n)?", "svr:ONLINEINFO(c,ch)?", "svr:SEND(ip,Msg)", "svr:ABOUT?", "svr:TIME?", "TIME?", "ERRORS?", "LOGOUT!", "ABOUT?", "?"})
        Me.cmbCommand.Location = New System.Drawing.Point(0, 0)
        Me.cmbCommand.Name = "cmbCommand"
        Me.cmbCommand.Size = New System.Drawing.Size(229, 21)
        Me.cmbCommand.TabIndex = 0
        '
        'lvsMsg
        '
        Me.lvsMsg.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvsMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvsMsg.FullRowSelect = True
        Me.lvsMsg.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvsMsg.HideSelection = False
        Me.lvsMsg.Location = New System.Drawing.Point(1, 1)
        Me.lvsMsg.Margin = New System.Windows.Forms.Padding(1)
        Me.lvsMsg.MultiSelect = False
        Me.lvsMsg.Name = "lvsMsg"
        Me.lvsMsg.ShowItemToolTips = True
        Me.lvsMsg.Size = New System.Drawing.Size(404, 269)
        Me.lvsMsg.TabIndex = 0
        Me.lvsMsg.UseCompatibleStateImageBehavior = False
        Me.lvsMsg.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Message"
        Me.ColumnHeader1.Width = 700
        '
        'pnlArchiveServer
        '
        Me.pnlArchiveServer.Controls.Add(Me.gbArchiveServerStatus)
        Me.pnlArchiveServer.Controls.Add(Me.lblcClient)
        Me.pnlArchiveServer.Controls.Add(Me.lvClients)
        Me.pnlArchiveServer.Location = New System.Drawing.Point(219, 7)
        Me.pnlArchiveServer.Name = "pnlArchiveServer"
        Me.pnlArchiveServer.Size = New System.Drawing.Size(406, 304)
        Me.pnlArchiveServer.TabIndex = 10
        '
        'gbArchiveServerStatus
        '
        Me.gbArchiveServerStatus.Controls.Add(Me.lblUpdate)
        Me.gbArchiveServerStatus.Controls.Add(Me.lblTCAbout)
        Me.gbArchiveServerStatus.Controls.Add(Me.lblTCStartTime)
        Me.gbArchiveServerStatus.Controls.Add(Me.btnRefreshPId)
        Me.gbArchiveServerStatus.Location = New System.Drawing.Point(9, 150)
        Me.gbArchiveServerStatus.Name = "gbArchiveServerStatus"
        Me.gbArchiveServerStatus.Size = New System.Drawing.Size(391, 147)
        Me.gbArchiveServerStatus.TabIndex = 7
        Me.gbArchiveServerStatus.TabStop = False
        Me.gbArchiveServerStatus.Text = "ArchiveServer Status"
        '
        'lblUpdate
        '
        Me.lblUpdate.AutoSize = True
        Me.lblUpdate.Location = New System.Drawing.Point(12, 121)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(137, 13)
        Me.lblUpdate.TabIndex = 0
        Me.lblUpdate.Tag = "0"
        Me.lblUpdate.Text = "Updated  : 99% of CallInfo"
        '
        'lblTCAbout
        '
        Me.lblTCAbout.AutoSize = True
        Me.lblTCAbout.Location = New System.Drawing.Point(12, 74)
        Me.lblTCAbout.Name = "lblTCAbout"
        Me.lblTCAbout.Size = New System.Drawing.Size(60, 13)
        Me.lblTCAbout.TabIndex = 0
        Me.lblTCAbout.Text = "No.Answer"
        '
        'lblTCStartTime
        '
        Me.lblTCStartTime.AutoSize = True
        Me.lblTCStartTime.Location = New System.Drawing.Point(12, 27)
        Me.lblTCStartTime.Name = "lblTCStartTime"
        Me.lblTCStartTime.Size = New System.Drawing.Size(33, 13)
        Me.lblTCStartTime.TabIndex = 0
        Me.lblTCStartTime.Text = "0:0:0"
        '
        'btnRefreshPId
        '
        Me.btnRefreshPId.Location = New System.Drawing.Point(237, 116)
        Me.btnRefreshPId.Name = "btnRefreshPId"
        Me.btnRefreshPId.Size = New System.Drawing.Size(148, 23)
        Me.btnRefreshPId.TabIndex = 3
        Me.btnRefreshPId.Text = "Refresh PhoneBookId"
        Me.btnRefreshPId.UseVisualStyleBackColor = True
        '
        'lblcClient
        '
        Me.lblcClient.AutoSize = True
        Me.lblcClient.Location = New System.Drawing.Point(6, 8)
        Me.lblcClient.Name = "lblcClient"
        Me.lblcClient.Size = New System.Drawing.Size(121, 13)
        Me.lblcClient.TabIndex = 6
        Me.lblcClient.Text = "ObneTor clients:"
        '
        'lvClients
        '
        Me.lvClients.HideSelection = False
        Me.lvClients.LargeImageList = Me.ImageList1
        Me.lvClients.Location = New System.Drawing.Point(9, 28)
        Me.lvClients.Margin = New System.Windows.Forms.Padding(10)
        Me.lvClients.Name = "lvClients"
        Me.lvClients.Size = New System.Drawing.Size(391, 116)
        Me.lvClients.TabIndex = 5
        Me.lvClients.UseCompatibleStateImageBehavior = False
        '
        'pnlRecordServer
        '
        Me.pnlRecordServer.Controls.Add(Me.Label11)
        Me.pnlRecordServer.Controls.Add(Me.tvCards)
        Me.pnlRecordServer.Controls.Add(Me.Label15)
        Me.pnlRecordServer.Controls.Add(Me.btnSched)
        Me.pnlRecordServer.Controls.Add(Me.btnReset)
        Me.pnlRecordServer.Location = New System.Drawing.Point(219, 7)
        Me.pnlRecordServer.Name = "pnlRecordServer"
        Me.pnlRecordServer.Size = New System.Drawing.Size(406, 304)
        Me.pnlRecordServer.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(158, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "select server to get infomation:"
        '
        'tvCards
        '
        Me.tvCards.FullRowSelect = True
        Me.tvCards.ImageIndex = 1
        Me.tvCards.ImageList = Me.ImageList2
        Me.tvCards.LabelEdit = True
        Me.tvCards.Location = New System.Drawing.Point(5, 14)
        Me.tvCards.Name = "tvCards"
        TreeNode13.Name = "Node5"
        TreeNode13.Text = "Node5"
        TreeNode14.Name = "Node7"
        TreeNode14.Text = "Node7"
        TreeNode15.Name = "Node8"
        TreeNode15.Text = "Node8"
        TreeNode16.Name = "Node9"
        TreeNode16.Text = "Node9"
        TreeNode17.Name = "Node10"
        TreeNode17.Text = "Node10"
        TreeNode18.Name = "Node11"
        TreeNode18.Text = "Node11"
        TreeNode19.Name = "Node12"
        TreeNode19.Text = "Node12"
        TreeNode20.Name = "Node1"
        TreeNode20.Text = "Node1"
        TreeNode21.Name = "Node4"
        TreeNode21.Text = "Node4"
        TreeNode22.Name = "Node2"
        TreeNode22.Text = "Node2"
        TreeNode23.Name = "Node14"
        TreeNode23.Text = "Node14"
        TreeNode24.Name = "Node15"
        TreeNode24.Text = "Node15"
        TreeNode25.Name = "Node16"
        TreeNode25.Text = "Node16"
        TreeNode26.Name = "Node17"
        TreeNode26.Text = "Node17"
        TreeNode27.Name = "Node18"
        TreeNode27.Text = "Node18"
        TreeNode28.Name = "Node19"
        TreeNode28.Text = "Node19"
        TreeNode29.Name = "Node20"
        TreeNode29.Text = "Node20"
        TreeNode30.Name = "Node21"
        TreeNode30.Text = "Node21"
        TreeNode31.Name = "Node22"
        TreeNode31.Text = "Node22"
        TreeNode32.Name = "Node23"
        TreeNode32.Text = "Node23"
        TreeNode33.Name = "Node24"
        TreeNode33.Text = "Node24"
        TreeNode34.Name = "Node13"
        TreeNode34.Text = "Node13"
        TreeNode35.Name = "Node25"
        TreeNode35.Text = "Node25"
        TreeNode36.Name = "Node26"
        TreeNode36.Text = "Node26"
        TreeNode37.Name = "Node27"
        TreeNode37.Text = "Node27"
        TreeNode38.Name = "Node3"
        TreeNode38.Text = "Node3"
        Me.tvCards.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode22, TreeNode38})
        Me.tvCards.SelectedImageIndex = 0
        Me.tvCards.Size = New System.Drawing.Size(200, 286)
        Me.tvCards.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Location = New System.Drawing.Point(163, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(230, 3)
        Me.Label15.TabIndex = 12
        '
        'btnSched
        '
        Me.btnSched.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSched.Location = New System.Drawing.Point(321, 14)
        Me.btnSched.Name = "btnSched"
        Me.btnSched.Size = New System.Drawing.Size(79, 21)
        Me.btnSched.TabIndex = 18
        Me.btnSched.Text = "&Schedul List"
        Me.btnSched.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSched.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSched.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.Location = New System.Drawing.Point(321, 273)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(76, 21)
        Me.btnReset.TabIndex = 13
        Me.btnReset.Text = "&Reset!"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'pnlCreateUser
        '
        Me.pnlCreateUser.Location = New System.Drawing.Point(219, 7)
        Me.pnlCreateUser.Name = "pnlCreateUser"
        Me.pnlCreateUser.Size = New System.Drawing.Size(406, 304)
        Me.pnlCreateUser.TabIndex = 12
        '
        'frmEnterpriseSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 349)
        Me.Controls.Add(Me.pnlRecordServer)
        Me.Controls.Add(Me.pnlGeneral)
        Me.Controls.Add(Me.pnlCreateUser)
        Me.Controls.Add(Me.pnlIWApearance)
        Me.Controls.Add(Me.pnlArchiveServer)
        Me.Controls.Add(Me.pnlOnlineLogs)
        Me.Controls.Add(Me.pnlConnectionStatus)
        Me.Controls.Add(Me.pnlLogFile)
        Me.Controls.Add(Me.pnlAlarms)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rbEnglish)
        Me.Controls.Add(Me.rbFarsi)
        Me.Controls.Add(Me.tv)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnterpriseSetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.pnlGeneral.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTA.ResumeLayout(False)
        Me.gbTA.PerformLayout()
        Me.gbAutorun.ResumeLayout(False)
        Me.gbAutorun.PerformLayout()
        Me.compGroupBox.ResumeLayout(False)
        Me.compGroupBox.PerformLayout()
        Me.pnlIWApearance.ResumeLayout(False)
        Me.pnlIWApearance.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongTimeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAlarms.ResumeLayout(False)
        Me.pnlAlarms.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLogFile.ResumeLayout(False)
        Me.pnlLogFile.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConnectionStatus.ResumeLayout(False)
        Me.pnlConnectionStatus.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOnlineLogs.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlArchiveServer.ResumeLayout(False)
        Me.pnlArchiveServer.PerformLayout()
        Me.gbArchiveServerStatus.ResumeLayout(False)
        Me.gbArchiveServerStatus.PerformLayout()
        Me.pnlRecordServer.ResumeLayout(False)
        Me.pnlRecordServer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tv As System.Windows.Forms.TreeView
    Friend WithEvents rbFarsi As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnglish As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlGeneral As System.Windows.Forms.Panel
    Friend WithEvents pnlIWApearance As System.Windows.Forms.Panel
    Friend WithEvents compGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblcTimer As System.Windows.Forms.Label
    Friend WithEvents lblcSysTime As System.Windows.Forms.Label
    Friend WithEvents SysTimeLabel As System.Windows.Forms.Label
    Friend WithEvents lblTimer As System.Windows.Forms.Label
    Friend WithEvents lblSysTime As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ccShift As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbTA As System.Windows.Forms.GroupBox
    Friend WithEvents chkTAArchiveServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkTARecordServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkTAClient As System.Windows.Forms.CheckBox
    Friend WithEvents gbAutorun As System.Windows.Forms.GroupBox
    Friend WithEvents hideRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AutoRunRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NoAutoRunRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlAlarms As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents nudNotSaveAlarm As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNotSave As System.Windows.Forms.Label
    Friend WithEvents chkpoll As System.Windows.Forms.CheckBox
    Friend WithEvents ShowtooltipCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents pnlLogFile As System.Windows.Forms.Panel
    Friend WithEvents tkbLog As System.Windows.Forms.TrackBar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HighRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MedumRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NoneRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents pnlConnectionStatus As System.Windows.Forms.Panel
    Friend WithEvents lbll1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTC As System.Windows.Forms.Label
    Friend WithEvents lblReceived As System.Windows.Forms.Label
    Friend WithEvents btnSqlServer As System.Windows.Forms.Button
    Friend WithEvents lblcReceived As System.Windows.Forms.Label
    Friend WithEvents btnTC As System.Windows.Forms.Button
    Friend WithEvents lblcSent As System.Windows.Forms.Label
    Friend WithEvents lblSqlServerStatus As System.Windows.Forms.Label
    Friend WithEvents lblSent As System.Windows.Forms.Label
    Friend WithEvents lblcTC As System.Windows.Forms.Label
    Friend WithEvents lblcBytes As System.Windows.Forms.Label
    Friend WithEvents lblcSql As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblcDuration As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlOnlineLogs As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnclear As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents cmbCommand As System.Windows.Forms.ComboBox
    Friend WithEvents lvsMsg As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlArchiveServer As System.Windows.Forms.Panel
    Friend WithEvents btnRefreshPId As System.Windows.Forms.Button
    Friend WithEvents gbArchiveServerStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents lblTCAbout As System.Windows.Forms.Label
    Friend WithEvents lblTCStartTime As System.Windows.Forms.Label
    Friend WithEvents lblcClient As System.Windows.Forms.Label
    Friend WithEvents lvClients As System.Windows.Forms.ListView
    Friend WithEvents pnlRecordServer As System.Windows.Forms.Panel
    Friend WithEvents tvCards As System.Windows.Forms.TreeView
    Friend WithEvents btnSched As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents pnlCreateUser As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents HeightNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents WidthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CustomSizeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultSizeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TransparentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIcon As System.Windows.Forms.CheckBox
    Friend WithEvents TopmostCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents opacityTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents LongtimeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CidRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LongTimeNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DiallingRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents OnlineShowToolStripMenuItemdow As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
