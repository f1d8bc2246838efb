Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.bw = New System.ComponentModel.BackgroundWorker
        Me.pnlRecorders = New System.Windows.Forms.Panel
        Me.UcOnlinePlayer1 = New NorvivexOnlinePlayer.ucOnlinePlayer
        Me.UcObneTorClient1 = New ObneTorClient.ucObneTorClient
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.ImgRecorders = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.statuspic = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblDownloadMsg = New System.Windows.Forms.ToolStripStatusLabel
        Me.pbDownload = New System.Windows.Forms.ToolStripProgressBar
        Me.btnArchiveServerStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnStartAchiveServer = New System.Windows.Forms.ToolStripMenuItem
        Me.btnStopArchiveServer = New System.Windows.Forms.ToolStripMenuItem
        Me.btnRestartArchiveServer = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOfflineProcessStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnStartOfflineprocess = New System.Windows.Forms.ToolStripMenuItem
        Me.btnStopOfflineprocess = New System.Windows.Forms.ToolStripMenuItem
        Me.btnRestartOfflineprocess = New System.Windows.Forms.ToolStripMenuItem
        Me.btnCentralizerStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnStartCentralizer = New System.Windows.Forms.ToolStripMenuItem
        Me.btnStopCentralizer = New System.Windows.Forms.ToolStripMenuItem
        Me.btnRestartCentralizer = New System.Windows.Forms.ToolStripMenuItem
        Me.pbService = New System.Windows.Forms.ToolStripProgressBar
        Me.btnChannelShowing = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnShowActiveChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.btnShowAllChannels = New System.Windows.Forms.ToolStripMenuItem
        Me.btnShowLogs = New System.Windows.Forms.ToolStripStatusLabel
        Me.bwServiceStatus = New System.ComponentModel.BackgroundWorker
        Me.ServiceController1 = New ServiceProcess.ServiceController
        Me.ServiceControllerChange = New ServiceProcess.ServiceController
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimercheckInActive = New System.Windows.Forms.Timer(Me.components)
        Me.pnlLogs = New System.Windows.Forms.Panel
        Me.lvlLogs = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.bwSericeController = New System.ComponentModel.BackgroundWorker
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbStatus = New System.Windows.Forms.TabPage
        Me.pnlChannelstatus = New System.Windows.Forms.Panel
        Me.picOnlinePlay = New System.Windows.Forms.PictureBox
        Me.btnchOnlineinfo = New System.Windows.Forms.Button
        Me.btnShowDC = New System.Windows.Forms.Button
        Me.btnShowSignal = New System.Windows.Forms.Button
        Me.pnlRecorderStatus = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.picIsActive = New System.Windows.Forms.PictureBox
        Me.pnlCardStatus = New System.Windows.Forms.Panel
        Me.btnCardInfo = New System.Windows.Forms.Button
        Me.btnViewHDLC = New System.Windows.Forms.Button
        Me.tbSetting = New System.Windows.Forms.TabPage
        Me.pnlChannelSetting = New System.Windows.Forms.Panel
        Me.txtchchannelname = New System.Windows.Forms.TextBox
        Me.txtchcomment = New System.Windows.Forms.TextBox
        Me.txtchphonenum = New System.Windows.Forms.TextBox
        Me.cmbchsavetype = New System.Windows.Forms.ComboBox
        Me.cmbchfiletype = New System.Windows.Forms.ComboBox
        Me.chkchCheckDisConnected = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnAddToCartable = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkchFaxDecoding = New System.Windows.Forms.CheckBox
        Me.btnCommentSave = New System.Windows.Forms.Button
        Me.chkchMdcDetection = New System.Windows.Forms.CheckBox
        Me.chkchDeletestars = New System.Windows.Forms.CheckBox
        Me.chkchSlienceDetection = New System.Windows.Forms.CheckBox
        Me.chkchFaxDetection = New System.Windows.Forms.CheckBox
        Me.pnlCardSetting = New System.Windows.Forms.Panel
        Me.cmbSaveMode = New System.Windows.Forms.ComboBox
        Me.cmbFileType = New System.Windows.Forms.ComboBox
        Me.chkFaxDetect = New System.Windows.Forms.CheckBox
        Me.chkMDC = New System.Windows.Forms.CheckBox
        Me.chkFaxDecode = New System.Windows.Forms.CheckBox
        Me.chkSlienceDetection = New System.Windows.Forms.CheckBox
        Me.lblFileType = New System.Windows.Forms.Label
        Me.chkDeleteStar = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.pnlRecorderSetting = New System.Windows.Forms.Panel
        Me.btnRecSave = New System.Windows.Forms.Button
        Me.btnRecSetting = New System.Windows.Forms.Button
        Me.lblcPassword = New System.Windows.Forms.Label
        Me.txtrecname = New System.Windows.Forms.TextBox
        Me.txtNORDAREXPath = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblcUserName = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbCommand = New System.Windows.Forms.TabPage
        Me.pnlChannelCommand = New System.Windows.Forms.Panel
        Me.picStartSave = New System.Windows.Forms.PictureBox
        Me.btnVoxSetting = New System.Windows.Forms.Button
        Me.btnchStartsave = New System.Windows.Forms.Button
        Me.btnchStopSave = New System.Windows.Forms.Button
        Me.pnlRecorderCommand = New System.Windows.Forms.Panel
        Me.picIsActive2 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbIsActive = New System.Windows.Forms.ComboBox
        Me.pnlCardCommand = New System.Windows.Forms.Panel
        Me.chkCardAdd = New System.Windows.Forms.CheckBox
        Me.BindingRecordServers = New System.Windows.Forms.BindingSource(Me.components)
        Me.NorvivexCoDataSet = New NorvivexCoDataSet
        Me.OfflineRecordServersTableAdapter = New ZalroLix.NorvivexCoDataSetTableAdapters.OfflineRecordServersTableAdapter
        Me.BindingCard = New System.Windows.Forms.BindingSource(Me.components)
        Me.OfflineCardTableAdapter = New ZalroLix.NorvivexCoDataSetTableAdapters.OfflineCardTableAdapter
        Me.BindingChannel = New System.Windows.Forms.BindingSource(Me.components)
        Me.OfflineChannelTableAdapter = New ZalroLix.NorvivexCoDataSetTableAdapters.OfflineChannelTableAdapter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblObjName = New System.Windows.Forms.Label
        Me.pnlRecorders.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.pnlLogs.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbStatus.SuspendLayout()
        Me.pnlChannelstatus.SuspendLayout()
        CType(Me.picOnlinePlay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecorderStatus.SuspendLayout()
        CType(Me.picIsActive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCardStatus.SuspendLayout()
        Me.tbSetting.SuspendLayout()
        Me.pnlChannelSetting.SuspendLayout()
        Me.pnlCardSetting.SuspendLayout()
        Me.pnlRecorderSetting.SuspendLayout()
        Me.tbCommand.SuspendLayout()
        Me.pnlChannelCommand.SuspendLayout()
        CType(Me.picStartSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecorderCommand.SuspendLayout()
        CType(Me.picIsActive2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCardCommand.SuspendLayout()
        CType(Me.BindingRecordServers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NorvivexCoDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRecorders
        '
        Me.pnlRecorders.AutoScroll = True
        Me.pnlRecorders.AutoScrollMinSize = New System.Drawing.Size(608, 34)
        Me.pnlRecorders.BackColor = System.Drawing.Color.Transparent
        Me.pnlRecorders.Controls.Add(Me.UcOnlinePlayer1)
        Me.pnlRecorders.Controls.Add(Me.UcObneTorClient1)
        Me.pnlRecorders.Controls.Add(Me.PictureBox1)
        Me.pnlRecorders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecorders.Location = New System.Drawing.Point(0, 0)
        Me.pnlRecorders.Name = "pnlRecorders"
        Me.pnlRecorders.Size = New System.Drawing.Size(394, 329)
        Me.pnlRecorders.TabIndex = 0
        '
        'UcOnlinePlayer1
        '
        Me.UcOnlinePlayer1.BackColor = System.Drawing.Color.Transparent
        Me.UcOnlinePlayer1.BackgroundImage = CType(resources.GetObject("UcOnlinePlayer1.BackgroundImage"), System.Drawing.Image)
        Me.UcOnlinePlayer1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UcOnlinePlayer1.Location = New System.Drawing.Point(26, 3)
        Me.UcOnlinePlayer1.Name = "UcOnlinePlayer1"
        Me.UcOnlinePlayer1.Size = New System.Drawing.Size(19, 16)
        Me.UcOnlinePlayer1.TabIndex = 1
        Me.UcOnlinePlayer1.Visible = False
        '
        'UcObneTorClient1
        '
        Me.UcObneTorClient1.BackColor = System.Drawing.Color.Transparent
        Me.UcObneTorClient1.BackgroundImage = CType(resources.GetObject("UcObneTorClient1.BackgroundImage"), System.Drawing.Image)
        Me.UcObneTorClient1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcObneTorClient1.IsConnected = False
        Me.UcObneTorClient1.Location = New System.Drawing.Point(0, 0)
        Me.UcObneTorClient1.Name = "UcObneTorClient1"
        Me.UcObneTorClient1.Retry = True
        Me.UcObneTorClient1.ServerName = "LocalHost"
        Me.UcObneTorClient1.Size = New System.Drawing.Size(20, 19)
        Me.UcObneTorClient1.TabIndex = 1
        Me.UcObneTorClient1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(537, 264)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(44, 15)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 329)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(652, 3)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'ImgRecorders
        '
        Me.ImgRecorders.ImageStream = CType(resources.GetObject("ImgRecorders.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgRecorders.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.ImgRecorders.Images.SetKeyName(0, "servers.bmp")
        Me.ImgRecorders.Images.SetKeyName(1, "ConnectedServer.bmp")
        Me.ImgRecorders.Images.SetKeyName(2, "StoppedServer.bmp")
        Me.ImgRecorders.Images.SetKeyName(3, "Card-Online.bmp")
        Me.ImgRecorders.Images.SetKeyName(4, "Channel-Online.bmp")
        Me.ImgRecorders.Images.SetKeyName(5, "buttonXSave.Image.png")
        Me.ImgRecorders.Images.SetKeyName(6, "buttonXDelete.Image.png")
        Me.ImgRecorders.Images.SetKeyName(7, "Card-Offline.bmp")
        Me.ImgRecorders.Images.SetKeyName(8, "Channel-16.bmp")
        Me.ImgRecorders.Images.SetKeyName(9, "Channel-16-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(10, "Channel-OffHookBig-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(11, "Channel-OffHookBig.bmp")
        Me.ImgRecorders.Images.SetKeyName(12, "Channel-OnHookBig-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(13, "Channel-OnHookBig.bmp")
        Me.ImgRecorders.Images.SetKeyName(14, "Channel-RingBig-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(15, "Channel-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(16, "Channel-Zero-Recording.bmp")
        Me.ImgRecorders.Images.SetKeyName(17, "Channel-Zero.bmp")
        Me.ImgRecorders.Images.SetKeyName(18, "Card-Q.bmp")
        Me.ImgRecorders.Images.SetKeyName(19, "Channel-Offline.bmp")
        Me.ImgRecorders.Images.SetKeyName(20, "un.bmp")
        Me.ImgRecorders.Images.SetKeyName(21, "Voise_On.png")
        Me.ImgRecorders.Images.SetKeyName(22, "5.png")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statuspic, Me.lblDownloadMsg, Me.pbDownload, Me.btnArchiveServerStatus, Me.btnOfflineProcessStatus, Me.btnCentralizerStatus, Me.pbService, Me.btnChannelShowing, Me.btnShowLogs})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 332)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(652, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'statuspic
        '
        Me.statuspic.Image = My.Resources.Resources.process_16x16
        Me.statuspic.Name = "statuspic"
        Me.statuspic.Size = New System.Drawing.Size(125, 17)
        Me.statuspic.Text = "Connecting...(unInit)"
        '
        'lblDownloadMsg
        '
        Me.lblDownloadMsg.Name = "lblDownloadMsg"
        Me.lblDownloadMsg.Size = New System.Drawing.Size(80, 17)
        Me.lblDownloadMsg.Text = "Downloading..."
        Me.lblDownloadMsg.Visible = False
        '
        'pbDownload
        '
        Me.pbDownload.Name = "pbDownload"
        Me.pbDownload.Size = New System.Drawing.Size(100, 16)
        Me.pbDownload.Visible = False
        '
        'btnArchiveServerStatus
        '
        Me.btnArchiveServerStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStartAchiveServer, Me.btnStopArchiveServer, Me.btnRestartArchiveServer})
        Me.btnArchiveServerStatus.Image = My.Resources.Resources.InProgress
        Me.btnArchiveServerStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnArchiveServerStatus.Name = "btnArchiveServerStatus"
        Me.btnArchiveServerStatus.Size = New System.Drawing.Size(104, 20)
        Me.btnArchiveServerStatus.Text = "ArchiveServer"
        '
        'btnStartAchiveServer
        '
        Me.btnStartAchiveServer.Image = CType(resources.GetObject("btnStartAchiveServer.Image"), System.Drawing.Image)
        Me.btnStartAchiveServer.Name = "btnStartAchiveServer"
        Me.btnStartAchiveServer.Size = New System.Drawing.Size(110, 22)
        Me.btnStartAchiveServer.Text = "&Start"
        '
        'btnStopArchiveServer
        '
        Me.btnStopArchiveServer.Image = CType(resources.GetObject("btnStopArchiveServer.Image"), System.Drawing.Image)
        Me.btnStopArchiveServer.Name = "btnStopArchiveServer"
        Me.btnStopArchiveServer.Size = New System.Drawing.Size(110, 22)
        Me.btnStopArchiveServer.Text = "St&op"
        '
        'btnRestartArchiveServer
        '
        Me.btnRestartArchiveServer.Image = CType(resources.GetObject("btnRestartArchiveServer.Image"), System.Drawing.Image)
        Me.btnRestartArchiveServer.Name = "btnRestartArchiveServer"
        Me.btnRestartArchiveServer.Size = New System.Drawing.Size(110, 22)
        Me.btnRestartArchiveServer.Text = "&Restart"
        '
        'btnOfflineProcessStatus
        '
        Me.btnOfflineProcessStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStartOfflineprocess, Me.btnStopOfflineprocess, Me.btnRestartOfflineprocess})
        Me.btnOfflineProcessStatus.Image = My.Resources.Resources.InProgress
        Me.btnOfflineProcessStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOfflineProcessStatus.Name = "btnOfflineProcessStatus"
        Me.btnOfflineProcessStatus.Size = New System.Drawing.Size(105, 20)
        Me.btnOfflineProcessStatus.Text = "OfflineProcess"
        '
        'btnStartOfflineprocess
        '
        Me.btnStartOfflineprocess.Image = CType(resources.GetObject("btnStartOfflineprocess.Image"), System.Drawing.Image)
        Me.btnStartOfflineprocess.Name = "btnStartOfflineprocess"
        Me.btnStartOfflineprocess.Size = New System.Drawing.Size(110, 22)
        Me.btnStartOfflineprocess.Text = "Start"
        '
        'btnStopOfflineprocess
        '
        Me.btnStopOfflineprocess.Image = CType(resources.GetObject("btnStopOfflineprocess.Image"), System.Drawing.Image)
        Me.btnStopOfflineprocess.Name = "btnStopOfflineprocess"
        Me.btnStopOfflineprocess.Size = New System.Drawing.Size(110, 22)
        Me.btnStopOfflineprocess.Text = "Stop"
        '
        'btnRestartOfflineprocess
        '
        Me.btnRestartOfflineprocess.Image = CType(resources.GetObject("btnRestartOfflineprocess.Image"), System.Drawing.Image)
        Me.btnRestartOfflineprocess.Name = "btnRestartOfflineprocess"
        Me.btnRestartOfflineprocess.Size = New System.Drawing.Size(110, 22)
        Me.btnRestartOfflineprocess.Text = "Restart"
        '
        'btnCentralizerStatus
        '
        Me.btnCentralizerStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStartCentralizer, Me.btnStopCentralizer, Me.btnRestartCentralizer})
        Me.btnCentralizerStatus.Image = My.Resources.Resources.InProgress
        Me.btnCentralizerStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCentralizerStatus.Name = "btnCentralizerStatus"
        Me.btnCentralizerStatus.Size = New System.Drawing.Size(88, 20)
        Me.btnCentralizerStatus.Text = "Centralizer"
        '
        'btnStartCentralizer
        '
        Me.btnStartCentralizer.Image = CType(resources.GetObject("btnStartCentralizer.Image"), System.Drawing.Image)
        Me.btnStartCentralizer.Name = "btnStartCentralizer"
        Me.btnStartCentralizer.Size = New System.Drawing.Size(110, 22)
        Me.btnStartCentralizer.Text = "Start"
        '
        'btnStopCentralizer
        '
        Me.btnStopCentralizer.Image = CType(resources.GetObject("btnStopCentralizer.Image"), System.Drawing.Image)
        Me.btnStopCentralizer.Name = "btnStopCentralizer"
        Me.btnStopCentralizer.Size = New System.Drawing.Size(110, 22)
        Me.btnStopCentralizer.Text = "Stop"
        '
        'btnRestartCentralizer
        '
        Me.btnRestartCentralizer.Image = CType(resources.GetObject("btnRestartCentralizer.Image"), System.Drawing.Image)
        Me.btnRestartCentralizer.Name = "btnRestartCentralizer"
        Me.btnRestartCentralizer.Size = New System.Drawing.Size(110, 22)
        Me.btnRestartCentralizer.Text = "Restart"
        '
        'pbService
        '
        Me.pbService.Maximum = 10
        Me.pbService.Name = "pbService"
        Me.pbService.Size = New System.Drawing.Size(100, 16)
        Me.pbService.Visible = False
        '
        'btnChannelShowing
        '
        Me.btnChannelShowing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnShowActiveChannels, Me.btnShowAllChannels})
        Me.btnChannelShowing.Image = My.Resources.Resources.Information_16x16
        Me.btnChannelShowing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnChannelShowing.Name = "btnChannelShowing"
        Me.btnChannelShowing.Size = New System.Drawing.Size(154, 20)
        Me.btnChannelShowing.Text = "نمایش همه کارتها و کانالها"
        '
        'btnShowActiveChannels
        '
        Me.btnShowActiveChannels.Image = My.Resources.Resources.Globe_16x16
        Me.btnShowActiveChannels.Name = "btnShowActiveChannels"
        Me.btnShowActiveChannels.Size = New System.Drawing.Size(202, 22)
        Me.btnShowActiveChannels.Text = "نمایش کارتها و کانالهای فعال"
        '
        'btnShowAllChannels
        '
        Me.btnShowAllChannels.Image = My.Resources.Resources.Information_16x16
        Me.btnShowAllChannels.Name = "btnShowAllChannels"
        Me.btnShowAllChannels.Size = New System.Drawing.Size(202, 22)
        Me.btnShowAllChannels.Text = "نمایش همه کارتها و کانالها"
        '
        'btnShowLogs
        '
        Me.btnShowLogs.Image = CType(resources.GetObject("btnShowLogs.Image"), System.Drawing.Image)
        Me.btnShowLogs.Name = "btnShowLogs"
        Me.btnShowLogs.Size = New System.Drawing.Size(71, 16)
        Me.btnShowLogs.Text = "Show logs"
        '
        'bwServiceStatus
        '
        Me.bwServiceStatus.WorkerReportsProgress = True
        Me.bwServiceStatus.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 700
        '
        'TimercheckInActive
        '
        Me.TimercheckInActive.Interval = 700
        '
        'pnlLogs
        '
        Me.pnlLogs.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogs.Controls.Add(Me.lvlLogs)
        Me.pnlLogs.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLogs.Location = New System.Drawing.Point(0, 332)
        Me.pnlLogs.Name = "pnlLogs"
        Me.pnlLogs.Size = New System.Drawing.Size(652, 0)
        Me.pnlLogs.TabIndex = 0
        '
        'lvlLogs
        '
        Me.lvlLogs.BackColor = System.Drawing.Color.OldLace
        Me.lvlLogs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvlLogs.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvlLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvlLogs.FullRowSelect = True
        Me.lvlLogs.GridLines = True
        Me.lvlLogs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvlLogs.Location = New System.Drawing.Point(0, 0)
        Me.lvlLogs.Name = "lvlLogs"
        Me.lvlLogs.Size = New System.Drawing.Size(652, 0)
        Me.lvlLogs.TabIndex = 0
        Me.lvlLogs.UseCompatibleStateImageBehavior = False
        Me.lvlLogs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Message"
        Me.ColumnHeader1.Width = 6000
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearAllToolStripMenuItem, Me.CopyAllToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(114, 48)
        '
        'ClearAllToolStripMenuItem
        '
        Me.ClearAllToolStripMenuItem.Image = CType(resources.GetObject("ClearAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearAllToolStripMenuItem.Name = "ClearAllToolStripMenuItem"
        Me.ClearAllToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.ClearAllToolStripMenuItem.Text = "Clear all"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Image = CType(resources.GetObject("CopyAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.CopyAllToolStripMenuItem.Text = "Copy All"
        '
        'bwSericeController
        '
        Me.bwSericeController.WorkerReportsProgress = True
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbStatus)
        Me.TabControl1.Controls.Add(Me.tbSetting)
        Me.TabControl1.Controls.Add(Me.tbCommand)
        Me.TabControl1.Location = New System.Drawing.Point(6, 13)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(245, 310)
        Me.TabControl1.TabIndex = 25
        '
        'tbStatus
        '
        Me.tbStatus.Controls.Add(Me.pnlChannelstatus)
        Me.tbStatus.Controls.Add(Me.pnlRecorderStatus)
        Me.tbStatus.Controls.Add(Me.pnlCardStatus)
        Me.tbStatus.Location = New System.Drawing.Point(4, 22)
        Me.tbStatus.Name = "tbStatus"
        Me.tbStatus.Padding = New System.Windows.Forms.Padding(3)
        Me.tbStatus.Size = New System.Drawing.Size(237, 284)
        Me.tbStatus.TabIndex = 0
        Me.tbStatus.Text = "وضعیت"
        Me.tbStatus.UseVisualStyleBackColor = True
        '
        'pnlChannelstatus
        '
        Me.pnlChannelstatus.Controls.Add(Me.picOnlinePlay)
        Me.pnlChannelstatus.Controls.Add(Me.btnchOnlineinfo)
        Me.pnlChannelstatus.Controls.Add(Me.btnShowDC)
        Me.pnlChannelstatus.Controls.Add(Me.btnShowSignal)
        Me.pnlChannelstatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChannelstatus.Location = New System.Drawing.Point(3, 3)
        Me.pnlChannelstatus.Name = "pnlChannelstatus"
        Me.pnlChannelstatus.Size = New System.Drawing.Size(231, 278)
        Me.pnlChannelstatus.TabIndex = 26
        '
        'picOnlinePlay
        '
        Me.picOnlinePlay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picOnlinePlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picOnlinePlay.Image = My.Resources.Resources.Voise_On
        Me.picOnlinePlay.Location = New System.Drawing.Point(134, 13)
        Me.picOnlinePlay.Name = "picOnlinePlay"
        Me.picOnlinePlay.Size = New System.Drawing.Size(50, 50)
        Me.picOnlinePlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picOnlinePlay.TabIndex = 30
        Me.picOnlinePlay.TabStop = False
        '
        'btnchOnlineinfo
        '
        Me.btnchOnlineinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnchOnlineinfo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnchOnlineinfo.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnchOnlineinfo.Location = New System.Drawing.Point(6, 40)
        Me.btnchOnlineinfo.Name = "btnchOnlineinfo"
        Me.btnchOnlineinfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnchOnlineinfo.Size = New System.Drawing.Size(122, 23)
        Me.btnchOnlineinfo.TabIndex = 28
        Me.btnchOnlineinfo.Text = "Online information"
        Me.btnchOnlineinfo.UseVisualStyleBackColor = True
        '
        'btnShowDC
        '
        Me.btnShowDC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowDC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnShowDC.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowDC.Location = New System.Drawing.Point(6, 11)
        Me.btnShowDC.Name = "btnShowDC"
        Me.btnShowDC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnShowDC.Size = New System.Drawing.Size(60, 23)
        Me.btnShowDC.TabIndex = 28
        Me.btnShowDC.Text = "DC"
        Me.btnShowDC.UseVisualStyleBackColor = True
        '
        'btnShowSignal
        '
        Me.btnShowSignal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowSignal.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnShowSignal.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowSignal.Location = New System.Drawing.Point(68, 11)
        Me.btnShowSignal.Name = "btnShowSignal"
        Me.btnShowSignal.Size = New System.Drawing.Size(60, 23)
        Me.btnShowSignal.TabIndex = 29
        Me.btnShowSignal.Text = "سیگنال"
        Me.btnShowSignal.UseVisualStyleBackColor = True
        '
        'pnlRecorderStatus
        '
        Me.pnlRecorderStatus.Controls.Add(Me.Label2)
        Me.pnlRecorderStatus.Controls.Add(Me.picIsActive)
        Me.pnlRecorderStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecorderStatus.Location = New System.Drawing.Point(3, 3)
        Me.pnlRecorderStatus.Name = "pnlRecorderStatus"
        Me.pnlRecorderStatus.Size = New System.Drawing.Size(231, 278)
        Me.pnlRecorderStatus.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "وضعیت آرشیو:"
        '
        'picIsActive
        '
        Me.picIsActive.Image = My.Resources.Resources.Synchronize_16x16
        Me.picIsActive.Location = New System.Drawing.Point(100, 6)
        Me.picIsActive.Name = "picIsActive"
        Me.picIsActive.Size = New System.Drawing.Size(24, 24)
        Me.picIsActive.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIsActive.TabIndex = 19
        Me.picIsActive.TabStop = False
        '
        'pnlCardStatus
        '
        Me.pnlCardStatus.Controls.Add(Me.btnCardInfo)
        Me.pnlCardStatus.Controls.Add(Me.btnViewHDLC)
        Me.pnlCardStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCardStatus.Location = New System.Drawing.Point(3, 3)
        Me.pnlCardStatus.Name = "pnlCardStatus"
        Me.pnlCardStatus.Size = New System.Drawing.Size(231, 278)
        Me.pnlCardStatus.TabIndex = 25
        '
        'btnCardInfo
        '
        Me.btnCardInfo.Location = New System.Drawing.Point(2, 38)
        Me.btnCardInfo.Name = "btnCardInfo"
        Me.btnCardInfo.Size = New System.Drawing.Size(92, 23)
        Me.btnCardInfo.TabIndex = 14
        Me.btnCardInfo.Text = "اطلاعات کارت"
        Me.btnCardInfo.UseVisualStyleBackColor = True
        '
        'btnViewHDLC
        '
        Me.btnViewHDLC.Location = New System.Drawing.Point(2, 11)
        Me.btnViewHDLC.Name = "btnViewHDLC"
        Me.btnViewHDLC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnViewHDLC.Size = New System.Drawing.Size(92, 23)
        Me.btnViewHDLC.TabIndex = 13
        Me.btnViewHDLC.Text = "مشاهده  HDLC"
        Me.btnViewHDLC.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnViewHDLC.UseVisualStyleBackColor = True
        '
        'tbSetting
        '
        Me.tbSetting.Controls.Add(Me.pnlChannelSetting)
        Me.tbSetting.Controls.Add(Me.pnlCardSetting)
        Me.tbSetting.Controls.Add(Me.pnlRecorderSetting)
        Me.tbSetting.Location = New System.Drawing.Point(4, 22)
        Me.tbSetting.Name = "tbSetting"
        Me.tbSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.tbSetting.Size = New System.Drawing.Size(237, 284)
        Me.tbSetting.TabIndex = 1
        Me.tbSetting.Text = "تنظیمات"
        Me.tbSetting.UseVisualStyleBackColor = True
        '
        'pnlChannelSetting
        '
        Me.pnlChannelSetting.Controls.Add(Me.txtchchannelname)
        Me.pnlChannelSetting.Controls.Add(Me.txtchcomment)
        Me.pnlChannelSetting.Controls.Add(Me.txtchphonenum)
        Me.pnlChannelSetting.Controls.Add(Me.cmbchsavetype)
        Me.pnlChannelSetting.Controls.Add(Me.cmbchfiletype)
        Me.pnlChannelSetting.Controls.Add(Me.chkchCheckDisConnected)
        Me.pnlChannelSetting.Controls.Add(Me.Label6)
        Me.pnlChannelSetting.Controls.Add(Me.Label1)
        Me.pnlChannelSetting.Controls.Add(Me.Label10)
        Me.pnlChannelSetting.Controls.Add(Me.btnAddToCartable)
        Me.pnlChannelSetting.Controls.Add(Me.Label9)
        Me.pnlChannelSetting.Controls.Add(Me.Label7)
        Me.pnlChannelSetting.Controls.Add(Me.chkchFaxDecoding)
        Me.pnlChannelSetting.Controls.Add(Me.btnCommentSave)
        Me.pnlChannelSetting.Controls.Add(Me.chkchMdcDetection)
        Me.pnlChannelSetting.Controls.Add(Me.chkchDeletestars)
        Me.pnlChannelSetting.Controls.Add(Me.chkchSlienceDetection)
        Me.pnlChannelSetting.Controls.Add(Me.chkchFaxDetection)
        Me.pnlChannelSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChannelSetting.Location = New System.Drawing.Point(3, 3)
        Me.pnlChannelSetting.Name = "pnlChannelSetting"
        Me.pnlChannelSetting.Size = New System.Drawing.Size(231, 278)
        Me.pnlChannelSetting.TabIndex = 26
        '
        'txtchchannelname
        '
        Me.txtchchannelname.Location = New System.Drawing.Point(8, 21)
        Me.txtchchannelname.Name = "txtchchannelname"
        Me.txtchchannelname.Size = New System.Drawing.Size(215, 21)
        Me.txtchchannelname.TabIndex = 41
        '
        'txtchcomment
        '
        Me.txtchcomment.Location = New System.Drawing.Point(12, 227)
        Me.txtchcomment.Multiline = True
        Me.txtchcomment.Name = "txtchcomment"
        Me.txtchcomment.Size = New System.Drawing.Size(214, 40)
        Me.txtchcomment.TabIndex = 41
        '
        'txtchphonenum
        '
        Me.txtchphonenum.Location = New System.Drawing.Point(7, 287)
        Me.txtchphonenum.Name = "txtchphonenum"
        Me.txtchphonenum.Size = New System.Drawing.Size(112, 21)
        Me.txtchphonenum.TabIndex = 41
        Me.txtchphonenum.Visible = False
        '
        'cmbchsavetype
        '
        Me.cmbchsavetype.FormattingEnabled = True
        Me.cmbchsavetype.Items.AddRange(New Object() {"DefHox", "Hook", "Hox", "none"})
        Me.cmbchsavetype.Location = New System.Drawing.Point(59, 154)
        Me.cmbchsavetype.Name = "cmbchsavetype"
        Me.cmbchsavetype.Size = New System.Drawing.Size(59, 21)
        Me.cmbchsavetype.TabIndex = 40
        '
        'cmbchfiletype
        '
        Me.cmbchfiletype.FormattingEnabled = True
        Me.cmbchfiletype.Items.AddRange(New Object() {"Wave", "Wave(24)", "mp3"})
        Me.cmbchfiletype.Location = New System.Drawing.Point(167, 155)
        Me.cmbchfiletype.Name = "cmbchfiletype"
        Me.cmbchfiletype.Size = New System.Drawing.Size(51, 21)
        Me.cmbchfiletype.TabIndex = 40
        '
        'chkchCheckDisConnected
        '
        Me.chkchCheckDisConnected.AutoSize = True
        Me.chkchCheckDisConnected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchCheckDisConnected.ForeColor = System.Drawing.Color.Firebrick
        Me.chkchCheckDisConnected.Location = New System.Drawing.Point(10, 182)
        Me.chkchCheckDisConnected.Name = "chkchCheckDisConnected"
        Me.chkchCheckDisConnected.Size = New System.Drawing.Size(108, 17)
        Me.chkchCheckDisConnected.TabIndex = 36
        Me.chkchCheckDisConnected.Text = "بررسی قطعی خط"
        Me.chkchCheckDisConnected.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 202)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "توضیحات:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "نام کانال"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 158)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "نوع ضبط:"
        '
        'btnAddToCartable
        '
        Me.btnAddToCartable.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddToCartable.Font = New System.Drawing.Font("Tahoma", 6.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddToCartable.Location = New System.Drawing.Point(125, 285)
        Me.btnAddToCartable.Name = "btnAddToCartable"
        Me.btnAddToCartable.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnAddToCartable.Size = New System.Drawing.Size(98, 23)
        Me.btnAddToCartable.TabIndex = 33
        Me.btnAddToCartable.Text = "اضافه کردن شماره"
        Me.btnAddToCartable.UseVisualStyleBackColor = True
        Me.btnAddToCartable.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(117, 159)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "نوع فایل:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 272)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "شماره تلفن خط متصل:"
        Me.Label7.Visible = False
        '
        'chkchFaxDecoding
        '
        Me.chkchFaxDecoding.AutoSize = True
        Me.chkchFaxDecoding.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchFaxDecoding.ForeColor = System.Drawing.Color.Maroon
        Me.chkchFaxDecoding.Location = New System.Drawing.Point(10, 72)
        Me.chkchFaxDecoding.Name = "chkchFaxDecoding"
        Me.chkchFaxDecoding.Size = New System.Drawing.Size(88, 17)
        Me.chkchFaxDecoding.TabIndex = 39
        Me.chkchFaxDecoding.Text = "Fax Decoding"
        Me.chkchFaxDecoding.UseVisualStyleBackColor = True
        '
        'btnCommentSave
        '
        Me.btnCommentSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCommentSave.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCommentSave.Location = New System.Drawing.Point(125, 202)
        Me.btnCommentSave.Name = "btnCommentSave"
        Me.btnCommentSave.Size = New System.Drawing.Size(100, 20)
        Me.btnCommentSave.TabIndex = 32
        Me.btnCommentSave.Text = "ذخیره "
        Me.btnCommentSave.UseVisualStyleBackColor = True
        '
        'chkchMdcDetection
        '
        Me.chkchMdcDetection.AutoSize = True
        Me.chkchMdcDetection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchMdcDetection.ForeColor = System.Drawing.Color.LightCoral
        Me.chkchMdcDetection.Location = New System.Drawing.Point(10, 131)
        Me.chkchMdcDetection.Name = "chkchMdcDetection"
        Me.chkchMdcDetection.Size = New System.Drawing.Size(91, 17)
        Me.chkchMdcDetection.TabIndex = 37
        Me.chkchMdcDetection.Text = "Mdc Detection"
        Me.chkchMdcDetection.UseVisualStyleBackColor = True
        '
        'chkchDeletestars
        '
        Me.chkchDeletestars.AutoSize = True
        Me.chkchDeletestars.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchDeletestars.ForeColor = System.Drawing.Color.IndianRed
        Me.chkchDeletestars.Location = New System.Drawing.Point(10, 110)
        Me.chkchDeletestars.Name = "chkchDeletestars"
        Me.chkchDeletestars.Size = New System.Drawing.Size(81, 17)
        Me.chkchDeletestars.TabIndex = 35
        Me.chkchDeletestars.Text = "Delete stars"
        Me.chkchDeletestars.UseVisualStyleBackColor = True
        '
        'chkchSlienceDetection
        '
        Me.chkchSlienceDetection.AutoSize = True
        Me.chkchSlienceDetection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchSlienceDetection.ForeColor = System.Drawing.Color.Firebrick
        Me.chkchSlienceDetection.Location = New System.Drawing.Point(10, 90)
        Me.chkchSlienceDetection.Name = "chkchSlienceDetection"
        Me.chkchSlienceDetection.Size = New System.Drawing.Size(105, 17)
        Me.chkchSlienceDetection.TabIndex = 34
        Me.chkchSlienceDetection.Text = "Slience Detection"
        Me.chkchSlienceDetection.UseVisualStyleBackColor = True
        '
        'chkchFaxDetection
        '
        Me.chkchFaxDetection.AutoSize = True
        Me.chkchFaxDetection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkchFaxDetection.ForeColor = System.Drawing.Color.Sienna
        Me.chkchFaxDetection.Location = New System.Drawing.Point(10, 54)
        Me.chkchFaxDetection.Name = "chkchFaxDetection"
        Me.chkchFaxDetection.Size = New System.Drawing.Size(90, 17)
        Me.chkchFaxDetection.TabIndex = 38
        Me.chkchFaxDetection.Text = "Fax Detection"
        Me.chkchFaxDetection.UseVisualStyleBackColor = True
        '
        'pnlCardSetting
        '
        Me.pnlCardSetting.Controls.Add(Me.cmbSaveMode)
        Me.pnlCardSetting.Controls.Add(Me.cmbFileType)
        Me.pnlCardSetting.Controls.Add(Me.chkFaxDetect)
        Me.pnlCardSetting.Controls.Add(Me.chkMDC)
        Me.pnlCardSetting.Controls.Add(Me.chkFaxDecode)
        Me.pnlCardSetting.Controls.Add(Me.chkSlienceDetection)
        Me.pnlCardSetting.Controls.Add(Me.lblFileType)
        Me.pnlCardSetting.Controls.Add(Me.chkDeleteStar)
        Me.pnlCardSetting.Controls.Add(Me.Label8)
        Me.pnlCardSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCardSetting.Location = New System.Drawing.Point(3, 3)
        Me.pnlCardSetting.Name = "pnlCardSetting"
        Me.pnlCardSetting.Size = New System.Drawing.Size(231, 278)
        Me.pnlCardSetting.TabIndex = 25
        '
        'cmbSaveMode
        '
        Me.cmbSaveMode.FormattingEnabled = True
        Me.cmbSaveMode.Items.AddRange(New Object() {"DefHox", "Hook", "Hox", "none"})
        Me.cmbSaveMode.Location = New System.Drawing.Point(175, 93)
        Me.cmbSaveMode.Name = "cmbSaveMode"
        Me.cmbSaveMode.Size = New System.Drawing.Size(64, 21)
        Me.cmbSaveMode.TabIndex = 42
        '
        'cmbFileType
        '
        Me.cmbFileType.FormattingEnabled = True
        Me.cmbFileType.Items.AddRange(New Object() {"Wave", "Wave(24)", "mp3"})
        Me.cmbFileType.Location = New System.Drawing.Point(175, 116)
        Me.cmbFileType.Name = "cmbFileType"
        Me.cmbFileType.Size = New System.Drawing.Size(64, 21)
        Me.cmbFileType.TabIndex = 41
        '
        'chkFaxDetect
        '
        Me.chkFaxDetect.AutoSize = True
        Me.chkFaxDetect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkFaxDetect.Location = New System.Drawing.Point(3, 3)
        Me.chkFaxDetect.Name = "chkFaxDetect"
        Me.chkFaxDetect.Size = New System.Drawing.Size(77, 17)
        Me.chkFaxDetect.TabIndex = 20
        Me.chkFaxDetect.Text = "Fax Detect"
        Me.chkFaxDetect.ThreeState = True
        Me.chkFaxDetect.UseVisualStyleBackColor = True
        '
        'chkMDC
        '
        Me.chkMDC.AutoSize = True
        Me.chkMDC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkMDC.Location = New System.Drawing.Point(3, 72)
        Me.chkMDC.Name = "chkMDC"
        Me.chkMDC.Size = New System.Drawing.Size(76, 17)
        Me.chkMDC.TabIndex = 22
        Me.chkMDC.Text = "check MDC"
        Me.chkMDC.ThreeState = True
        Me.chkMDC.UseVisualStyleBackColor = True
        '
        'chkFaxDecode
        '
        Me.chkFaxDecode.AutoSize = True
        Me.chkFaxDecode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkFaxDecode.Location = New System.Drawing.Point(3, 21)
        Me.chkFaxDecode.Name = "chkFaxDecode"
        Me.chkFaxDecode.Size = New System.Drawing.Size(81, 17)
        Me.chkFaxDecode.TabIndex = 23
        Me.chkFaxDecode.Text = "Fax Decode"
        Me.chkFaxDecode.ThreeState = True
        Me.chkFaxDecode.UseVisualStyleBackColor = True
        '
        'chkSlienceDetection
        '
        Me.chkSlienceDetection.AutoSize = True
        Me.chkSlienceDetection.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkSlienceDetection.Location = New System.Drawing.Point(3, 39)
        Me.chkSlienceDetection.Name = "chkSlienceDetection"
        Me.chkSlienceDetection.Size = New System.Drawing.Size(106, 17)
        Me.chkSlienceDetection.TabIndex = 24
        Me.chkSlienceDetection.Text = "Slience Detection"
        Me.chkSlienceDetection.ThreeState = True
        Me.chkSlienceDetection.UseVisualStyleBackColor = True
        '
        'lblFileType
        '
        Me.lblFileType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileType.AutoSize = True
        Me.lblFileType.Location = New System.Drawing.Point(112, 121)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(44, 13)
        Me.lblFileType.TabIndex = 17
        Me.lblFileType.Text = "نوع فایل"
        '
        'chkDeleteStar
        '
        Me.chkDeleteStar.AutoSize = True
        Me.chkDeleteStar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkDeleteStar.Location = New System.Drawing.Point(3, 54)
        Me.chkDeleteStar.Name = "chkDeleteStar"
        Me.chkDeleteStar.Size = New System.Drawing.Size(82, 17)
        Me.chkDeleteStar.TabIndex = 21
        Me.chkDeleteStar.Text = "Delete stars"
        Me.chkDeleteStar.ThreeState = True
        Me.chkDeleteStar.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(107, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "نوع ضبط"
        '
        'pnlRecorderSetting
        '
        Me.pnlRecorderSetting.Controls.Add(Me.btnRecSave)
        Me.pnlRecorderSetting.Controls.Add(Me.btnRecSetting)
        Me.pnlRecorderSetting.Controls.Add(Me.lblcPassword)
        Me.pnlRecorderSetting.Controls.Add(Me.txtrecname)
        Me.pnlRecorderSetting.Controls.Add(Me.txtNORDAREXPath)
        Me.pnlRecorderSetting.Controls.Add(Me.txtPassword)
        Me.pnlRecorderSetting.Controls.Add(Me.txtUserName)
        Me.pnlRecorderSetting.Controls.Add(Me.lblcUserName)
        Me.pnlRecorderSetting.Controls.Add(Me.Label5)
        Me.pnlRecorderSetting.Controls.Add(Me.Label3)
        Me.pnlRecorderSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecorderSetting.Location = New System.Drawing.Point(3, 3)
        Me.pnlRecorderSetting.Name = "pnlRecorderSetting"
        Me.pnlRecorderSetting.Size = New System.Drawing.Size(231, 278)
        Me.pnlRecorderSetting.TabIndex = 1
        '
        'btnRecSave
        '
        Me.btnRecSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRecSave.Location = New System.Drawing.Point(84, 120)
        Me.btnRecSave.Name = "btnRecSave"
        Me.btnRecSave.Size = New System.Drawing.Size(134, 23)
        Me.btnRecSave.TabIndex = 24
        Me.btnRecSave.Text = "ذخیره"
        Me.btnRecSave.UseVisualStyleBackColor = True
        '
        'btnRecSetting
        '
        Me.btnRecSetting.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnRecSetting.Location = New System.Drawing.Point(84, 233)
        Me.btnRecSetting.Name = "btnRecSetting"
        Me.btnRecSetting.Size = New System.Drawing.Size(134, 23)
        Me.btnRecSetting.TabIndex = 24
        Me.btnRecSetting.Text = "تنظیمات  ضبط کننده "
        Me.btnRecSetting.UseVisualStyleBackColor = True
        '
        'lblcPassword
        '
        Me.lblcPassword.AutoSize = True
        Me.lblcPassword.Location = New System.Drawing.Point(17, 91)
        Me.lblcPassword.Name = "lblcPassword"
        Me.lblcPassword.Size = New System.Drawing.Size(48, 13)
        Me.lblcPassword.TabIndex = 26
        Me.lblcPassword.Text = "رمز ورود:"
        '
        'txtrecname
        '
        Me.txtrecname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtrecname.Location = New System.Drawing.Point(70, 12)
        Me.txtrecname.Name = "txtrecname"
        Me.txtrecname.Size = New System.Drawing.Size(148, 21)
        Me.txtrecname.TabIndex = 19
        '
        'txtNORDAREXPath
        '
        Me.txtNORDAREXPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNORDAREXPath.Location = New System.Drawing.Point(70, 37)
        Me.txtNORDAREXPath.Name = "txtNORDAREXPath"
        Me.txtNORDAREXPath.Size = New System.Drawing.Size(148, 21)
        Me.txtNORDAREXPath.TabIndex = 19
        '
        'txtPassword
        '
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Location = New System.Drawing.Point(70, 89)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(148, 21)
        Me.txtPassword.TabIndex = 22
        '
        'txtUserName
        '
        Me.txtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserName.Location = New System.Drawing.Point(70, 62)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(148, 21)
        Me.txtUserName.TabIndex = 21
        '
        'lblcUserName
        '
        Me.lblcUserName.AutoSize = True
        Me.lblcUserName.Location = New System.Drawing.Point(7, 65)
        Me.lblcUserName.Name = "lblcUserName"
        Me.lblcUserName.Size = New System.Drawing.Size(57, 13)
        Me.lblcUserName.TabIndex = 28
        Me.lblcUserName.Text = "نام کاربری:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "نام رکوردر:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "مسیر:"
        '
        'tbCommand
        '
        Me.tbCommand.Controls.Add(Me.pnlChannelCommand)
        Me.tbCommand.Controls.Add(Me.pnlRecorderCommand)
        Me.tbCommand.Controls.Add(Me.pnlCardCommand)
        Me.tbCommand.Location = New System.Drawing.Point(4, 22)
        Me.tbCommand.Name = "tbCommand"
        Me.tbCommand.Size = New System.Drawing.Size(237, 284)
        Me.tbCommand.TabIndex = 2
        Me.tbCommand.Text = "فرامین"
        Me.tbCommand.UseVisualStyleBackColor = True
        '
        'pnlChannelCommand
        '
        Me.pnlChannelCommand.Controls.Add(Me.picStartSave)
        Me.pnlChannelCommand.Controls.Add(Me.btnVoxSetting)
        Me.pnlChannelCommand.Controls.Add(Me.btnchStartsave)
        Me.pnlChannelCommand.Controls.Add(Me.btnchStopSave)
        Me.pnlChannelCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChannelCommand.Location = New System.Drawing.Point(0, 0)
        Me.pnlChannelCommand.Name = "pnlChannelCommand"
        Me.pnlChannelCommand.Size = New System.Drawing.Size(237, 284)
        Me.pnlChannelCommand.TabIndex = 24
        '
        'picStartSave
        '
        Me.picStartSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picStartSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picStartSave.Image = My.Resources.Resources.buttonXSave_Image
        Me.picStartSave.Location = New System.Drawing.Point(124, 8)
        Me.picStartSave.Name = "picStartSave"
        Me.picStartSave.Size = New System.Drawing.Size(50, 50)
        Me.picStartSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picStartSave.TabIndex = 30
        Me.picStartSave.TabStop = False
        '
        'btnchStartsave
        '
        Me.btnchStartsave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnchStartsave.Location = New System.Drawing.Point(9, 42)
        Me.btnchStartsave.Name = "btnchStartsave"
        Me.btnchStartsave.Size = New System.Drawing.Size(84, 23)
        Me.btnchStartsave.Text = "Start Save"
        Me.btnchStartsave.UseVisualStyleBackColor = True
        '
        'btnchStopSave
        '
        Me.btnchStopSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnchStopSave.Location = New System.Drawing.Point(9, 71)
        Me.btnchStopSave.Name = "btnchStopSave"
        Me.btnchStopSave.Size = New System.Drawing.Size(84, 23)
        Me.btnchStopSave.Text = "Stop Save"
        Me.btnchStopSave.UseVisualStyleBackColor = True
        '
        'btnVoxSetting
        '
        Me.btnVoxSetting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVoxSetting.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnVoxSetting.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVoxSetting.Location = New System.Drawing.Point(9, 13)
        Me.btnVoxSetting.Name = "btnVoxSetting"
        Me.btnVoxSetting.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnVoxSetting.Size = New System.Drawing.Size(84, 23)
        Me.btnVoxSetting.TabIndex = 29
        Me.btnVoxSetting.Text = "VoxSetting"
        Me.btnVoxSetting.UseVisualStyleBackColor = True
        '
        'pnlRecorderCommand
        '
        Me.pnlRecorderCommand.Controls.Add(Me.picIsActive2)
        Me.pnlRecorderCommand.Controls.Add(Me.Label4)
        Me.pnlRecorderCommand.Controls.Add(Me.cmbIsActive)
        Me.pnlRecorderCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecorderCommand.Location = New System.Drawing.Point(0, 0)
        Me.pnlRecorderCommand.Name = "pnlRecorderCommand"
        Me.pnlRecorderCommand.Size = New System.Drawing.Size(237, 284)
        Me.pnlRecorderCommand.TabIndex = 2
        '
        'picIsActive2
        '
        Me.picIsActive2.Image = My.Resources.Resources.Synchronize_16x16
        Me.picIsActive2.Location = New System.Drawing.Point(161, 8)
        Me.picIsActive2.Name = "picIsActive2"
        Me.picIsActive2.Size = New System.Drawing.Size(24, 24)
        Me.picIsActive2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIsActive2.TabIndex = 23
        Me.picIsActive2.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "وضعیت آرشیو:"
        '
        'cmbIsActive
        '
        Me.cmbIsActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIsActive.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIsActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbIsActive.FormattingEnabled = True
        Me.cmbIsActive.Items.AddRange(New Object() {"نامشخص", "فعال", "غیرفعال"})
        Me.cmbIsActive.Location = New System.Drawing.Point(90, 12)
        Me.cmbIsActive.Name = "cmbIsActive"
        Me.cmbIsActive.Size = New System.Drawing.Size(64, 19)
        Me.cmbIsActive.TabIndex = 21
        '
        'pnlCardCommand
        '
        Me.pnlCardCommand.Controls.Add(Me.chkCardAdd)
        Me.pnlCardCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCardCommand.Location = New System.Drawing.Point(0, 0)
        Me.pnlCardCommand.Name = "pnlCardCommand"
        Me.pnlCardCommand.Size = New System.Drawing.Size(237, 284)
        Me.pnlCardCommand.TabIndex = 25
        '
        'chkCardAdd
        '
        Me.chkCardAdd.AutoSize = True
        Me.chkCardAdd.Checked = True
        Me.chkCardAdd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCardAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkCardAdd.Location = New System.Drawing.Point(9, 13)
        Me.chkCardAdd.Name = "chkCardAdd"
        Me.chkCardAdd.Size = New System.Drawing.Size(43, 17)
        Me.chkCardAdd.TabIndex = 14
        Me.chkCardAdd.Text = "Add"
        Me.chkCardAdd.UseVisualStyleBackColor = True
        '
        'BindingRecordServers
        '
        Me.BindingRecordServers.DataMember = "OfflineRecordServers"
        Me.BindingRecordServers.DataSource = Me.NorvivexCoDataSet
        '
        'NorvivexCoDataSet
        '
        Me.NorvivexCoDataSet.DataSetName = "NorvivexCoDataSet"
        Me.NorvivexCoDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OfflineRecordServersTableAdapter
        '
        Me.OfflineRecordServersTableAdapter.ClearBeforeFill = True
        '
        'BindingCard
        '
        Me.BindingCard.DataMember = "OfflineCard"
        Me.BindingCard.DataSource = Me.NorvivexCoDataSet
        '
        'OfflineCardTableAdapter
        '
        Me.OfflineCardTableAdapter.ClearBeforeFill = True
        '
        'BindingChannel
        '
        Me.BindingChannel.DataMember = "OfflineChannel"
        Me.BindingChannel.DataSource = Me.NorvivexCoDataSet
        '
        'OfflineChannelTableAdapter
        '
        Me.OfflineChannelTableAdapter.ClearBeforeFill = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.lblObjName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(394, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(258, 329)
        Me.Panel1.TabIndex = 2
        '
        'lblObjName
        '
        Me.lblObjName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblObjName.Location = New System.Drawing.Point(0, 0)
        Me.lblObjName.Name = "lblObjName"
        Me.lblObjName.Size = New System.Drawing.Size(254, 13)
        Me.lblObjName.TabIndex = 21
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(652, 354)
        Me.Controls.Add(Me.pnlRecorders)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlLogs)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "وضعیت ضبط کننده ها - سیستم ضبط مکالمات"
        Me.pnlRecorders.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlLogs.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbStatus.ResumeLayout(False)
        Me.pnlChannelstatus.ResumeLayout(False)
        Me.pnlChannelstatus.PerformLayout()
        CType(Me.picOnlinePlay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecorderStatus.ResumeLayout(False)
        Me.pnlRecorderStatus.PerformLayout()
        CType(Me.picIsActive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCardStatus.ResumeLayout(False)
        Me.tbSetting.ResumeLayout(False)
        Me.pnlChannelSetting.ResumeLayout(False)
        Me.pnlChannelSetting.PerformLayout()
        Me.pnlCardSetting.ResumeLayout(False)
        Me.pnlCardSetting.PerformLayout()
        Me.pnlRecorderSetting.ResumeLayout(False)
        Me.pnlRecorderSetting.PerformLayout()
        Me.tbCommand.ResumeLayout(False)
        Me.pnlChannelCommand.ResumeLayout(False)
        CType(Me.picStartSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecorderCommand.ResumeLayout(False)
        Me.pnlRecorderCommand.PerformLayout()
        CType(Me.picIsActive2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCardCommand.ResumeLayout(False)
        Me.pnlCardCommand.PerformLayout()
        CType(Me.BindingRecordServers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NorvivexCoDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingChannel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnchStartsave As System.Windows.Forms.Button
    Friend WithEvents btnchStopSave As System.Windows.Forms.Button
End Class
