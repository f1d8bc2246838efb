Partial Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucRecorderStatus))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Recorder Servers")
        Me.imgNORDAREXObject = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsCards = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChannelStartSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelStopSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelShowSignal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelShowDC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelGetOnlineInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelStartOnlinePlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelStopOnlinePlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardGetCardInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardViewHDLC = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardVisibility = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwaysShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwayesHideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoDetectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cardsp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CardHWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPGALPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardReadWriteMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WriteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadWriteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPGAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirmwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardE1LoopBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardE1LoopBackNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardE1LoopBackLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardE1LoopBackRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.DIGITALToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.METALICToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAYLOADToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.STBUSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardResetMSP = New System.Windows.Forms.ToolStripMenuItem()
        Me.CardResetE1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WatchdogtimestateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddStateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartSaveCardDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopSaveCardDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelDisConnectWatcher = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerRefreshStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerCardsList = New System.Windows.Forms.ToolStripMenuItem()
        Me.Channelsp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChannelChangeSaveMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefHoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedVoxSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerRecorderSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelOnlineAddToCartable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelSp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChannelHWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelSetLedState = New System.Windows.Forms.ToolStripMenuItem()
        Me.REDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GREENToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FASTGREENBLINKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SLOWGREENBLINKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FASTREDBLINKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SLOWREDBLINKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GREENREDBLINKToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelE1ChannelLoopBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChannelE1LoopBackLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChannelE1LoopBackRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChannelE1LoopBackNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SlienceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncrementalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileForEvetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInActiveItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoCheckChannelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.Tv = New System.Windows.Forms.TreeView()
        Me.imgNORDAREXObjectState = New System.Windows.Forms.ImageList(Me.components)
        Me.lblComment = New System.Windows.Forms.Label()
        Me.pnlTv = New System.Windows.Forms.Panel()
        Me.picOpenCards = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.bwOpenCards = New System.ComponentModel.BackgroundWorker()
        Me.UcObneTorClient1 = New ObneTorClient.ucObneTorClient()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmsCards.SuspendLayout()
        Me.pnlTv.SuspendLayout()
        CType(Me.picOpenCards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgNORDAREXObject
        '
        Me.imgNORDAREXObject.ImageStream = CType(resources.GetObject("imgNORDAREXObject.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' No .resx came with the code: blank placeholders for the 28 images named below.
        If Me.imgNORDAREXObject.Images.Count = 0 Then Me.imgNORDAREXObject.Images.AddRange(Enumerable.Range(0, 28).Select(Function(i) CType(New System.Drawing.Bitmap(16, 16), System.Drawing.Image)).ToArray())
        Me.imgNORDAREXObject.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.imgNORDAREXObject.Images.SetKeyName(0, Empty)
        Me.imgNORDAREXObject.Images.SetKeyName(1, "servers.png")
        Me.imgNORDAREXObject.Images.SetKeyName(2, UnknownServer)
        Me.imgNORDAREXObject.Images.SetKeyName(3, Card_Offline)
        Me.imgNORDAREXObject.Images.SetKeyName(4, Card_Online)
        Me.imgNORDAREXObject.Images.SetKeyName(5, Channel_16)
        Me.imgNORDAREXObject.Images.SetKeyName(6, Channel_16_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(7, Channel_Offline)
        Me.imgNORDAREXObject.Images.SetKeyName(8, Channel_Online)
        Me.imgNORDAREXObject.Images.SetKeyName(9, Channel_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(10, Channel_Zero)
        Me.imgNORDAREXObject.Images.SetKeyName(11, Channel_Zero_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(12, ConnectedServer)
        Me.imgNORDAREXObject.Images.SetKeyName(13, RunningServer)
        Me.imgNORDAREXObject.Images.SetKeyName(14, StoppedServer)
        Me.imgNORDAREXObject.Images.SetKeyName(15, [on])
        Me.imgNORDAREXObject.Images.SetKeyName(16, Channel_OffHookBig)
        Me.imgNORDAREXObject.Images.SetKeyName(17, Channel_OffHookBig_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(18, Channel_OnHookBig)
        Me.imgNORDAREXObject.Images.SetKeyName(19, Channel_OnHookBig_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(20, Card_Bad)
        Me.imgNORDAREXObject.Images.SetKeyName(21, Card_Ok)
        Me.imgNORDAREXObject.Images.SetKeyName(22, Channel_RingBig)
        Me.imgNORDAREXObject.Images.SetKeyName(23, Channel_RingBig_Recording)
        Me.imgNORDAREXObject.Images.SetKeyName(24, "HP-Control.ico")
        Me.imgNORDAREXObject.Images.SetKeyName(25, DisConnected)
        Me.imgNORDAREXObject.Images.SetKeyName(26, Card_Q)
        Me.imgNORDAREXObject.Images.SetKeyName(27, ChannelDisConnected)
        '
        'cmsCards
        '
        Me.cmsCards.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChannelStartSave, Me.ChannelStopSave, Me.ChannelShowSignal, Me.ChannelShowDC, Me.ChannelGetOnlineInfo, Me.ChannelStartOnlinePlay, Me.ChannelStopOnlinePlay, Me.CardGetCardInfo, Me.CardViewHDLC, Me.CardVisibility, Me.ChannelRename, Me.Cardsp1, Me.CardHWToolStripMenuItem, Me.ChannelDisConnectWatcher, Me.ServerRefreshStatus, Me.ServerCardsList, Me.Channelsp2, Me.ChannelChangeSaveMode, Me.ChannelComment, Me.ServerRecorderSetting, Me.ChannelOnlineAddToCartable, Me.ChannelSp1, Me.ChannelHWToolStripMenuItem, Me.ShowInActiveItemsToolStripMenuItem, Me.AutoCheckChannelToolStripMenuItem})
        Me.cmsCards.Name = "cmsCards"
        Me.cmsCards.Size = New System.Drawing.Size(205, 506)
        '
        'ChannelStartSave
        '
        Me.ChannelStartSave.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelStartSave.Image = CType(resources.GetObject("ChannelStartSave.Image"), System.Drawing.Image)
        Me.ChannelStartSave.Name = "ChannelStartSave"
        Me.ChannelStartSave.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelStartSave.Size = New System.Drawing.Size(204, 22)
        Me.ChannelStartSave.Text = "شروع ضبط"
        '
        'ChannelStopSave
        '
        Me.ChannelStopSave.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelStopSave.Image = CType(resources.GetObject("ChannelStopSave.Image"), System.Drawing.Image)
        Me.ChannelStopSave.Name = "ChannelStopSave"
        Me.ChannelStopSave.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelStopSave.Size = New System.Drawing.Size(204, 22)
        Me.ChannelStopSave.Text = "پایان ضبط"
        '
        'ChannelShowSignal
        '
        Me.ChannelShowSignal.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelShowSignal.Image = CType(resources.GetObject("ChannelShowSignal.Image"), System.Drawing.Image)
        Me.ChannelShowSignal.Name = "ChannelShowSignal"
        Me.ChannelShowSignal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelShowSignal.Size = New System.Drawing.Size(204, 22)
        Me.ChannelShowSignal.Text = "نمایش سیگنال"
        '
        'ChannelShowDC
        '
        Me.ChannelShowDC.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelShowDC.Image = CType(resources.GetObject("ChannelShowDC.Image"), System.Drawing.Image)
        Me.ChannelShowDC.Name = "ChannelShowDC"
        Me.ChannelShowDC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelShowDC.Size = New System.Drawing.Size(204, 22)
        Me.ChannelShowDC.Text = "نمایش دی سی"
        '
        'ChannelGetOnlineInfo
        '
        Me.ChannelGetOnlineInfo.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelGetOnlineInfo.Image = CType(resources.GetObject("ChannelGetOnlineInfo.Image"), System.Drawing.Image)
        Me.ChannelGetOnlineInfo.Name = "ChannelGetOnlineInfo"
        Me.ChannelGetOnlineInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelGetOnlineInfo.Size = New System.Drawing.Size(204, 22)
        Me.ChannelGetOnlineInfo.Text = "وضعیت همزمان"
        '
        'ChannelStartOnlinePlay
        '
        Me.ChannelStartOnlinePlay.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelStartOnlinePlay.Image = CType(resources.GetObject("ChannelStartOnlinePlay.Image"), System.Drawing.Image)
        Me.ChannelStartOnlinePlay.Name = "ChannelStartOnlinePlay"
        Me.ChannelStartOnlinePlay.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelStartOnlinePlay.Size = New System.Drawing.Size(204, 22)
        Me.ChannelStartOnlinePlay.Text = "شروع پخش "
        '
        'ChannelStopOnlinePlay
        '
        Me.ChannelStopOnlinePlay.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelStopOnlinePlay.Image = CType(resources.GetObject("ChannelStopOnlinePlay.Image"), System.Drawing.Image)
        Me.ChannelStopOnlinePlay.Name = "ChannelStopOnlinePlay"
        Me.ChannelStopOnlinePlay.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelStopOnlinePlay.Size = New System.Drawing.Size(204, 22)
        Me.ChannelStopOnlinePlay.Text = "پایان پخش"
        '
        'CardGetCardInfo
        '
        Me.CardGetCardInfo.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.CardGetCardInfo.Image = CType(resources.GetObject("CardGetCardInfo.Image"), System.Drawing.Image)
        Me.CardGetCardInfo.Name = "CardGetCardInfo"
        Me.CardGetCardInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardGetCardInfo.Size = New System.Drawing.Size(204, 22)
        Me.CardGetCardInfo.Text = "اطلاعات کارت"
        Me.CardGetCardInfo.Visible = False
        '
        'CardViewHDLC
        '
        Me.CardViewHDLC.Image = CType(resources.GetObject("CardViewHDLC.Image"), System.Drawing.Image)
        Me.CardViewHDLC.Name = "CardViewHDLC"
        Me.CardViewHDLC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardViewHDLC.Size = New System.Drawing.Size(204, 22)
        Me.CardViewHDLC.Text = "مشاهده &HDLC"
        '
        'CardVisibility
        '
        Me.CardVisibility.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlwaysShowToolStripMenuItem, Me.AlwayesHideToolStripMenuItem, Me.AutoDetectToolStripMenuItem})
        Me.CardVisibility.Image = CType(resources.GetObject("CardVisibility.Image"), System.Drawing.Image)
        Me.CardVisibility.Name = "CardVisibility"
        Me.CardVisibility.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardVisibility.Size = New System.Drawing.Size(204, 22)
        Me.CardVisibility.Text = "نمایش کارت"
        '
        'AlwaysShowToolStripMenuItem
        '
        Me.AlwaysShowToolStripMenuItem.Image = CType(resources.GetObject("AlwaysShowToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AlwaysShowToolStripMenuItem.Name = "AlwaysShowToolStripMenuItem"
        Me.AlwaysShowToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AlwaysShowToolStripMenuItem.Text = "همیشه نمایش داده شود"
        '
        'AlwayesHideToolStripMenuItem
        '
        Me.AlwayesHideToolStripMenuItem.Image = CType(resources.GetObject("AlwayesHideToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AlwayesHideToolStripMenuItem.Name = "AlwayesHideToolStripMenuItem"
        Me.AlwayesHideToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AlwayesHideToolStripMenuItem.Text = "نمایش داده نشود"
        '
        'AutoDetectToolStripMenuItem
        '
        Me.AutoDetectToolStripMenuItem.Image = CType(resources.GetObject("AutoDetectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AutoDetectToolStripMenuItem.Name = "AutoDetectToolStripMenuItem"
        Me.AutoDetectToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AutoDetectToolStripMenuItem.Text = "نمایش در صورت فعال بودن"
        '
        'ChannelRename
        '
        Me.ChannelRename.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelRename.Image = CType(resources.GetObject("ChannelRename.Image"), System.Drawing.Image)
        Me.ChannelRename.Name = "ChannelRename"
        Me.ChannelRename.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelRename.Size = New System.Drawing.Size(204, 22)
        Me.ChannelRename.Text = "تغییر نام"
        '
        'Cardsp1
        '
        Me.Cardsp1.Name = "Cardsp1"
        Me.Cardsp1.Size = New System.Drawing.Size(201, 6)
        '
        'CardHWToolStripMenuItem
        '
        Me.CardHWToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FPGALPToolStripMenuItem, Me.CardReadWriteMode, Me.CardDownload, Me.CardE1LoopBack, Me.CardResetMSP, Me.CardResetE1, Me.WatchdogtimestateToolStripMenuItem, Me.AddStateToolStripMenuItem, Me.StartSaveCardDataToolStripMenuItem, Me.StopSaveCardDataToolStripMenuItem})
        Me.CardHWToolStripMenuItem.Name = "CardHWToolStripMenuItem"
        Me.CardHWToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardHWToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.CardHWToolStripMenuItem.Text = "تست سخت افزار"
        '
        'FPGALPToolStripMenuItem
        '
        Me.FPGALPToolStripMenuItem.Name = "FPGALPToolStripMenuItem"
        Me.FPGALPToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.FPGALPToolStripMenuItem.Text = "FPGA LoopBack"
        '
        'CardReadWriteMode
        '
        Me.CardReadWriteMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadToolStripMenuItem, Me.WriteToolStripMenuItem, Me.ReadWriteToolStripMenuItem, Me.NoneToolStripMenuItem})
        Me.CardReadWriteMode.Name = "CardReadWriteMode"
        Me.CardReadWriteMode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardReadWriteMode.Size = New System.Drawing.Size(177, 22)
        Me.CardReadWriteMode.Text = "Read/Write Mode"
        '
        'ReadToolStripMenuItem
        '
        Me.ReadToolStripMenuItem.Name = "ReadToolStripMenuItem"
        Me.ReadToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ReadToolStripMenuItem.Text = "READ"
        '
        'WriteToolStripMenuItem
        '
        Me.WriteToolStripMenuItem.Name = "WriteToolStripMenuItem"
        Me.WriteToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.WriteToolStripMenuItem.Text = "WRITE"
        '
        'ReadWriteToolStripMenuItem
        '
        Me.ReadWriteToolStripMenuItem.Checked = True
        Me.ReadWriteToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadWriteToolStripMenuItem.Name = "ReadWriteToolStripMenuItem"
        Me.ReadWriteToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ReadWriteToolStripMenuItem.Text = "READ&&WRITE"
        '
        'NoneToolStripMenuItem
        '
        Me.NoneToolStripMenuItem.Name = "NoneToolStripMenuItem"
        Me.NoneToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.NoneToolStripMenuItem.Text = "None"
        '
        'CardDownload
        '
        Me.CardDownload.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TMSToolStripMenuItem, Me.FPGAToolStripMenuItem, Me.FirmwareToolStripMenuItem})
        Me.CardDownload.Image = CType(resources.GetObject("CardDownload.Image"), System.Drawing.Image)
        Me.CardDownload.Name = "CardDownload"
        Me.CardDownload.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardDownload.Size = New System.Drawing.Size(177, 22)
        Me.CardDownload.Text = "Download"
        '
        'TMSToolStripMenuItem
        '
        Me.TMSToolStripMenuItem.Name = "TMSToolStripMenuItem"
        Me.TMSToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.TMSToolStripMenuItem.Text = "TMS"
        '
        'FPGAToolStripMenuItem
        '
        Me.FPGAToolStripMenuItem.Name = "FPGAToolStripMenuItem"
        Me.FPGAToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.FPGAToolStripMenuItem.Text = "FPGA"
        '
        'FirmwareToolStripMenuItem
        '
        Me.FirmwareToolStripMenuItem.Name = "FirmwareToolStripMenuItem"
        Me.FirmwareToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.FirmwareToolStripMenuItem.Text = "Firmware"
        '
        'CardE1LoopBack
        '
        Me.CardE1LoopBack.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CardE1LoopBackNone, Me.CardE1LoopBackLocal, Me.CardE1LoopBackRemote, Me.DIGITALToolStripMenuItem, Me.METALICToolStripMenuItem, Me.PAYLOADToolStripMenuItem, Me.STBUSToolStripMenuItem})
        Me.CardE1LoopBack.Name = "CardE1LoopBack"
        Me.CardE1LoopBack.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardE1LoopBack.Size = New System.Drawing.Size(177, 22)
        Me.CardE1LoopBack.Text = "E1LoopBack"
        '
        'CardE1LoopBackNone
        '
        Me.CardE1LoopBackNone.Checked = True
        Me.CardE1LoopBackNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CardE1LoopBackNone.Name = "CardE1LoopBackNone"
        Me.CardE1LoopBackNone.Size = New System.Drawing.Size(120, 22)
        Me.CardE1LoopBackNone.Text = "NONE"
        '
        'CardE1LoopBackLocal
        '
        Me.CardE1LoopBackLocal.Name = "CardE1LoopBackLocal"
        Me.CardE1LoopBackLocal.Size = New System.Drawing.Size(120, 22)
        Me.CardE1LoopBackLocal.Text = "LOCAL"
        '
        'CardE1LoopBackRemote
        '
        Me.CardE1LoopBackRemote.Name = "CardE1LoopBackRemote"
        Me.CardE1LoopBackRemote.Size = New System.Drawing.Size(120, 22)
        Me.CardE1LoopBackRemote.Text = "REMOTE"
        '
        'DIGITALToolStripMenuItem
        '
        Me.DIGITALToolStripMenuItem.Name = "DIGITALToolStripMenuItem"
        Me.DIGITALToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.DIGITALToolStripMenuItem.Text = "DIGITAL"
        '
        'METALICToolStripMenuItem
        '
        Me.METALICToolStripMenuItem.Name = "METALICToolStripMenuItem"
        Me.METALICToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.METALICToolStripMenuItem.Text = "METALIC"
        '
        'PAYLOADToolStripMenuItem
        '
        Me.PAYLOADToolStripMenuItem.Name = "PAYLOADToolStripMenuItem"
        Me.PAYLOADToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.PAYLOADToolStripMenuItem.Text = "PAYLOAD"
        '
        'STBUSToolStripMenuItem
        '
        Me.STBUSToolStripMenuItem.Name = "STBUSToolStripMenuItem"
        Me.STBUSToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.STBUSToolStripMenuItem.Text = "STBUS"
        '
        'CardResetMSP
        '
        Me.CardResetMSP.Name = "CardResetMSP"
        Me.CardResetMSP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardResetMSP.Size = New System.Drawing.Size(177, 22)
        Me.CardResetMSP.Text = "ResetMSP"
        '
        'CardResetE1
        '
        Me.CardResetE1.Image = CType(resources.GetObject("CardResetE1.Image"), System.Drawing.Image)
        Me.CardResetE1.Name = "CardResetE1"
        Me.CardResetE1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CardResetE1.Size = New System.Drawing.Size(177, 22)
        Me.CardResetE1.Text = "ResetE1"
        '
        'WatchdogtimestateToolStripMenuItem
        '
        Me.WatchdogtimestateToolStripMenuItem.Name = "WatchdogtimestateToolStripMenuItem"
        Me.WatchdogtimestateToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.WatchdogtimestateToolStripMenuItem.Text = "WatchDog Timer"
        '
        'AddStateToolStripMenuItem
        '
        Me.AddStateToolStripMenuItem.Name = "AddStateToolStripMenuItem"
        Me.AddStateToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AddStateToolStripMenuItem.Text = "Add State"
        '
        'StartSaveCardDataToolStripMenuItem
        '
        Me.StartSaveCardDataToolStripMenuItem.Name = "StartSaveCardDataToolStripMenuItem"
        Me.StartSaveCardDataToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.StartSaveCardDataToolStripMenuItem.Text = "Start Save Card Data"
        '
        'StopSaveCardDataToolStripMenuItem
        '
        Me.StopSaveCardDataToolStripMenuItem.Name = "StopSaveCardDataToolStripMenuItem"
        Me.StopSaveCardDataToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.StopSaveCardDataToolStripMenuItem.Text = "Stop Save Card Data"
        '
        'ChannelDisConnectWatcher
        '
        Me.ChannelDisConnectWatcher.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelDisConnectWatcher.Name = "ChannelDisConnectWatcher"
        Me.ChannelDisConnectWatcher.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelDisConnectWatcher.Size = New System.Drawing.Size(204, 22)
        Me.ChannelDisConnectWatcher.Text = "بررسی قطعی خط"
        '
        'ServerRefreshStatus
        '
        Me.ServerRefreshStatus.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ServerRefreshStatus.Image = CType(resources.GetObject("ServerRefreshStatus.Image"), System.Drawing.Image)
        Me.ServerRefreshStatus.Name = "ServerRefreshStatus"
        Me.ServerRefreshStatus.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ServerRefreshStatus.Size = New System.Drawing.Size(204, 22)
        Me.ServerRefreshStatus.Text = "بروز رسانی وضعیت"
        '
        'ServerCardsList
        '
        Me.ServerCardsList.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ServerCardsList.Image = CType(resources.GetObject("ServerCardsList.Image"), System.Drawing.Image)
        Me.ServerCardsList.Name = "ServerCardsList"
        Me.ServerCardsList.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ServerCardsList.Size = New System.Drawing.Size(204, 22)
        Me.ServerCardsList.Text = "لیست کارتها"
        '
        'Channelsp2
        '
        Me.Channelsp2.Name = "Channelsp2"
        Me.Channelsp2.Size = New System.Drawing.Size(201, 6)
        '
        'ChannelChangeSaveMode
        '
        Me.ChannelChangeSaveMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefHoxToolStripMenuItem, Me.HookToolStripMenuItem, Me.HoxToolStripMenuItem, Me.NoneToolStripMenuItem1, Me.AdvancedVoxSettingToolStripMenuItem})
        Me.ChannelChangeSaveMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelChangeSaveMode.Name = "ChannelChangeSaveMode"
        Me.ChannelChangeSaveMode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelChangeSaveMode.Size = New System.Drawing.Size(204, 22)
        Me.ChannelChangeSaveMode.Text = "تغییر شیوه ضبط"
        '
        'DefHoxToolStripMenuItem
        '
        Me.DefHoxToolStripMenuItem.Name = "DefHoxToolStripMenuItem"
        Me.DefHoxToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DefHoxToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.DefHoxToolStripMenuItem.Text = "DEFHOX"
        '
        'HookToolStripMenuItem
        '
        Me.HookToolStripMenuItem.Name = "HookToolStripMenuItem"
        Me.HookToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HookToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HookToolStripMenuItem.Text = "HOOK"
        '
        'HoxToolStripMenuItem
        '
        Me.HoxToolStripMenuItem.Name = "HoxToolStripMenuItem"
        Me.HoxToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HoxToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HoxToolStripMenuItem.Text = "HOX"
        '
        'NoneToolStripMenuItem1
        '
        Me.NoneToolStripMenuItem1.Name = "NoneToolStripMenuItem1"
        Me.NoneToolStripMenuItem1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NoneToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.NoneToolStripMenuItem1.Text = "NONE"
        '
        'AdvancedVoxSettingToolStripMenuItem
        '
        Me.AdvancedVoxSettingToolStripMenuItem.Name = "AdvancedVoxSettingToolStripMenuItem"
        Me.AdvancedVoxSettingToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AdvancedVoxSettingToolStripMenuItem.Text = "Advanced vox setting"
        '
        'ChannelComment
        '
        Me.ChannelComment.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelComment.Image = CType(resources.GetObject("ChannelComment.Image"), System.Drawing.Image)
        Me.ChannelComment.Name = "ChannelComment"
        Me.ChannelComment.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelComment.Size = New System.Drawing.Size(204, 22)
        Me.ChannelComment.Text = "توضیحات"
        '
        'ServerRecorderSetting
        '
        Me.ServerRecorderSetting.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ServerRecorderSetting.Image = CType(resources.GetObject("ServerRecorderSetting.Image"), System.Drawing.Image)
        Me.ServerRecorderSetting.Name = "ServerRecorderSetting"
        Me.ServerRecorderSetting.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ServerRecorderSetting.Size = New System.Drawing.Size(204, 22)
        Me.ServerRecorderSetting.Text = "تنظیمات ضبط کننده"
        '
        'ChannelOnlineAddToCartable
        '
        Me.ChannelOnlineAddToCartable.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ChannelOnlineAddToCartable.Image = CType(resources.GetObject("ChannelOnlineAddToCartable.Image"), System.Drawing.Image)
        Me.ChannelOnlineAddToCartable.Name = "ChannelOnlineAddToCartable"
        Me.ChannelOnlineAddToCartable.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelOnlineAddToCartable.Size = New System.Drawing.Size(204, 22)
        Me.ChannelOnlineAddToCartable.Text = "اضافه کردن به کارتابلها"
        '
        'ChannelSp1
        '
        Me.ChannelSp1.Name = "ChannelSp1"
        Me.ChannelSp1.Size = New System.Drawing.Size(201, 6)
        '
        'ChannelHWToolStripMenuItem
        '
        Me.ChannelHWToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChannelSetLedState, Me.ChannelE1ChannelLoopBack, Me.SendModeToolStripMenuItem, Me.TestToolStripMenuItem})
        Me.ChannelHWToolStripMenuItem.Name = "ChannelHWToolStripMenuItem"
        Me.ChannelHWToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelHWToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ChannelHWToolStripMenuItem.Text = "تست سخت افزار"
        '
        'ChannelSetLedState
        '
        Me.ChannelSetLedState.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.REDToolStripMenuItem, Me.GREENToolStripMenuItem, Me.OFFToolStripMenuItem, Me.FASTGREENBLINKToolStripMenuItem, Me.SLOWGREENBLINKToolStripMenuItem, Me.FASTREDBLINKToolStripMenuItem, Me.SLOWREDBLINKToolStripMenuItem, Me.GREENREDBLINKToolStripMenuItem})
        Me.ChannelSetLedState.Name = "ChannelSetLedState"
        Me.ChannelSetLedState.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelSetLedState.ShowShortcutKeys = False
        Me.ChannelSetLedState.Size = New System.Drawing.Size(176, 22)
        Me.ChannelSetLedState.Text = "Change led state to"
        '
        'REDToolStripMenuItem
        '
        Me.REDToolStripMenuItem.Name = "REDToolStripMenuItem"
        Me.REDToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.REDToolStripMenuItem.Text = "RED"
        '
        'GREENToolStripMenuItem
        '
        Me.GREENToolStripMenuItem.Name = "GREENToolStripMenuItem"
        Me.GREENToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.GREENToolStripMenuItem.Text = "GREEN"
        '
        'OFFToolStripMenuItem
        '
        Me.OFFToolStripMenuItem.Name = "OFFToolStripMenuItem"
        Me.OFFToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.OFFToolStripMenuItem.Text = "OFF"
        '
        'FASTGREENBLINKToolStripMenuItem
        '
        Me.FASTGREENBLINKToolStripMenuItem.Name = "FASTGREENBLINKToolStripMenuItem"
        Me.FASTGREENBLINKToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FASTGREENBLINKToolStripMenuItem.Text = "FAST GREEN BLINK"
        '
        'SLOWGREENBLINKToolStripMenuItem
        '
        Me.SLOWGREENBLINKToolStripMenuItem.Name = "SLOWGREENBLINKToolStripMenuItem"
        Me.SLOWGREENBLINKToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SLOWGREENBLINKToolStripMenuItem.Text = "SLOW GREEN BLINK"
        '
        'FASTREDBLINKToolStripMenuItem
        '
        Me.FASTREDBLINKToolStripMenuItem.Name = "FASTREDBLINKToolStripMenuItem"
        Me.FASTREDBLINKToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FASTREDBLINKToolStripMenuItem.Text = "FAST RED BLINK"
        '
        'SLOWREDBLINKToolStripMenuItem
        '
        Me.SLOWREDBLINKToolStripMenuItem.Name = "SLOWREDBLINKToolStripMenuItem"
        Me.SLOWREDBLINKToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SLOWREDBLINKToolStripMenuItem.Text = "SLOW RED BLINK"
        '
        'GREENREDBLINKToolStripMenuItem
        '
        Me.GREENREDBLINKToolStripMenuItem.Name = "GREENREDBLINKToolStripMenuItem"
        Me.GREENREDBLINKToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.GREENREDBLINKToolStripMenuItem.Text = "GREEN RED BLINK"
        '
        'ChannelE1ChannelLoopBack
        '
        Me.ChannelE1ChannelLoopBack.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChannelE1LoopBackLocal, Me.mnuChannelE1LoopBackRemote, Me.mnuChannelE1LoopBackNone})
        Me.ChannelE1ChannelLoopBack.Name = "ChannelE1ChannelLoopBack"
        Me.ChannelE1ChannelLoopBack.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChannelE1ChannelLoopBack.Size = New System.Drawing.Size(176, 22)
        Me.ChannelE1ChannelLoopBack.Text = "E1 Channel LoopBack"
        '
        'mnuChannelE1LoopBackLocal
        '
        Me.mnuChannelE1LoopBackLocal.Name = "mnuChannelE1LoopBackLocal"
        Me.mnuChannelE1LoopBackLocal.Size = New System.Drawing.Size(111, 22)
        Me.mnuChannelE1LoopBackLocal.Text = "Local"
        '
        'mnuChannelE1LoopBackRemote
        '
        Me.mnuChannelE1LoopBackRemote.Name = "mnuChannelE1LoopBackRemote"
        Me.mnuChannelE1LoopBackRemote.Size = New System.Drawing.Size(111, 22)
        Me.mnuChannelE1LoopBackRemote.Text = "Remote"
        '
        'mnuChannelE1LoopBackNone
        '
        Me.mnuChannelE1LoopBackNone.Name = "mnuChannelE1LoopBackNone"
        Me.mnuChannelE1LoopBackNone.Size = New System.Drawing.Size(111, 22)
        Me.mnuChannelE1LoopBackNone.Text = "None"
        '
        'SendModeToolStripMenuItem
        '
        Me.SendModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SlienceToolStripMenuItem, Me.IncrementalToolStripMenuItem, Me.FileOneToolStripMenuItem, Me.FileForEvetToolStripMenuItem})
        Me.SendModeToolStripMenuItem.Name = "SendModeToolStripMenuItem"
        Me.SendModeToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SendModeToolStripMenuItem.Text = "Send Mode"
        '
        'SlienceToolStripMenuItem
        '
        Me.SlienceToolStripMenuItem.Name = "SlienceToolStripMenuItem"
        Me.SlienceToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.SlienceToolStripMenuItem.Text = "Slience"
        '
        'IncrementalToolStripMenuItem
        '
        Me.IncrementalToolStripMenuItem.Name = "IncrementalToolStripMenuItem"
        Me.IncrementalToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncrementalToolStripMenuItem.Text = "Incremental"
        '
        'FileOneToolStripMenuItem
        '
        Me.FileOneToolStripMenuItem.Name = "FileOneToolStripMenuItem"
        Me.FileOneToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.FileOneToolStripMenuItem.Text = "File one"
        '
        'FileForEvetToolStripMenuItem
        '
        Me.FileForEvetToolStripMenuItem.Name = "FileForEvetToolStripMenuItem"
        Me.FileForEvetToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.FileForEvetToolStripMenuItem.Text = "File for ever"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TestToolStripMenuItem.Text = "Test"
        '
        'ShowInActiveItemsToolStripMenuItem
        '
        Me.ShowInActiveItemsToolStripMenuItem.Name = "ShowInActiveItemsToolStripMenuItem"
        Me.ShowInActiveItemsToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ShowInActiveItemsToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ShowInActiveItemsToolStripMenuItem.Text = "نمایش کارتهای غیر فعال"
        Me.ShowInActiveItemsToolStripMenuItem.Visible = False
        '
        'AutoCheckChannelToolStripMenuItem
        '
        Me.AutoCheckChannelToolStripMenuItem.Name = "AutoCheckChannelToolStripMenuItem"
        Me.AutoCheckChannelToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.AutoCheckChannelToolStripMenuItem.Text = "Auto Check Channels state"
        Me.AutoCheckChannelToolStripMenuItem.Visible = False
        '
        'bw
        '
        Me.bw.WorkerReportsProgress = True
        Me.bw.WorkerSupportsCancellation = True
        '
        'Tv
        '
        Me.Tv.BackColor = System.Drawing.SystemColors.Control
        Me.Tv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tv.CheckBoxes = True
        Me.Tv.ContextMenuStrip = Me.cmsCards
        Me.Tv.Cursor = System.Windows.Forms.Cursors.Default
        Me.Tv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tv.FullRowSelect = True
        Me.Tv.HideSelection = False
        Me.Tv.HotTracking = True
        Me.Tv.ImageIndex = 0
        Me.Tv.ImageList = Me.imgNORDAREXObject
        Me.Tv.LabelEdit = True
        Me.Tv.Location = New System.Drawing.Point(0, 0)
        Me.Tv.Name = "Tv"
        TreeNode1.ImageIndex = 25
        TreeNode1.Name = "Node0"
        TreeNode1.SelectedImageKey = "servers.png"
        TreeNode1.StateImageKey = "(none)"
        TreeNode1.Text = "Recorder Servers"
        Me.Tv.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.Tv.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Tv.RightToLeftLayout = True
        Me.Tv.SelectedImageIndex = 1
        Me.Tv.ShowNodeToolTips = True
        Me.Tv.Size = New System.Drawing.Size(209, 412)
        Me.Tv.StateImageList = Me.imgNORDAREXObjectState
        Me.Tv.TabIndex = 0
        '
        'imgNORDAREXObjectState
        '
        Me.imgNORDAREXObjectState.ImageStream = CType(resources.GetObject("imgNORDAREXObjectState.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' No .resx came with the code: blank placeholders for the 2 images named below.
        If Me.imgNORDAREXObjectState.Images.Count = 0 Then Me.imgNORDAREXObjectState.Images.AddRange(Enumerable.Range(0, 2).Select(Function(i) CType(New System.Drawing.Bitmap(16, 16), System.Drawing.Image)).ToArray())
        Me.imgNORDAREXObjectState.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.imgNORDAREXObjectState.Images.SetKeyName(0, Empty)
        Me.imgNORDAREXObjectState.Images.SetKeyName(1, "graph0-16x16.png")
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(0, 0)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(79, 13)
        Me.lblComment.TabIndex = 7
        Me.lblComment.Text = "[No Comments]"
        '
        'pnlTv
        '
        Me.pnlTv.Controls.Add(Me.Tv)
        Me.pnlTv.Controls.Add(Me.picOpenCards)
        Me.pnlTv.Controls.Add(Me.PictureBox1)
        Me.pnlTv.Controls.Add(Me.pb)
        Me.pnlTv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTv.Location = New System.Drawing.Point(0, 0)
        Me.pnlTv.Name = "pnlTv"
        Me.pnlTv.Size = New System.Drawing.Size(209, 426)
        Me.pnlTv.TabIndex = 6
        '
        'picOpenCards
        '
        Me.picOpenCards.Image = CType(resources.GetObject("picOpenCards.Image"), System.Drawing.Image)
        Me.picOpenCards.Location = New System.Drawing.Point(3, 3)
        Me.picOpenCards.Name = "picOpenCards"
        Me.picOpenCards.Size = New System.Drawing.Size(30, 32)
        Me.picOpenCards.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOpenCards.TabIndex = 3
        Me.picOpenCards.TabStop = False
        Me.picOpenCards.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(55, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(93, 92)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pb.Location = New System.Drawing.Point(0, 412)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(209, 14)
        Me.pb.TabIndex = 1
        Me.pb.Visible = False
        '
        'bwOpenCards
        '
        Me.bwOpenCards.WorkerReportsProgress = True
        Me.bwOpenCards.WorkerSupportsCancellation = True
        '
        'UcObneTorClient1
        '
        Me.UcObneTorClient1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcObneTorClient1.BackColor = System.Drawing.Color.Transparent
        Me.UcObneTorClient1.BackgroundImage = CType(resources.GetObject("UcObneTorClient1.BackgroundImage"), System.Drawing.Image)
        Me.UcObneTorClient1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcObneTorClient1.IsConnected = False
        Me.UcObneTorClient1.Location = New System.Drawing.Point(162, 3)
        Me.UcObneTorClient1.Name = "UcObneTorClient1"
        Me.UcObneTorClient1.Retry = True
        Me.UcObneTorClient1.ServerName = "LocalHost"
        Me.UcObneTorClient1.Size = New System.Drawing.Size(44, 35)
        Me.UcObneTorClient1.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlTv)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblComment)
        Me.SplitContainer1.Size = New System.Drawing.Size(209, 457)
        Me.SplitContainer1.SplitterDistance = 426
        Me.SplitContainer1.TabIndex = 8
        '
        'ucRecorderStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.UcObneTorClient1)
        Me.Name = "ucRecorderStatus"
        Me.Size = New System.Drawing.Size(209, 457)
        Me.cmsCards.ResumeLayout(False)
        Me.pnlTv.ResumeLayout(False)
        CType(Me.picOpenCards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
