Partial Class mdiRecordsList
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiRecordsList))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.fbdlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.tssError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssOk = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssWarning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblPicWait = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssPicSearch = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblSearch = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssPicOther = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssMsgOther = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblCCWait = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblCC = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblFaxWait = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblFax = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssUpdate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblCartablsWait = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblCartabls = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblBlackListWait = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblBlackList = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip()
        Me.tsbNavigator = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnFirst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtCount = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblMorgue = New System.Windows.Forms.ToolStripLabel()
        Me.cmbActiveCallInfo = New System.Windows.Forms.ToolStripComboBox()
        Me.ImageListChannelState = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerSignal = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDC = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.lblLicenseSupport = New System.Windows.Forms.Label()
        Me.chBoxInAllTable = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tslbldate = New System.Windows.Forms.Label()
        Me.btnAdvSearch = New System.Windows.Forms.Button()
        Me.imgSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.fdp = New Atf.UI.DateTimeSelector()
        Me.tstxt = New System.Windows.Forms.ComboBox()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnPlayAll = New System.Windows.Forms.Button()
        Me.lblPlayCount = New System.Windows.Forms.Label()
        Me.pnlMediaPlayer = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.bwSaveModes = New System.ComponentModel.BackgroundWorker()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.splRecordsComment = New System.Windows.Forms.Splitter()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbIMS = New System.Windows.Forms.ToolStripButton()
        Me.btnSetting = New System.Windows.Forms.ToolStripButton()
        Me.btnView = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OnlineShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediaPlayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecorderTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecordsStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsageStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CartableDashboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServiceManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseMamagmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindProgramTargetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbAddressBook = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CompanyPersonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WABFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditRecordListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbWebReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtnNorvivexCoSite = New System.Windows.Forms.ToolStripButton()
        Me.tsbCallCenterMessage = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.tsbRefresh = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiWPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewFaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPropertise = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindTargetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToPhoneBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToCartableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowByteInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnLockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuerySelRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToStereoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.رمزگشاییToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayEncryptedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPlayEncryptedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ShowUsedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPhoneBookNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowServerNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCardIdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowChannelIdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowChannelNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCidTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCallTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCallNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowDurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSubscriberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowRingCountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowStartSaveTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowEndSaveTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSWCallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSWCidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPBXCallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPBXCidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowGregorianSaveDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPersianSaveDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSaveTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowWeekDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCommentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMDCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCartableNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowFaxImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPriviewToolStripMenuItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButtonExportToExcel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ExportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectedListForExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAllTablesForExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectedTablesForExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportExcelToPhoneBook = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ssStatus.SuspendLayout()
        Me.tsbNavigator.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlMediaPlayer.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.BackColor = System.Drawing.SystemColors.Control
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssError, Me.tssOk, Me.tssWarning, Me.tssStatus, Me.tsslblPicWait, Me.tsslblMsg, Me.tssPicSearch, Me.tsslblSearch, Me.tssPicOther, Me.tssMsgOther, Me.tsslblCCWait, Me.tsslblCC, Me.tsslblFaxWait, Me.tsslblFax, Me.tssUpdate, Me.tsslblCartablsWait, Me.tsslblCartabls, Me.tsslblBlackListWait, Me.tsslblBlackList})
        Me.ssStatus.Location = New System.Drawing.Point(0, 570)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.ssStatus.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ssStatus.Size = New System.Drawing.Size(1078, 22)
        Me.ssStatus.TabIndex = 17
        '
        'tssError
        '
        Me.tssError.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssError.Name = "tssError"
        Me.tssError.Size = New System.Drawing.Size(0, 17)
        Me.tssError.Text = "ToolStripStatusLabel2"
        Me.tssError.Visible = False
        '
        'tssOk
        '
        Me.tssOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssOk.Name = "tssOk"
        Me.tssOk.Size = New System.Drawing.Size(0, 17)
        Me.tssOk.Text = "ToolStripStatusLabel1"
        Me.tssOk.Visible = False
        '
        'tssWarning
        '
        Me.tssWarning.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssWarning.Name = "tssWarning"
        Me.tssWarning.Size = New System.Drawing.Size(0, 17)
        Me.tssWarning.Visible = False
        '
        'tssStatus
        '
        Me.tssStatus.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tssStatus.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.tssStatus.Name = "tssStatus"
        Me.tssStatus.Size = New System.Drawing.Size(68, 17)
        Me.tssStatus.Text = "Loading..."
        Me.tssStatus.Visible = False
        '
        'tsslblPicWait
        '
        Me.tsslblPicWait.Name = "tsslblPicWait"
        Me.tsslblPicWait.Size = New System.Drawing.Size(0, 17)
        Me.tsslblPicWait.Visible = False
        '
        'tsslblMsg
        '
        Me.tsslblMsg.Name = "tsslblMsg"
        Me.tsslblMsg.Size = New System.Drawing.Size(48, 17)
        Me.tsslblMsg.Text = "Ready..."
        '
        'tssPicSearch
        '
        Me.tssPicSearch.Name = "tssPicSearch"
        Me.tssPicSearch.Size = New System.Drawing.Size(0, 17)
        Me.tssPicSearch.Visible = False
        '
        'tsslblSearch
        '
        Me.tsslblSearch.Name = "tsslblSearch"
        Me.tsslblSearch.Size = New System.Drawing.Size(51, 17)
        Me.tsslblSearch.Text = "Search..."
        Me.tsslblSearch.Visible = False
        '
        'tssPicOther
        '
        Me.tssPicOther.Name = "tssPicOther"
        Me.tssPicOther.Size = New System.Drawing.Size(0, 17)
        Me.tssPicOther.Visible = False
        '
        'tssMsgOther
        '
        Me.tssMsgOther.Name = "tssMsgOther"
        Me.tssMsgOther.Size = New System.Drawing.Size(122, 17)
        Me.tssMsgOther.Text = "Loading Companies..."
        Me.tssMsgOther.Visible = False
        '
        'tsslblCCWait
        '
        Me.tsslblCCWait.Name = "tsslblCCWait"
        Me.tsslblCCWait.Size = New System.Drawing.Size(0, 17)
        Me.tsslblCCWait.Visible = False
        '
        'tsslblCC
        '
        Me.tsslblCC.Name = "tsslblCC"
        Me.tsslblCC.Size = New System.Drawing.Size(78, 17)
        Me.tsslblCC.Text = "Loading CC..."
        Me.tsslblCC.Visible = False
        '
        'tsslblFaxWait
        '
        Me.tsslblFaxWait.Name = "tsslblFaxWait"
        Me.tsslblFaxWait.Size = New System.Drawing.Size(0, 17)
        Me.tsslblFaxWait.Visible = False
        '
        'tsslblFax
        '
        Me.tsslblFax.Name = "tsslblFax"
        Me.tsslblFax.Size = New System.Drawing.Size(80, 17)
        Me.tsslblFax.Text = "Loading Fax..."
        Me.tsslblFax.Visible = False
        '
        'tssUpdate
        '
        Me.tssUpdate.Name = "tssUpdate"
        Me.tssUpdate.Size = New System.Drawing.Size(65, 17)
        Me.tssUpdate.Text = "Updating..."
        Me.tssUpdate.Visible = False
        '
        'tsslblCartablsWait
        '
        Me.tsslblCartablsWait.Name = "tsslblCartablsWait"
        Me.tsslblCartablsWait.Size = New System.Drawing.Size(0, 17)
        Me.tsslblCartablsWait.Visible = False
        '
        'tsslblCartabls
        '
        Me.tsslblCartabls.Name = "tsslblCartabls"
        Me.tsslblCartabls.Size = New System.Drawing.Size(105, 17)
        Me.tsslblCartabls.Text = "Loading Cartabls..."
        Me.tsslblCartabls.Visible = False
        '
        'tsslblBlackListWait
        '
        Me.tsslblBlackListWait.Name = "tsslblBlackListWait"
        Me.tsslblBlackListWait.Size = New System.Drawing.Size(0, 17)
        Me.tsslblBlackListWait.Visible = False
        '
        'tsslblBlackList
        '
        Me.tsslblBlackList.Name = "tsslblBlackList"
        Me.tsslblBlackList.Size = New System.Drawing.Size(108, 17)
        Me.tsslblBlackList.Text = "Loading BlackList..."
        Me.tsslblBlackList.Visible = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(396, 296)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'MenuStripMain
        '
        Me.MenuStripMain.AutoSize = False
        Me.MenuStripMain.BackColor = System.Drawing.Color.Silver
        Me.MenuStripMain.Location = New System.Drawing.Point(0, 107)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStripMain.Size = New System.Drawing.Size(1078, 2)
        Me.MenuStripMain.TabIndex = 27
        Me.MenuStripMain.Text = "NorvivexContactManager"
        '
        'tsbNavigator
        '
        Me.tsbNavigator.AutoSize = False
        Me.tsbNavigator.BackColor = System.Drawing.SystemColors.Control
        Me.tsbNavigator.Dock = System.Windows.Forms.DockStyle.Left
        Me.tsbNavigator.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsbNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator10, Me.tsbtnFirst, Me.ToolStripSeparator8, Me.tsbtnUp, Me.ToolStripSeparator5, Me.txtCount, Me.ToolStripSeparator11, Me.tsbtnDown, Me.ToolStripSeparator9, Me.tsbtnLast, Me.ToolStripSeparator12, Me.lblMorgue, Me.cmbActiveCallInfo})
        Me.tsbNavigator.Location = New System.Drawing.Point(0, 139)
        Me.tsbNavigator.Name = "tsbNavigator"
        Me.tsbNavigator.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsbNavigator.Size = New System.Drawing.Size(74, 360)
        Me.tsbNavigator.TabIndex = 29
        Me.tsbNavigator.Text = "ToolStrip2"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(72, 6)
        '
        'tsbtnFirst
        '
        Me.tsbtnFirst.AutoSize = False
        Me.tsbtnFirst.Font = New System.Drawing.Font("Tahoma", 6.5!)
        Me.tsbtnFirst.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbtnFirst.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbtnFirst.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnFirst.Name = "tsbtnFirst"
        Me.tsbtnFirst.Padding = New System.Windows.Forms.Padding(1)
        Me.tsbtnFirst.Size = New System.Drawing.Size(72, 20)
        Me.tsbtnFirst.Text = "جدیدترین"
        Me.tsbtnFirst.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbtnFirst.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(72, 6)
        '
        'tsbtnUp
        '
        Me.tsbtnUp.AutoSize = False
        Me.tsbtnUp.Font = New System.Drawing.Font("Tahoma", 6.5!)
        Me.tsbtnUp.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbtnUp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnUp.Name = "tsbtnUp"
        Me.tsbtnUp.Padding = New System.Windows.Forms.Padding(1)
        Me.tsbtnUp.Size = New System.Drawing.Size(72, 20)
        Me.tsbtnUp.Text = "Up"
        Me.tsbtnUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(72, 6)
        '
        'txtCount
        '
        Me.txtCount.AutoSize = False
        Me.txtCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCount.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtCount.Margin = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(72, 23)
        Me.txtCount.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(72, 6)
        '
        'tsbtnDown
        '
        Me.tsbtnDown.AutoSize = False
        Me.tsbtnDown.Font = New System.Drawing.Font("Tahoma", 6.5!)
        Me.tsbtnDown.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbtnDown.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDown.Name = "tsbtnDown"
        Me.tsbtnDown.Padding = New System.Windows.Forms.Padding(1)
        Me.tsbtnDown.Size = New System.Drawing.Size(72, 20)
        Me.tsbtnDown.Text = "Down"
        Me.tsbtnDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(72, 6)
        '
        'tsbtnLast
        '
        Me.tsbtnLast.AutoSize = False
        Me.tsbtnLast.Font = New System.Drawing.Font("Tahoma", 6.5!)
        Me.tsbtnLast.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbtnLast.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbtnLast.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnLast.Margin = New System.Windows.Forms.Padding(0, -1, -1, -1)
        Me.tsbtnLast.Name = "tsbtnLast"
        Me.tsbtnLast.Padding = New System.Windows.Forms.Padding(1)
        Me.tsbtnLast.Size = New System.Drawing.Size(73, 20)
        Me.tsbtnLast.Text = "قدیمی ترین"
        Me.tsbtnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbtnLast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(72, 6)
        '
        'lblMorgue
        '
        Me.lblMorgue.AutoSize = False
        Me.lblMorgue.Font = New System.Drawing.Font("Tahoma", 6.5!)
        Me.lblMorgue.Name = "lblMorgue"
        Me.lblMorgue.Size = New System.Drawing.Size(72, 20)
        Me.lblMorgue.Text = "لیست فعال"
        '
        'cmbActiveCallInfo
        '
        Me.cmbActiveCallInfo.AutoSize = False
        Me.cmbActiveCallInfo.DropDownHeight = 70
        Me.cmbActiveCallInfo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActiveCallInfo.DropDownWidth = 110
        Me.cmbActiveCallInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbActiveCallInfo.IntegralHeight = False
        Me.cmbActiveCallInfo.MaxDropDownItems = 5
        Me.cmbActiveCallInfo.Name = "cmbActiveCallInfo"
        Me.cmbActiveCallInfo.Size = New System.Drawing.Size(70, 22)
        '
        'ImageListChannelState
        '
        AddBlankImages(Me.ImageListChannelState, 23)
        Me.ImageListChannelState.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.ImageListChannelState.Images.SetKeyName(0, "RunningServer.bmp")
        Me.ImageListChannelState.Images.SetKeyName(1, "StoppedServer.bmp")
        Me.ImageListChannelState.Images.SetKeyName(2, "Card-Online.bmp")
        Me.ImageListChannelState.Images.SetKeyName(3, "Card-Offline.bmp")
        Me.ImageListChannelState.Images.SetKeyName(4, "Channel-Offline.bmp")
        Me.ImageListChannelState.Images.SetKeyName(5, "Channel-OffHookBig.bmp")
        Me.ImageListChannelState.Images.SetKeyName(6, "TVSOnlineClient.ico")
        Me.ImageListChannelState.Images.SetKeyName(7, "Recovered_Png_52.PNG")
        Me.ImageListChannelState.Images.SetKeyName(8, "Recovered_Png_38.PNG")
        Me.ImageListChannelState.Images.SetKeyName(9, "error0.ico")
        Me.ImageListChannelState.Images.SetKeyName(10, "Channel-OnHookBig.bmp")
        Me.ImageListChannelState.Images.SetKeyName(11, "Channel-Online.bmp")
        Me.ImageListChannelState.Images.SetKeyName(12, "led_red.ico")
        Me.ImageListChannelState.Images.SetKeyName(13, "Error.bmp")
        Me.ImageListChannelState.Images.SetKeyName(14, "Channel-Zero-Recording.bmp")
        Me.ImageListChannelState.Images.SetKeyName(15, "Channel-16-Recording.bmp")
        Me.ImageListChannelState.Images.SetKeyName(16, "lupa.png")
        Me.ImageListChannelState.Images.SetKeyName(17, "Search.png")
        Me.ImageListChannelState.Images.SetKeyName(18, "Recovered_Png_88.PNG")
        Me.ImageListChannelState.Images.SetKeyName(19, "Channel-OffHookBig-Recording.bmp")
        Me.ImageListChannelState.Images.SetKeyName(20, "Channel-OnHookBig-Recording.bmp")
        Me.ImageListChannelState.Images.SetKeyName(21, "Channel-Recording.bmp")
        Me.ImageListChannelState.Images.SetKeyName(22, "Channel-Question.bmp")
        '
        'TimerSignal
        '
        Me.TimerSignal.Interval = 250
        '
        'TimerDC
        '
        Me.TimerDC.Interval = 300
        '
        'pnlSearch
        '
        Me.pnlSearch.AutoScroll = True
        Me.pnlSearch.Controls.Add(Me.lblLicenseSupport)
        Me.pnlSearch.Controls.Add(Me.chBoxInAllTable)
        Me.pnlSearch.Controls.Add(Me.Label1)
        Me.pnlSearch.Controls.Add(Me.tslbldate)
        Me.pnlSearch.Controls.Add(Me.btnAdvSearch)
        Me.pnlSearch.Controls.Add(Me.btnSearch)
        Me.pnlSearch.Controls.Add(Me.fdp)
        Me.pnlSearch.Controls.Add(Me.tstxt)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 109)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(1078, 30)
        Me.pnlSearch.TabIndex = 34
        '
        'lblLicenseSupport
        '
        Me.lblLicenseSupport.AutoSize = True
        Me.lblLicenseSupport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseSupport.ForeColor = System.Drawing.Color.Red
        Me.lblLicenseSupport.Location = New System.Drawing.Point(600, 6)
        Me.lblLicenseSupport.Name = "lblLicenseSupport"
        Me.lblLicenseSupport.Size = New System.Drawing.Size(87, 16)
        Me.lblLicenseSupport.TabIndex = 46
        Me.lblLicenseSupport.Text = "0000/00/00"
        '
        'chBoxInAllTable
        '
        Me.chBoxInAllTable.AutoSize = True
        Me.chBoxInAllTable.Location = New System.Drawing.Point(437, 4)
        Me.chBoxInAllTable.Name = "chBoxInAllTable"
        Me.chBoxInAllTable.Size = New System.Drawing.Size(146, 20)
        Me.chBoxInAllTable.TabIndex = 4
        Me.chBoxInAllTable.Text = "جستجو در کلیه ماهها"
        Me.chBoxInAllTable.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(693, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(307, 16)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "پایان دوره پشتیبانی و خدمات بروزرسانی نرم افزار"
        '
        'tslbldate
        '
        Me.tslbldate.AutoSize = True
        Me.tslbldate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslbldate.Location = New System.Drawing.Point(80, 8)
        Me.tslbldate.Name = "tslbldate"
        Me.tslbldate.Size = New System.Drawing.Size(28, 13)
        Me.tslbldate.TabIndex = 3
        Me.tslbldate.Text = "تاریخ"
        '
        'btnAdvSearch
        '
        Me.btnAdvSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAdvSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdvSearch.Font = New System.Drawing.Font("Tahoma", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvSearch.ForeColor = System.Drawing.Color.Black
        Me.btnAdvSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdvSearch.ImageIndex = 0
        Me.btnAdvSearch.ImageList = Me.imgSearch
        Me.btnAdvSearch.Location = New System.Drawing.Point(317, 4)
        Me.btnAdvSearch.Name = "btnAdvSearch"
        Me.btnAdvSearch.Size = New System.Drawing.Size(114, 21)
        Me.btnAdvSearch.TabIndex = 2
        Me.btnAdvSearch.Text = "جستجوی پیشرفته"
        Me.btnAdvSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAdvSearch.UseVisualStyleBackColor = True
        '
        'imgSearch
        '
        AddBlankImages(Me.imgSearch, 3)
        Me.imgSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.imgSearch.Images.SetKeyName(0, "advanced.ico")
        Me.imgSearch.Images.SetKeyName(1, "Shell32 023.ico")
        Me.imgSearch.Images.SetKeyName(2, "Wmploc 019.ico")
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Font = New System.Drawing.Font("Tahoma", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSearch.ImageIndex = 1
        Me.btnSearch.ImageList = Me.imgSearch
        Me.btnSearch.Location = New System.Drawing.Point(215, 4)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(96, 21)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "جستجوی ساده"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'fdp
        '
        Me.fdp.Location = New System.Drawing.Point(114, 4)
        Me.fdp.Name = "fdp"
        Me.fdp.Size = New System.Drawing.Size(98, 24)
        Me.fdp.TabIndex = 1
        '
        'tstxt
        '
        Me.tstxt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.tstxt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.tstxt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tstxt.ForeColor = System.Drawing.SystemColors.GrayText
        Me.tstxt.Location = New System.Drawing.Point(3, 4)
        Me.tstxt.Name = "tstxt"
        Me.tstxt.Size = New System.Drawing.Size(71, 21)
        Me.tstxt.TabIndex = 0
        Me.tstxt.Text = "واژه جستجو"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.AllowCurrentPage = True
        Me.PrintDialog1.AllowSelection = True
        Me.PrintDialog1.AllowSomePages = True
        Me.PrintDialog1.UseEXDialog = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnPlayAll)
        Me.Panel1.Controls.Add(Me.lblPlayCount)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(5, 65)
        Me.Panel1.TabIndex = 36
        '
        'btnPlayAll
        '
        Me.btnPlayAll.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnPlayAll.Enabled = False
        Me.btnPlayAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayAll.Font = New System.Drawing.Font("Tahoma", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlayAll.ForeColor = System.Drawing.Color.Black
        Me.btnPlayAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPlayAll.ImageKey = "Shell32 137.ico"
        Me.btnPlayAll.ImageList = Me.ImageListChannelState
        Me.btnPlayAll.Location = New System.Drawing.Point(26, 3)
        Me.btnPlayAll.Name = "btnPlayAll"
        Me.btnPlayAll.Size = New System.Drawing.Size(73, 21)
        Me.btnPlayAll.TabIndex = 3
        Me.btnPlayAll.Text = "پخش همه"
        Me.btnPlayAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPlayAll.UseVisualStyleBackColor = True
        '
        'lblPlayCount
        '
        Me.lblPlayCount.AutoSize = True
        Me.lblPlayCount.Enabled = False
        Me.lblPlayCount.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayCount.Location = New System.Drawing.Point(43, 27)
        Me.lblPlayCount.Name = "lblPlayCount"
        Me.lblPlayCount.Size = New System.Drawing.Size(77, 13)
        Me.lblPlayCount.TabIndex = 38
        Me.lblPlayCount.Text = "انتخاب شده : 0"
        '
        'pnlMediaPlayer
        '
        Me.pnlMediaPlayer.ColumnCount = 3
        Me.pnlMediaPlayer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 11.0!))
        Me.pnlMediaPlayer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlMediaPlayer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.pnlMediaPlayer.Controls.Add(Me.Panel1, 0, 0)
        Me.pnlMediaPlayer.Controls.Add(Me.Panel2, 2, 0)
        Me.pnlMediaPlayer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMediaPlayer.Location = New System.Drawing.Point(0, 499)
        Me.pnlMediaPlayer.Name = "pnlMediaPlayer"
        Me.pnlMediaPlayer.RowCount = 1
        Me.pnlMediaPlayer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlMediaPlayer.Size = New System.Drawing.Size(1078, 71)
        Me.pnlMediaPlayer.TabIndex = 37
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1073, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(2, 65)
        Me.Panel2.TabIndex = 37
        '
        'PageSetupDialog1
        '
        Me.PageSetupDialog1.EnableMetric = True
        '
        'splRecordsComment
        '
        Me.splRecordsComment.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splRecordsComment.Location = New System.Drawing.Point(74, 496)
        Me.splRecordsComment.Name = "splRecordsComment"
        Me.splRecordsComment.Size = New System.Drawing.Size(1004, 3)
        Me.splRecordsComment.TabIndex = 41
        Me.splRecordsComment.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbIMS, Me.btnSetting, Me.btnView, Me.tsbAddressBook, Me.tsbWebReport, Me.ToolStripBtnNorvivexCoSite})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1078, 53)
        Me.ToolStrip1.TabIndex = 43
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbIMS
        '
        Me.tsbIMS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbIMS.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbIMS.Image = CType(resources.GetObject("tsbIMS.Image"), System.Drawing.Image)
        Me.tsbIMS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIMS.Name = "tsbIMS"
        Me.tsbIMS.Size = New System.Drawing.Size(68, 50)
        Me.tsbIMS.Text = "IMS (CRM)"
        Me.tsbIMS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbIMS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbIMS.ToolTipText = "خروج"
        '
        'btnSetting
        '
        Me.btnSetting.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetting.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSetting.Image = CType(resources.GetObject("btnSetting.Image"), System.Drawing.Image)
        Me.btnSetting.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(51, 50)
        Me.btnSetting.Text = "Setting"
        Me.btnSetting.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSetting.ToolTipText = "تنظیمات"
        '
        'btnView
        '
        Me.btnView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlineShowToolStripMenuItem, Me.MediaPlayerToolStripMenuItem, Me.tsbSearch, Me.RecorderTestToolStripMenuItem, Me.tsbInfo, Me.CartableDashboardToolStripMenuItem, Me.ServiceManagementToolStripMenuItem, Me.LicenseMamagmentToolStripMenuItem, Me.FindProgramTargetToolStripMenuItem, Me.ViewLogToolStripMenuItem, Me.tsbHelp, Me.AboutToolStripMenuItem, Me.GeneralSettingsToolStripMenuItem})
        Me.btnView.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnView.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnView.Image = CType(resources.GetObject("btnView.Image"), System.Drawing.Image)
        Me.btnView.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(62, 50)
        Me.btnView.Text = "Options"
        Me.btnView.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'OnlineShowToolStripMenuItem
        '
        Me.OnlineShowToolStripMenuItem.Checked = True
        Me.OnlineShowToolStripMenuItem.CheckOnClick = True
        Me.OnlineShowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnlineShowToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OnlineShowToolStripMenuItem.Name = "OnlineShowToolStripMenuItem"
        Me.OnlineShowToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.OnlineShowToolStripMenuItem.Text = "Online Show"
        '
        'MediaPlayerToolStripMenuItem
        '
        Me.MediaPlayerToolStripMenuItem.Checked = True
        Me.MediaPlayerToolStripMenuItem.CheckOnClick = True
        Me.MediaPlayerToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MediaPlayerToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MediaPlayerToolStripMenuItem.Name = "MediaPlayerToolStripMenuItem"
        Me.MediaPlayerToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.MediaPlayerToolStripMenuItem.Text = "Media Player"
        '
        'tsbSearch
        '
        Me.tsbSearch.Checked = True
        Me.tsbSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(184, 22)
        Me.tsbSearch.Text = "Search"
        '
        'RecorderTestToolStripMenuItem
        '
        Me.RecorderTestToolStripMenuItem.Name = "RecorderTestToolStripMenuItem"
        Me.RecorderTestToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RecorderTestToolStripMenuItem.Text = "RecorderTest"
        '
        'tsbInfo
        '
        Me.tsbInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecordsStatusToolStripMenuItem, Me.PlayListToolStripMenuItem, Me.UsageStatusToolStripMenuItem})
        Me.tsbInfo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbInfo.Name = "tsbInfo"
        Me.tsbInfo.Size = New System.Drawing.Size(184, 22)
        Me.tsbInfo.Text = "Info."
        '
        'RecordsStatusToolStripMenuItem
        '
        Me.RecordsStatusToolStripMenuItem.Name = "RecordsStatusToolStripMenuItem"
        Me.RecordsStatusToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.RecordsStatusToolStripMenuItem.Text = "Records Status"
        '
        'PlayListToolStripMenuItem
        '
        Me.PlayListToolStripMenuItem.Name = "PlayListToolStripMenuItem"
        Me.PlayListToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.PlayListToolStripMenuItem.Text = "Play list"
        '
        'UsageStatusToolStripMenuItem
        '
        Me.UsageStatusToolStripMenuItem.Name = "UsageStatusToolStripMenuItem"
        Me.UsageStatusToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.UsageStatusToolStripMenuItem.Text = "Usage Status"
        '
        'CartableDashboardToolStripMenuItem
        '
        Me.CartableDashboardToolStripMenuItem.Name = "CartableDashboardToolStripMenuItem"
        Me.CartableDashboardToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CartableDashboardToolStripMenuItem.Text = "CartableDashboard"
        '
        'ServiceManagementToolStripMenuItem
        '
        Me.ServiceManagementToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ServiceManagementToolStripMenuItem.Name = "ServiceManagementToolStripMenuItem"
        Me.ServiceManagementToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ServiceManagementToolStripMenuItem.Text = "&ServiceManagement"
        '
        'LicenseMamagmentToolStripMenuItem
        '
        Me.LicenseMamagmentToolStripMenuItem.Name = "LicenseMamagmentToolStripMenuItem"
        Me.LicenseMamagmentToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.LicenseMamagmentToolStripMenuItem.Text = "LicenseManagment"
        '
        'FindProgramTargetToolStripMenuItem
        '
        Me.FindProgramTargetToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FindProgramTargetToolStripMenuItem.Name = "FindProgramTargetToolStripMenuItem"
        Me.FindProgramTargetToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.FindProgramTargetToolStripMenuItem.Text = "&Find target"
        '
        'ViewLogToolStripMenuItem
        '
        Me.ViewLogToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ViewLogToolStripMenuItem.Name = "ViewLogToolStripMenuItem"
        Me.ViewLogToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ViewLogToolStripMenuItem.Text = "&View Log"
        '
        'tsbHelp
        '
        Me.tsbHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(184, 22)
        Me.tsbHelp.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AboutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'GeneralSettingsToolStripMenuItem
        '
        Me.GeneralSettingsToolStripMenuItem.Name = "GeneralSettingsToolStripMenuItem"
        Me.GeneralSettingsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.GeneralSettingsToolStripMenuItem.Text = "تنظیمات سیستم"
        '
        'tsbAddressBook
        '
        Me.tsbAddressBook.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompanyPersonToolStripMenuItem, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.EditRecordListToolStripMenuItem})
        Me.tsbAddressBook.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbAddressBook.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbAddressBook.Image = CType(resources.GetObject("tsbAddressBook.Image"), System.Drawing.Image)
        Me.tsbAddressBook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddressBook.Name = "tsbAddressBook"
        Me.tsbAddressBook.Size = New System.Drawing.Size(94, 50)
        Me.tsbAddressBook.Text = "Address Book"
        Me.tsbAddressBook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'CompanyPersonToolStripMenuItem
        '
        Me.CompanyPersonToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CompanyPersonToolStripMenuItem.Name = "CompanyPersonToolStripMenuItem"
        Me.CompanyPersonToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CompanyPersonToolStripMenuItem.Text = "Company && Person"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WABFileToolStripMenuItem, Me.ExcelToolStripMenuItem})
        Me.ExportToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'WABFileToolStripMenuItem
        '
        Me.WABFileToolStripMenuItem.Name = "WABFileToolStripMenuItem"
        Me.WABFileToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.WABFileToolStripMenuItem.Text = "WAB File"
        '
        'ExcelToolStripMenuItem
        '
        Me.ExcelToolStripMenuItem.Name = "ExcelToolStripMenuItem"
        Me.ExcelToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ExcelToolStripMenuItem.Text = "Excel"
        '
        'EditRecordListToolStripMenuItem
        '
        Me.EditRecordListToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditRecordListToolStripMenuItem.Name = "EditRecordListToolStripMenuItem"
        Me.EditRecordListToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.EditRecordListToolStripMenuItem.Text = "Refresh Record list"
        '
        'tsbWebReport
        '
        Me.tsbWebReport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbWebReport.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbWebReport.Image = CType(resources.GetObject("tsbWebReport.Image"), System.Drawing.Image)
        Me.tsbWebReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWebReport.Name = "tsbWebReport"
        Me.tsbWebReport.Size = New System.Drawing.Size(78, 50)
        Me.tsbWebReport.Text = "Web Report"
        Me.tsbWebReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbWebReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbWebReport.ToolTipText = "خروج"
        '
        'ToolStripBtnNorvivexCoSite
        '
        Me.ToolStripBtnNorvivexCoSite.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripBtnNorvivexCoSite.ForeColor = System.Drawing.Color.DarkBlue
        Me.ToolStripBtnNorvivexCoSite.Image = CType(resources.GetObject("ToolStripBtnNorvivexCoSite.Image"), System.Drawing.Image)
        Me.ToolStripBtnNorvivexCoSite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnNorvivexCoSite.Name = "ToolStripBtnNorvivexCoSite"
        Me.ToolStripBtnNorvivexCoSite.Size = New System.Drawing.Size(108, 50)
        Me.ToolStripBtnNorvivexCoSite.Text = "www.vendor.example"
        Me.ToolStripBtnNorvivexCoSite.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripBtnNorvivexCoSite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbCallCenterMessage
        '
        Me.tsbCallCenterMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbCallCenterMessage.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbCallCenterMessage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbCallCenterMessage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCallCenterMessage.Name = "tsbCallCenterMessage"
        Me.tsbCallCenterMessage.Size = New System.Drawing.Size(69, 51)
        Me.tsbCallCenterMessage.Text = "Call Center"
        Me.tsbCallCenterMessage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbCallCenterMessage.Visible = False
        '
        'tsbPrint
        '
        Me.tsbPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbPrint.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(36, 51)
        Me.tsbPrint.Text = "&Print"
        Me.tsbPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbPrint.ToolTipText = "Print"
        Me.tsbPrint.Visible = False
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AutoSize = False
        Me.ToolStripMain.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRefresh, Me.btnEdit, Me.ViewToolStripMenuItem, Me.tsbCallCenterMessage, Me.tsbPrint, Me.ZoomToolStripMenuItem, Me.PrintPriviewToolStripMenuItem, Me.ToolStripDropDownButtonExportToExcel})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 53)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStripMain.Size = New System.Drawing.Size(1078, 54)
        Me.ToolStripMain.TabIndex = 23
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'tsbRefresh
        '
        Me.tsbRefresh.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbRefresh.ForeColor = System.Drawing.Color.DarkBlue
        Me.tsbRefresh.Image = CType(resources.GetObject("tsbRefresh.Image"), System.Drawing.Image)
        Me.tsbRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefresh.Name = "tsbRefresh"
        Me.tsbRefresh.Size = New System.Drawing.Size(52, 51)
        Me.tsbRefresh.Text = "&Refresh"
        Me.tsbRefresh.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRefresh.ToolTipText = "Refresh"
        '
        'btnEdit
        '
        Me.btnEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWPlay, Me.tsmiGPlay, Me.ViewFaxToolStripMenuItem, Me.tsmiPropertise, Me.PlayInfoToolStripMenuItem, Me.tsmiSendTo, Me.FindTargetToolStripMenuItem, Me.AddToPhoneBookToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.AddToCartableToolStripMenuItem, Me.ShowByteInfoToolStripMenuItem, Me.ArchiveToolStripMenuItem, Me.LockToolStripMenuItem, Me.UnLockToolStripMenuItem, Me.FilterToolStripMenuItem, Me.OnlineToolStripMenuItem, Me.QuerySelRecordsToolStripMenuItem, Me.RepairToolStripMenuItem, Me.رمزگشاییToolStripMenuItem})
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 51)
        Me.btnEdit.Text = "عملیات"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsmiWPlay
        '
        Me.tsmiWPlay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiWPlay.Name = "tsmiWPlay"
        Me.tsmiWPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmiWPlay.Size = New System.Drawing.Size(215, 22)
        Me.tsmiWPlay.Text = "&Play"
        '
        'tsmiGPlay
        '
        Me.tsmiGPlay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiGPlay.Name = "tsmiGPlay"
        Me.tsmiGPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.tsmiGPlay.Size = New System.Drawing.Size(215, 22)
        Me.tsmiGPlay.Text = "Play with &GoldWav"
        '
        'ViewFaxToolStripMenuItem
        '
        Me.ViewFaxToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ViewFaxToolStripMenuItem.Name = "ViewFaxToolStripMenuItem"
        Me.ViewFaxToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ViewFaxToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.ViewFaxToolStripMenuItem.Text = "View &Fax"
        Me.ViewFaxToolStripMenuItem.Visible = False
        '
        'tsmiPropertise
        '
        Me.tsmiPropertise.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiPropertise.Name = "tsmiPropertise"
        Me.tsmiPropertise.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.tsmiPropertise.Size = New System.Drawing.Size(215, 22)
        Me.tsmiPropertise.Text = "Propert&ise"
        '
        'PlayInfoToolStripMenuItem
        '
        Me.PlayInfoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PlayInfoToolStripMenuItem.Name = "PlayInfoToolStripMenuItem"
        Me.PlayInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.PlayInfoToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.PlayInfoToolStripMenuItem.Text = "Play I&nfo"
        '
        'tsmiSendTo
        '
        Me.tsmiSendTo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSendTo.Name = "tsmiSendTo"
        Me.tsmiSendTo.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmiSendTo.Size = New System.Drawing.Size(215, 22)
        Me.tsmiSendTo.Text = "&Send To"
        '
        'FindTargetToolStripMenuItem
        '
        Me.FindTargetToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FindTargetToolStripMenuItem.Name = "FindTargetToolStripMenuItem"
        Me.FindTargetToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.FindTargetToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.FindTargetToolStripMenuItem.Text = "Find Tar&get"
        '
        'AddToPhoneBookToolStripMenuItem
        '
        Me.AddToPhoneBookToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AddToPhoneBookToolStripMenuItem.Name = "AddToPhoneBookToolStripMenuItem"
        Me.AddToPhoneBookToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.AddToPhoneBookToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.AddToPhoneBookToolStripMenuItem.Text = "&Add to PhoneBook"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        '
        'AddToCartableToolStripMenuItem
        '
        Me.AddToCartableToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AddToCartableToolStripMenuItem.Name = "AddToCartableToolStripMenuItem"
        Me.AddToCartableToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.AddToCartableToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.AddToCartableToolStripMenuItem.Text = "Add To Cartable"
        '
        'ShowByteInfoToolStripMenuItem
        '
        Me.ShowByteInfoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowByteInfoToolStripMenuItem.Name = "ShowByteInfoToolStripMenuItem"
        Me.ShowByteInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.ShowByteInfoToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.ShowByteInfoToolStripMenuItem.Text = "File Summery"
        '
        'ArchiveToolStripMenuItem
        '
        Me.ArchiveToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ArchiveToolStripMenuItem.Name = "ArchiveToolStripMenuItem"
        Me.ArchiveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ArchiveToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.ArchiveToolStripMenuItem.Text = "Archive"
        '
        'LockToolStripMenuItem
        '
        Me.LockToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.LockToolStripMenuItem.Name = "LockToolStripMenuItem"
        Me.LockToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.LockToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.LockToolStripMenuItem.Text = "Lock"
        '
        'UnLockToolStripMenuItem
        '
        Me.UnLockToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UnLockToolStripMenuItem.Name = "UnLockToolStripMenuItem"
        Me.UnLockToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UnLockToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.UnLockToolStripMenuItem.Text = "UnLock"
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.FilterToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.FilterToolStripMenuItem.Text = "Filter by..."
        '
        'OnlineToolStripMenuItem
        '
        Me.OnlineToolStripMenuItem.Name = "OnlineToolStripMenuItem"
        Me.OnlineToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.OnlineToolStripMenuItem.Text = "مکالمات همزمان"
        '
        'QuerySelRecordsToolStripMenuItem
        '
        Me.QuerySelRecordsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.QuerySelRecordsToolStripMenuItem.Name = "QuerySelRecordsToolStripMenuItem"
        Me.QuerySelRecordsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.QuerySelRecordsToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.QuerySelRecordsToolStripMenuItem.Text = "Query"
        '
        'RepairToolStripMenuItem
        '
        Me.RepairToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetToStereoToolStripMenuItem})
        Me.RepairToolStripMenuItem.Name = "RepairToolStripMenuItem"
        Me.RepairToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.RepairToolStripMenuItem.Text = "Repair"
        '
        'SetToStereoToolStripMenuItem
        '
        Me.SetToStereoToolStripMenuItem.Name = "SetToStereoToolStripMenuItem"
        Me.SetToStereoToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.SetToStereoToolStripMenuItem.Text = "Set to Stereo"
        '
        'رمزگشاییToolStripMenuItem
        '
        Me.رمزگشاییToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayEncryptedToolStripMenuItem, Me.GPlayEncryptedToolStripMenuItem})
        Me.رمزگشاییToolStripMenuItem.Name = "رمزگشاییToolStripMenuItem"
        Me.رمزگشاییToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.رمزگشاییToolStripMenuItem.Text = "رمزگشایی"
        '
        'PlayEncryptedToolStripMenuItem
        '
        Me.PlayEncryptedToolStripMenuItem.Name = "PlayEncryptedToolStripMenuItem"
        Me.PlayEncryptedToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.PlayEncryptedToolStripMenuItem.Text = "پخش ساده"
        '
        'GPlayEncryptedToolStripMenuItem
        '
        Me.GPlayEncryptedToolStripMenuItem.Name = "GPlayEncryptedToolStripMenuItem"
        Me.GPlayEncryptedToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.GPlayEncryptedToolStripMenuItem.Text = "پخش حرفه ای"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowUsedToolStripMenuItem, Me.ShowToolStripMenuItem, Me.ShowPhoneBookNameToolStripMenuItem, Me.ShowServerNameToolStripMenuItem, Me.ShowCardIdToolStripMenuItem, Me.ShowChannelIdToolStripMenuItem, Me.ShowCidToolStripMenuItem, Me.ShowChannelNameToolStripMenuItem, Me.ShowCidTypeToolStripMenuItem, Me.ShowCallTypeToolStripMenuItem, Me.ShowCallNumberToolStripMenuItem, Me.ShowDurationToolStripMenuItem, Me.ShowSubscriberToolStripMenuItem, Me.ShowRingCountToolStripMenuItem, Me.ShowStartSaveTypeToolStripMenuItem, Me.ShowEndSaveTypeToolStripMenuItem, Me.ShowSWCallToolStripMenuItem, Me.ShowSWCidToolStripMenuItem, Me.ShowPBXCallToolStripMenuItem, Me.ShowPBXCidToolStripMenuItem, Me.ShowGregorianSaveDateToolStripMenuItem, Me.ShowPersianSaveDateToolStripMenuItem, Me.ShowSaveTimeToolStripMenuItem, Me.ShowPathToolStripMenuItem, Me.ShowWeekDayToolStripMenuItem, Me.ShowCommentToolStripMenuItem, Me.ShowMDCToolStripMenuItem, Me.ShowCartableNameToolStripMenuItem, Me.ShowFaxImageToolStripMenuItem})
        Me.ViewToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewToolStripMenuItem.ForeColor = System.Drawing.Color.DarkBlue
        Me.ViewToolStripMenuItem.Image = CType(resources.GetObject("ViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ViewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(47, 51)
        Me.ViewToolStripMenuItem.Text = "View"
        Me.ViewToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ViewToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ShowUsedToolStripMenuItem
        '
        Me.ShowUsedToolStripMenuItem.CheckOnClick = True
        Me.ShowUsedToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowUsedToolStripMenuItem.Name = "ShowUsedToolStripMenuItem"
        Me.ShowUsedToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowUsedToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowUsedToolStripMenuItem.Text = "Show Used"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.CheckOnClick = True
        Me.ShowToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowToolStripMenuItem.Text = "Show Row"
        '
        'ShowPhoneBookNameToolStripMenuItem
        '
        Me.ShowPhoneBookNameToolStripMenuItem.CheckOnClick = True
        Me.ShowPhoneBookNameToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowPhoneBookNameToolStripMenuItem.Name = "ShowPhoneBookNameToolStripMenuItem"
        Me.ShowPhoneBookNameToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowPhoneBookNameToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowPhoneBookNameToolStripMenuItem.Text = "Show PhoneBook Name"
        '
        'ShowServerNameToolStripMenuItem
        '
        Me.ShowServerNameToolStripMenuItem.Name = "ShowServerNameToolStripMenuItem"
        Me.ShowServerNameToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.ShowServerNameToolStripMenuItem.Text = "Show Server Name"
        '
        'ShowCardIdToolStripMenuItem
        '
        Me.ShowCardIdToolStripMenuItem.CheckOnClick = True
        Me.ShowCardIdToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCardIdToolStripMenuItem.Name = "ShowCardIdToolStripMenuItem"
        Me.ShowCardIdToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCardIdToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCardIdToolStripMenuItem.Text = "Show Card Id"
        '
        'ShowChannelIdToolStripMenuItem
        '
        Me.ShowChannelIdToolStripMenuItem.CheckOnClick = True
        Me.ShowChannelIdToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowChannelIdToolStripMenuItem.Name = "ShowChannelIdToolStripMenuItem"
        Me.ShowChannelIdToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowChannelIdToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowChannelIdToolStripMenuItem.Text = "Show Channel Id"
        '
        'ShowCidToolStripMenuItem
        '
        Me.ShowCidToolStripMenuItem.CheckOnClick = True
        Me.ShowCidToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCidToolStripMenuItem.Name = "ShowCidToolStripMenuItem"
        Me.ShowCidToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCidToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCidToolStripMenuItem.Text = "Show Cid"
        '
        'ShowChannelNameToolStripMenuItem
        '
        Me.ShowChannelNameToolStripMenuItem.CheckOnClick = True
        Me.ShowChannelNameToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowChannelNameToolStripMenuItem.Name = "ShowChannelNameToolStripMenuItem"
        Me.ShowChannelNameToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowChannelNameToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowChannelNameToolStripMenuItem.Text = "Show Channel Name"
        '
        'ShowCidTypeToolStripMenuItem
        '
        Me.ShowCidTypeToolStripMenuItem.CheckOnClick = True
        Me.ShowCidTypeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCidTypeToolStripMenuItem.Name = "ShowCidTypeToolStripMenuItem"
        Me.ShowCidTypeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCidTypeToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCidTypeToolStripMenuItem.Text = "Show Cid Type"
        '
        'ShowCallTypeToolStripMenuItem
        '
        Me.ShowCallTypeToolStripMenuItem.CheckOnClick = True
        Me.ShowCallTypeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCallTypeToolStripMenuItem.Name = "ShowCallTypeToolStripMenuItem"
        Me.ShowCallTypeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCallTypeToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCallTypeToolStripMenuItem.Text = "Show Call Type"
        '
        'ShowCallNumberToolStripMenuItem
        '
        Me.ShowCallNumberToolStripMenuItem.CheckOnClick = True
        Me.ShowCallNumberToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCallNumberToolStripMenuItem.Name = "ShowCallNumberToolStripMenuItem"
        Me.ShowCallNumberToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCallNumberToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCallNumberToolStripMenuItem.Text = "Show Call Number"
        '
        'ShowDurationToolStripMenuItem
        '
        Me.ShowDurationToolStripMenuItem.CheckOnClick = True
        Me.ShowDurationToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowDurationToolStripMenuItem.Name = "ShowDurationToolStripMenuItem"
        Me.ShowDurationToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowDurationToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowDurationToolStripMenuItem.Text = "Show Duration"
        '
        'ShowSubscriberToolStripMenuItem
        '
        Me.ShowSubscriberToolStripMenuItem.CheckOnClick = True
        Me.ShowSubscriberToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowSubscriberToolStripMenuItem.Name = "ShowSubscriberToolStripMenuItem"
        Me.ShowSubscriberToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowSubscriberToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowSubscriberToolStripMenuItem.Text = "Show Subscriber"
        '
        'ShowRingCountToolStripMenuItem
        '
        Me.ShowRingCountToolStripMenuItem.CheckOnClick = True
        Me.ShowRingCountToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowRingCountToolStripMenuItem.Name = "ShowRingCountToolStripMenuItem"
        Me.ShowRingCountToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowRingCountToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowRingCountToolStripMenuItem.Text = "Show Ring Time"
        '
        'ShowStartSaveTypeToolStripMenuItem
        '
        Me.ShowStartSaveTypeToolStripMenuItem.CheckOnClick = True
        Me.ShowStartSaveTypeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowStartSaveTypeToolStripMenuItem.Name = "ShowStartSaveTypeToolStripMenuItem"
        Me.ShowStartSaveTypeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowStartSaveTypeToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowStartSaveTypeToolStripMenuItem.Text = "Show Start Save Type"
        '
        'ShowEndSaveTypeToolStripMenuItem
        '
        Me.ShowEndSaveTypeToolStripMenuItem.CheckOnClick = True
        Me.ShowEndSaveTypeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowEndSaveTypeToolStripMenuItem.Name = "ShowEndSaveTypeToolStripMenuItem"
        Me.ShowEndSaveTypeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowEndSaveTypeToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowEndSaveTypeToolStripMenuItem.Text = "Show End Save Type"
        '
        'ShowSWCallToolStripMenuItem
        '
        Me.ShowSWCallToolStripMenuItem.CheckOnClick = True
        Me.ShowSWCallToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowSWCallToolStripMenuItem.Name = "ShowSWCallToolStripMenuItem"
        Me.ShowSWCallToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowSWCallToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowSWCallToolStripMenuItem.Text = "Show SW Call"
        '
        'ShowSWCidToolStripMenuItem
        '
        Me.ShowSWCidToolStripMenuItem.CheckOnClick = True
        Me.ShowSWCidToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowSWCidToolStripMenuItem.Name = "ShowSWCidToolStripMenuItem"
        Me.ShowSWCidToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowSWCidToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowSWCidToolStripMenuItem.Text = "Show SW Cid"
        '
        'ShowPBXCallToolStripMenuItem
        '
        Me.ShowPBXCallToolStripMenuItem.CheckOnClick = True
        Me.ShowPBXCallToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowPBXCallToolStripMenuItem.Name = "ShowPBXCallToolStripMenuItem"
        Me.ShowPBXCallToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowPBXCallToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowPBXCallToolStripMenuItem.Text = "Show PBX Call"
        '
        'ShowPBXCidToolStripMenuItem
        '
        Me.ShowPBXCidToolStripMenuItem.CheckOnClick = True
        Me.ShowPBXCidToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowPBXCidToolStripMenuItem.Name = "ShowPBXCidToolStripMenuItem"
        Me.ShowPBXCidToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowPBXCidToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowPBXCidToolStripMenuItem.Text = "Show PBX Cid"
        '
        'ShowGregorianSaveDateToolStripMenuItem
        '
        Me.ShowGregorianSaveDateToolStripMenuItem.CheckOnClick = True
        Me.ShowGregorianSaveDateToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowGregorianSaveDateToolStripMenuItem.Name = "ShowGregorianSaveDateToolStripMenuItem"
        Me.ShowGregorianSaveDateToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowGregorianSaveDateToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowGregorianSaveDateToolStripMenuItem.Text = "Show Gregorian Save Date"
        '
        'ShowPersianSaveDateToolStripMenuItem
        '
        Me.ShowPersianSaveDateToolStripMenuItem.CheckOnClick = True
        Me.ShowPersianSaveDateToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowPersianSaveDateToolStripMenuItem.Name = "ShowPersianSaveDateToolStripMenuItem"
        Me.ShowPersianSaveDateToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowPersianSaveDateToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowPersianSaveDateToolStripMenuItem.Text = "Show Persian Save Date"
        '
        'ShowSaveTimeToolStripMenuItem
        '
        Me.ShowSaveTimeToolStripMenuItem.CheckOnClick = True
        Me.ShowSaveTimeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowSaveTimeToolStripMenuItem.Name = "ShowSaveTimeToolStripMenuItem"
        Me.ShowSaveTimeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowSaveTimeToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowSaveTimeToolStripMenuItem.Text = "Show Save Time"
        '
        'ShowPathToolStripMenuItem
        '
        Me.ShowPathToolStripMenuItem.CheckOnClick = True
        Me.ShowPathToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowPathToolStripMenuItem.Name = "ShowPathToolStripMenuItem"
        Me.ShowPathToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowPathToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowPathToolStripMenuItem.Text = "Show Path"
        '
        'ShowWeekDayToolStripMenuItem
        '
        Me.ShowWeekDayToolStripMenuItem.CheckOnClick = True
        Me.ShowWeekDayToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowWeekDayToolStripMenuItem.Name = "ShowWeekDayToolStripMenuItem"
        Me.ShowWeekDayToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowWeekDayToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowWeekDayToolStripMenuItem.Text = "Show WeekDay"
        '
        'ShowCommentToolStripMenuItem
        '
        Me.ShowCommentToolStripMenuItem.CheckOnClick = True
        Me.ShowCommentToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCommentToolStripMenuItem.Name = "ShowCommentToolStripMenuItem"
        Me.ShowCommentToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCommentToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCommentToolStripMenuItem.Text = "Show Comment"
        '
        'ShowMDCToolStripMenuItem
        '
        Me.ShowMDCToolStripMenuItem.CheckOnClick = True
        Me.ShowMDCToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowMDCToolStripMenuItem.Name = "ShowMDCToolStripMenuItem"
        Me.ShowMDCToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowMDCToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowMDCToolStripMenuItem.Text = "Show MDC"
        '
        'ShowCartableNameToolStripMenuItem
        '
        Me.ShowCartableNameToolStripMenuItem.CheckOnClick = True
        Me.ShowCartableNameToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowCartableNameToolStripMenuItem.Name = "ShowCartableNameToolStripMenuItem"
        Me.ShowCartableNameToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowCartableNameToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowCartableNameToolStripMenuItem.Text = "Show Cartable Name"
        '
        'ShowFaxImageToolStripMenuItem
        '
        Me.ShowFaxImageToolStripMenuItem.CheckOnClick = True
        Me.ShowFaxImageToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowFaxImageToolStripMenuItem.Name = "ShowFaxImageToolStripMenuItem"
        Me.ShowFaxImageToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ShowFaxImageToolStripMenuItem.Size = New System.Drawing.Size(221, 20)
        Me.ShowFaxImageToolStripMenuItem.Text = "Show Fax Image"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem})
        Me.ZoomToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomToolStripMenuItem.ForeColor = System.Drawing.Color.DarkBlue
        Me.ZoomToolStripMenuItem.Image = CType(resources.GetObject("ZoomToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(51, 51)
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        Me.ZoomToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.ShortcutKeyDisplayString = " Ctrl +"
        Me.ZoomInToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Oemplus), System.Windows.Forms.Keys)
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ZoomInToolStripMenuItem.Text = "Zoom &In"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl -"
        Me.ZoomOutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.OemMinus), System.Windows.Forms.Keys)
        Me.ZoomOutToolStripMenuItem.ShowShortcutKeys = False
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom &Out   Ctrl -"
        '
        'PrintPriviewToolStripMenuItem
        '
        Me.PrintPriviewToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintPriviewToolStripMenuItem.ForeColor = System.Drawing.Color.DarkBlue
        Me.PrintPriviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPriviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPriviewToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PrintPriviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPriviewToolStripMenuItem.Name = "PrintPriviewToolStripMenuItem"
        Me.PrintPriviewToolStripMenuItem.Size = New System.Drawing.Size(78, 51)
        Me.PrintPriviewToolStripMenuItem.Text = "Print Priview"
        Me.PrintPriviewToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.PrintPriviewToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.PrintPriviewToolStripMenuItem.ToolTipText = "Print Priview"
        '
        'ToolStripDropDownButtonExportToExcel
        '
        Me.ToolStripDropDownButtonExportToExcel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem1, Me.ToolStripSeparator1, Me.ImportToolStripMenuItem1})
        Me.ToolStripDropDownButtonExportToExcel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripDropDownButtonExportToExcel.ForeColor = System.Drawing.Color.DarkBlue
        Me.ToolStripDropDownButtonExportToExcel.Image = My.Resources.Resources.Benjigarner_Softdimension_Excel
        Me.ToolStripDropDownButtonExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonExportToExcel.Name = "ToolStripDropDownButtonExportToExcel"
        Me.ToolStripDropDownButtonExportToExcel.Size = New System.Drawing.Size(48, 51)
        Me.ToolStripDropDownButtonExportToExcel.Text = "Excel"
        Me.ToolStripDropDownButtonExportToExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripDropDownButtonExportToExcel.ToolTipText = "Excel"
        '
        'ExportToolStripMenuItem1
        '
        Me.ExportToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSelectedListForExcel, Me.ToolStripMenuItemAllTablesForExcel, Me.ToolStripMenuItemSelectedTablesForExcel})
        Me.ExportToolStripMenuItem1.Name = "ExportToolStripMenuItem1"
        Me.ExportToolStripMenuItem1.Size = New System.Drawing.Size(111, 22)
        Me.ExportToolStripMenuItem1.Text = "Export"
        '
        'ToolStripMenuItemSelectedListForExcel
        '
        Me.ToolStripMenuItemSelectedListForExcel.Name = "ToolStripMenuItemSelectedListForExcel"
        Me.ToolStripMenuItemSelectedListForExcel.Size = New System.Drawing.Size(142, 22)
        Me.ToolStripMenuItemSelectedListForExcel.Text = "لیست فعال"
        '
        'ToolStripMenuItemAllTablesForExcel
        '
        Me.ToolStripMenuItemAllTablesForExcel.Name = "ToolStripMenuItemAllTablesForExcel"
        Me.ToolStripMenuItemAllTablesForExcel.Size = New System.Drawing.Size(142, 22)
        Me.ToolStripMenuItemAllTablesForExcel.Text = "همه جداول"
        '
        'ToolStripMenuItemSelectedTablesForExcel
        '
        Me.ToolStripMenuItemSelectedTablesForExcel.Name = "ToolStripMenuItemSelectedTablesForExcel"
        Me.ToolStripMenuItemSelectedTablesForExcel.Size = New System.Drawing.Size(142, 22)
        Me.ToolStripMenuItemSelectedTablesForExcel.Text = "جداول منتخب"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(108, 6)
        '
        'ImportToolStripMenuItem1
        '
        Me.ImportToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemImportExcelToPhoneBook})
        Me.ImportToolStripMenuItem1.Name = "ImportToolStripMenuItem1"
        Me.ImportToolStripMenuItem1.Size = New System.Drawing.Size(111, 22)
        Me.ImportToolStripMenuItem1.Text = "Import"
        '
        'ToolStripMenuItemImportExcelToPhoneBook
        '
        Me.ToolStripMenuItemImportExcelToPhoneBook.Name = "ToolStripMenuItemImportExcelToPhoneBook"
        Me.ToolStripMenuItemImportExcelToPhoneBook.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemImportExcelToPhoneBook.Text = "دفتر چه تلفن"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'mdiRecordsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(1078, 592)
        Me.Controls.Add(Me.splRecordsComment)
        Me.Controls.Add(Me.tsbNavigator)
        Me.Controls.Add(Me.pnlMediaPlayer)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.pnlSearch)
        Me.Controls.Add(Me.MenuStripMain)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStripMain
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "mdiRecordsList"
        Me.Text = "RecordsList"
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.tsbNavigator.ResumeLayout(False)
        Me.tsbNavigator.PerformLayout()
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlMediaPlayer.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
