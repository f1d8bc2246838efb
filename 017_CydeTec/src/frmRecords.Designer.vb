Partial Class frmRecords
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecords))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.cmsClose = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TotalDurationToolstripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tbgRecords = New System.Windows.Forms.TabPage
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.colPlayed = New System.Windows.Forms.DataGridViewImageColumn
        Me.colRow = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPhoneBookName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colServer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCardId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colChannelId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colChannelName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCidType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCallType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCallNumbers = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDuration = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRingCount = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStartSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEndSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSWCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSWCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPBXCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPBXCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colGregoriansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPersiansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSaveTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colWeekDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMDC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIsMark = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colLock = New System.Windows.Forms.DataGridViewImageColumn
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiAIAnalysis = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiWPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiGPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewFaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPropertise = New System.Windows.Forms.ToolStripMenuItem
        Me.PlayInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSendTo = New System.Windows.Forms.ToolStripMenuItem
        Me.FindTargetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddToPhonbookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddToCartableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowByteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ArchiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnLockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuerySelRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RepaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetToStereoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.رمزToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlayEncryptedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GPlayEncryptedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tbpCallCenter = New System.Windows.Forms.TabPage
        Me.dgvCC = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRawMessage = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDirection = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCallNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCallerId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRing = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIsInternal = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIsTransfer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIsNotAnswer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRelatedId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPalse = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ccWeekDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmsCC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RawMessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PersianStartDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DirectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CallNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CallerIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IsInterNalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IsTranseferedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IsNotAnswerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RelatedIdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PalseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WeekDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DecodedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tbgFax = New System.Windows.Forms.TabPage
        Me.dgvFax = New System.Windows.Forms.DataGridView
        Me.colFaxUsed = New System.Windows.Forms.DataGridViewImageColumn
        Me.colFAXPlay = New System.Windows.Forms.DataGridViewImageColumn
        Me.FaxPhoneBookName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxServer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxCardId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxChannelId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxChannelName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxCidType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxCallType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxCallNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxDuration = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxRingCount = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxStartSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxEndSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxSWCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxSWCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxPBXCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxPBXCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxGregoriansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxPersiansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxSaveTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FaxPath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxWeekDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxComment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFaxMDC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tbgCartabl = New System.Windows.Forms.TabPage
        Me.tbl = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.dgvCartablsCC = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvCartabls = New System.Windows.Forms.DataGridView
        Me.colCartablePlayed = New System.Windows.Forms.DataGridViewImageColumn
        Me.colCartablName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablPhoneBookName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablServer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablCardId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablChannelId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablChannelName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablCidtype = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablCallType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablCallnumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablDuration = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablRingcount = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablStartSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablEndSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablSWCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablSWCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablPBXCall = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablPBXCid = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablGregoriansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablPersiansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablSaveTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablPath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablWeekDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablComment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartablMDC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCartableIsMark = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colCartableLock = New System.Windows.Forms.DataGridViewImageColumn
        Me.lvCartabls = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.cmsCardtable = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RenameCartableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tbSearchResult = New System.Windows.Forms.TabPage
        Me.dgvSearch = New System.Windows.Forms.DataGridView
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn51 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn53 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSearchIsMark = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colSearchLock = New System.Windows.Forms.DataGridViewImageColumn
        Me.dgvSearchCC = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn54 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn55 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn56 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn57 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn58 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn59 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn60 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn61 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn62 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn63 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn64 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn65 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn66 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn67 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn68 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn69 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn70 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn71 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn72 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.imgTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.bwOnline = New System.ComponentModel.BackgroundWorker
        Me.bwRefresh = New System.ComponentModel.BackgroundWorker
        Me.bwCC = New System.ComponentModel.BackgroundWorker
        Me.bwSearch = New System.ComponentModel.BackgroundWorker
        Me.bwSearchCC = New System.ComponentModel.BackgroundWorker
        Me.bwFax = New System.ComponentModel.BackgroundWorker
        Me.imglst = New System.Windows.Forms.ImageList(Me.components)
        Me.bwCartabls = New System.ComponentModel.BackgroundWorker
        Me.imgPlayed = New System.Windows.Forms.ImageList(Me.components)
        Me.bwBlackList = New System.ComponentModel.BackgroundWorker
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tcMain.SuspendLayout()
        Me.cmsClose.SuspendLayout()
        Me.tbgRecords.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMain.SuspendLayout()
        Me.tbpCallCenter.SuspendLayout()
        CType(Me.dgvCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsCC.SuspendLayout()
        Me.tbgFax.SuspendLayout()
        CType(Me.dgvFax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbgCartabl.SuspendLayout()
        Me.tbl.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvCartablsCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCartabls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsCardtable.SuspendLayout()
        Me.tbSearchResult.SuspendLayout()
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSearchCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.ContextMenuStrip = Me.cmsClose
        Me.tcMain.Controls.Add(Me.tbgRecords)
        Me.tcMain.Controls.Add(Me.tbpCallCenter)
        Me.tcMain.Controls.Add(Me.tbgFax)
        Me.tcMain.Controls.Add(Me.tbgCartabl)
        Me.tcMain.Controls.Add(Me.tbSearchResult)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.ImageList = Me.imgTabs
        Me.tcMain.Location = New System.Drawing.Point(0, 0)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(964, 547)
        Me.tcMain.TabIndex = 0
        '
        'cmsClose
        '
        Me.cmsClose.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem, Me.TotalDurationToolstripMenuItem})
        Me.cmsClose.Name = "cmsClose"
        Me.cmsClose.Size = New System.Drawing.Size(117, 48)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.CloseToolStripMenuItem.Text = "&Close"
        '
        'TotalDurationToolstripMenuItem
        '
        Me.TotalDurationToolstripMenuItem.Name = "TotalDurationToolstripMenuItem"
        Me.TotalDurationToolstripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.TotalDurationToolstripMenuItem.Text = "00:00:00"
        '
        'tbgRecords
        '
        Me.tbgRecords.Controls.Add(Me.dgv)
        Me.tbgRecords.ImageIndex = 0
        Me.tbgRecords.Location = New System.Drawing.Point(4, 25)
        Me.tbgRecords.Name = "tbgRecords"
        Me.tbgRecords.Padding = New System.Windows.Forms.Padding(3)
        Me.tbgRecords.Size = New System.Drawing.Size(956, 518)
        Me.tbgRecords.TabIndex = 0
        Me.tbgRecords.Text = "All Records"
        Me.tbgRecords.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToOrderColumns = True
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgv.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPlayed, Me.colRow, Me.colPhoneBookName, Me.colServer, Me.colCardId, Me.colChannelId, Me.colChannelName, Me.colCid, Me.colCidType, Me.colCallType, Me.colCallNumbers, Me.colDuration, Me.colSubscriber, Me.colRingCount, Me.colStartSaveType, Me.colEndSaveType, Me.colSWCall, Me.colSWCid, Me.colPBXCall, Me.colPBXCid, Me.colGregoriansaveDate, Me.colPersiansaveDate, Me.colSaveTime, Me.colPath, Me.colWeekDay, Me.colComment, Me.colMDC, Me.colIsMark, Me.colLock})
        Me.dgv.ContextMenuStrip = Me.cmsMain
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(3, 3)
        Me.dgv.Name = "dgv"
        Me.dgv.RowHeadersVisible = False
        Me.dgv.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(950, 512)
        Me.dgv.TabIndex = 1
        Me.dgv.VirtualMode = True
        '
        'colPlayed
        '
        Me.colPlayed.HeaderText = ""
        Me.colPlayed.Name = "colPlayed"
        Me.colPlayed.ReadOnly = True
        Me.colPlayed.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colPlayed.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colPlayed.Width = 20
        '
        'colRow
        '
        Me.colRow.DividerWidth = 1
        Me.colRow.HeaderText = "Row"
        Me.colRow.Name = "colRow"
        Me.colRow.ReadOnly = True
        Me.colRow.Visible = False
        Me.colRow.Width = 30
        '
        'colPhoneBookName
        '
        DataGridViewCellStyle5.NullValue = "Search..."
        Me.colPhoneBookName.DefaultCellStyle = DataGridViewCellStyle5
        Me.colPhoneBookName.DividerWidth = 1
        Me.colPhoneBookName.HeaderText = "دفتر تلفن"
        Me.colPhoneBookName.Name = "colPhoneBookName"
        Me.colPhoneBookName.ReadOnly = True
        '
        'colServer
        '
        Me.colServer.DividerWidth = 1
        Me.colServer.HeaderText = "Server"
        Me.colServer.Name = "colServer"
        Me.colServer.ReadOnly = True
        Me.colServer.Width = 70
        '
        'colCardId
        '
        Me.colCardId.DividerWidth = 1
        Me.colCardId.HeaderText = "Card Id"
        Me.colCardId.Name = "colCardId"
        Me.colCardId.ReadOnly = True
        Me.colCardId.Width = 30
        '
        'colChannelId
        '
        Me.colChannelId.DividerWidth = 1
        Me.colChannelId.HeaderText = "Channel Id"
        Me.colChannelId.Name = "colChannelId"
        Me.colChannelId.ReadOnly = True
        Me.colChannelId.Width = 30
        '
        'colChannelName
        '
        Me.colChannelName.DividerWidth = 1
        Me.colChannelName.HeaderText = "Channel Name"
        Me.colChannelName.Name = "colChannelName"
        Me.colChannelName.ReadOnly = True
        Me.colChannelName.Width = 140
        '
        'colCid
        '
        Me.colCid.DividerWidth = 1
        Me.colCid.HeaderText = "Cid"
        Me.colCid.Name = "colCid"
        Me.colCid.ReadOnly = True
        '
        'colCidType
        '
        Me.colCidType.DividerWidth = 1
        Me.colCidType.HeaderText = "نوع شماره مبداء"
        Me.colCidType.Name = "colCidType"
        Me.colCidType.ReadOnly = True
        Me.colCidType.Width = 50
        '
        'colCallType
        '
        Me.colCallType.DividerWidth = 1
        Me.colCallType.HeaderText = "CallType"
        Me.colCallType.Name = "colCallType"
        Me.colCallType.ReadOnly = True
        Me.colCallType.Width = 70
        '
        'colCallNumbers
        '
        Me.colCallNumbers.DividerWidth = 1
        Me.colCallNumbers.HeaderText = "Call Number"
        Me.colCallNumbers.Name = "colCallNumbers"
        Me.colCallNumbers.ReadOnly = True
        '
        'colDuration
        '
        Me.colDuration.DividerWidth = 1
        Me.colDuration.HeaderText = "Duration"
        Me.colDuration.Name = "colDuration"
        Me.colDuration.ReadOnly = True
        Me.colDuration.Width = 70
        '
        'colSubscriber
        '
        Me.colSubscriber.DividerWidth = 1
        Me.colSubscriber.HeaderText = "Subscriber"
        Me.colSubscriber.Name = "colSubscriber"
        Me.colSubscriber.ReadOnly = True
        Me.colSubscriber.Width = 50
        '
        'colRingCount
        '
        Me.colRingCount.DividerWidth = 1
        Me.colRingCount.HeaderText = "RingTime"
        Me.colRingCount.Name = "colRingCount"
        Me.colRingCount.ReadOnly = True
        Me.colRingCount.Width = 50
        '
        'colStartSaveType
        '
        Me.colStartSaveType.DividerWidth = 1
        Me.colStartSaveType.HeaderText = "StartSaveType"
        Me.colStartSaveType.Name = "colStartSaveType"
        '
        'colEndSaveType
        '
        Me.colEndSaveType.DividerWidth = 1
        Me.colEndSaveType.HeaderText = "EndSaveType"
        Me.colEndSaveType.Name = "colEndSaveType"
        Me.colEndSaveType.ReadOnly = True
        '
        'colSWCall
        '
        Me.colSWCall.DividerWidth = 1
        Me.colSWCall.HeaderText = "SWCall"
        Me.colSWCall.Name = "colSWCall"
        Me.colSWCall.ReadOnly = True
        Me.colSWCall.Width = 70
        '
        'colSWCid
        '
        Me.colSWCid.DividerWidth = 1
        Me.colSWCid.HeaderText = "SWCid"
        Me.colSWCid.Name = "colSWCid"
        Me.colSWCid.ReadOnly = True
        Me.colSWCid.Width = 70
        '
        'colPBXCall
        '
        Me.colPBXCall.DividerWidth = 1
        Me.colPBXCall.HeaderText = "PBXCall"
        Me.colPBXCall.Name = "colPBXCall"
        Me.colPBXCall.ReadOnly = True
        Me.colPBXCall.Width = 70
        '
        'colPBXCid
        '
        Me.colPBXCid.DividerWidth = 1
        Me.colPBXCid.HeaderText = "PBXCid"
        Me.colPBXCid.Name = "colPBXCid"
        Me.colPBXCid.ReadOnly = True
        Me.colPBXCid.Width = 70
        '
        'colGregoriansaveDate
        '
        Me.colGregoriansaveDate.DividerWidth = 1
        Me.colGregoriansaveDate.HeaderText = "GregoriansaveDate"
        Me.colGregoriansaveDate.Name = "colGregoriansaveDate"
        Me.colGregoriansaveDate.ReadOnly = True
        '
        'colPersiansaveDate
        '
        Me.colPersiansaveDate.DividerWidth = 1
        Me.colPersiansaveDate.HeaderText = "PersiansaveDate"
        Me.colPersiansaveDate.Name = "colPersiansaveDate"
        Me.colPersiansaveDate.ReadOnly = True
        '
        'colSaveTime
        '
        Me.colSaveTime.DividerWidth = 1
        Me.colSaveTime.HeaderText = "SaveTime"
        Me.colSaveTime.Name = "colSaveTime"
        Me.colSaveTime.ReadOnly = True
        '
        'colPath
        '
        Me.colPath.DividerWidth = 1
        Me.colPath.HeaderText = "Path"
        Me.colPath.Name = "colPath"
        Me.colPath.ReadOnly = True
        '
        'colWeekDay
        '
        Me.colWeekDay.DividerWidth = 1
        Me.colWeekDay.HeaderText = "WeekDay"
        Me.colWeekDay.Name = "colWeekDay"
        Me.colWeekDay.ReadOnly = True
        Me.colWeekDay.Width = 50
        '
        'colComment
        '
        Me.colComment.DividerWidth = 1
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        '
        'colMDC
        '
        Me.colMDC.DividerWidth = 1
        Me.colMDC.HeaderText = "MDC"
        Me.colMDC.Name = "colMDC"
        Me.colMDC.ReadOnly = True
        Me.colMDC.Width = 50
        '
        'colIsMark
        '
        Me.colIsMark.HeaderText = "مارک"
        Me.colIsMark.Name = "colIsMark"
        Me.colIsMark.Visible = False
        Me.colIsMark.Width = 30
        '
        'colLock
        '
        Me.colLock.HeaderText = ""
        Me.colLock.Name = "colLock"
        Me.colLock.Visible = False
        Me.colLock.Width = 15
        '
        'cmsMain
        '
        Me.cmsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAIAnalysis, Me.tsmiWPlay, Me.tsmiGPlay, Me.ViewFaxToolStripMenuItem, Me.tsmiPropertise, Me.PlayInfoToolStripMenuItem, Me.tsmiSendTo, Me.FindTargetToolStripMenuItem, Me.AddToPhonbookToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.DeleteAllToolStripMenuItem, Me.AddToCartableToolStripMenuItem, Me.ShowByteToolStripMenuItem, Me.ArchiveToolStripMenuItem, Me.LockToolStripMenuItem, Me.UnLockToolStripMenuItem, Me.FilterToolStripMenuItem, Me.OnlineToolStripMenuItem, Me.QuerySelRecordsToolStripMenuItem, Me.RepaiToolStripMenuItem, Me.رمزToolStripMenuItem})
        Me.cmsMain.Name = "cmsMain"
        Me.cmsMain.Size = New System.Drawing.Size(239, 466)
        '
        'tsmiAIAnalysis
        '
        Me.tsmiAIAnalysis.Name = "tsmiAIAnalysis"
        Me.tsmiAIAnalysis.Size = New System.Drawing.Size(238, 22)
        Me.tsmiAIAnalysis.Text = "تحليل هوش مصنوعي"
        '
        'tsmiWPlay
        '
        Me.tsmiWPlay.Name = "tsmiWPlay"
        Me.tsmiWPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmiWPlay.Size = New System.Drawing.Size(238, 22)
        Me.tsmiWPlay.Text = "&Play"
        '
        'tsmiGPlay
        '
        Me.tsmiGPlay.Name = "tsmiGPlay"
        Me.tsmiGPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.tsmiGPlay.Size = New System.Drawing.Size(238, 22)
        Me.tsmiGPlay.Text = "Play with &GoldWav"
        '
        'ViewFaxToolStripMenuItem
        '
        Me.ViewFaxToolStripMenuItem.Name = "ViewFaxToolStripMenuItem"
        Me.ViewFaxToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ViewFaxToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ViewFaxToolStripMenuItem.Text = "View &Fax"
        Me.ViewFaxToolStripMenuItem.Visible = False
        '
        'tsmiPropertise
        '
        Me.tsmiPropertise.Name = "tsmiPropertise"
        Me.tsmiPropertise.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.tsmiPropertise.Size = New System.Drawing.Size(238, 22)
        Me.tsmiPropertise.Text = "Propert&ise"
        '
        'PlayInfoToolStripMenuItem
        '
        Me.PlayInfoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PlayInfoToolStripMenuItem.Name = "PlayInfoToolStripMenuItem"
        Me.PlayInfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.PlayInfoToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.PlayInfoToolStripMenuItem.Text = "Play I&nfo"
        '
        'tsmiSendTo
        '
        Me.tsmiSendTo.Name = "tsmiSendTo"
        Me.tsmiSendTo.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmiSendTo.Size = New System.Drawing.Size(238, 22)
        Me.tsmiSendTo.Text = "&Send To"
        '
        'FindTargetToolStripMenuItem
        '
        Me.FindTargetToolStripMenuItem.Name = "FindTargetToolStripMenuItem"
        Me.FindTargetToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.FindTargetToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.FindTargetToolStripMenuItem.Text = "Find Tar&get"
        '
        'AddToPhonbookToolStripMenuItem
        '
        Me.AddToPhonbookToolStripMenuItem.Name = "AddToPhonbookToolStripMenuItem"
        Me.AddToPhonbookToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.AddToPhonbookToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.AddToPhonbookToolStripMenuItem.Text = "Add to Phon&book"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete selected record(s)"
        '
        'DeleteAllToolStripMenuItem
        '
        Me.DeleteAllToolStripMenuItem.Image = CType(resources.GetObject("DeleteAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteAllToolStripMenuItem.Name = "DeleteAllToolStripMenuItem"
        Me.DeleteAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.DeleteAllToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.DeleteAllToolStripMenuItem.Text = "Delete All"
        '
        'AddToCartableToolStripMenuItem
        '
        Me.AddToCartableToolStripMenuItem.Image = CType(resources.GetObject("AddToCartableToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToCartableToolStripMenuItem.Name = "AddToCartableToolStripMenuItem"
        Me.AddToCartableToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.AddToCartableToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.AddToCartableToolStripMenuItem.Text = "Add To Cartable"
        '
        'ShowByteToolStripMenuItem
        '
        Me.ShowByteToolStripMenuItem.Name = "ShowByteToolStripMenuItem"
        Me.ShowByteToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowByteToolStripMenuItem.Text = "File Summery"
        '
        'ArchiveToolStripMenuItem
        '
        Me.ArchiveToolStripMenuItem.Name = "ArchiveToolStripMenuItem"
        Me.ArchiveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ArchiveToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ArchiveToolStripMenuItem.Text = "Archive"
        '
        'LockToolStripMenuItem
        '
        Me.LockToolStripMenuItem.Name = "LockToolStripMenuItem"
        Me.LockToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.LockToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.LockToolStripMenuItem.Text = "Lock"
        '
        'UnLockToolStripMenuItem
        '
        Me.UnLockToolStripMenuItem.Image = CType(resources.GetObject("UnLockToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UnLockToolStripMenuItem.Name = "UnLockToolStripMenuItem"
        Me.UnLockToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UnLockToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.UnLockToolStripMenuItem.Text = "UnLock"
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.FilterToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.FilterToolStripMenuItem.Text = "Filter by..."
        '
        'OnlineToolStripMenuItem
        '
        Me.OnlineToolStripMenuItem.Name = "OnlineToolStripMenuItem"
        Me.OnlineToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.OnlineToolStripMenuItem.Text = "مکالمات همزمان"
        '
        'QuerySelRecordsToolStripMenuItem
        '
        Me.QuerySelRecordsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.QuerySelRecordsToolStripMenuItem.Name = "QuerySelRecordsToolStripMenuItem"
        Me.QuerySelRecordsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.QuerySelRecordsToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.QuerySelRecordsToolStripMenuItem.Text = "Query"
        '
        'RepaiToolStripMenuItem
        '
        Me.RepaiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetToStereoToolStripMenuItem})
        Me.RepaiToolStripMenuItem.Name = "RepaiToolStripMenuItem"
        Me.RepaiToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.RepaiToolStripMenuItem.Text = "Repair"
        '
        'SetToStereoToolStripMenuItem
        '
        Me.SetToStereoToolStripMenuItem.Name = "SetToStereoToolStripMenuItem"
        Me.SetToStereoToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.SetToStereoToolStripMenuItem.Text = "Set to Stereo"
        '
        'رمزToolStripMenuItem
        '
        Me.رمزToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayEncryptedToolStripMenuItem, Me.GPlayEncryptedToolStripMenuItem})
        Me.رمزToolStripMenuItem.Name = "رمزToolStripMenuItem"
        Me.رمزToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.رمزToolStripMenuItem.Text = "رمز گشایی"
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
        'tbpCallCenter
        '
        Me.tbpCallCenter.Controls.Add(Me.dgvCC)
        Me.tbpCallCenter.ImageKey = "Hticons 018.ico"
        Me.tbpCallCenter.Location = New System.Drawing.Point(4, 25)
        Me.tbpCallCenter.Name = "tbpCallCenter"
        Me.tbpCallCenter.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpCallCenter.Size = New System.Drawing.Size(956, 518)
        Me.tbpCallCenter.TabIndex = 1
        Me.tbpCallCenter.Text = "CallCenter"
        Me.tbpCallCenter.UseVisualStyleBackColor = True
        '
        'dgvCC
        '
        Me.dgvCC.AllowUserToAddRows = False
        Me.dgvCC.AllowUserToDeleteRows = False
        Me.dgvCC.AllowUserToOrderColumns = True
        Me.dgvCC.AllowUserToResizeRows = False
        Me.dgvCC.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCC.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvCC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colCo, Me.colRawMessage, Me.colStartDate, Me.colPStartDate, Me.colStartTime, Me.colExt, Me.colDirection, Me.colCallNumber, Me.colCallerId, Me.colRing, Me.DataGridViewTextBoxColumn1, Me.colIsInternal, Me.colIsTransfer, Me.colIsNotAnswer, Me.colRelatedId, Me.colPalse, Me.DataGridViewTextBoxColumn2, Me.ccWeekDay})
        Me.dgvCC.ContextMenuStrip = Me.cmsCC
        Me.dgvCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCC.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCC.Location = New System.Drawing.Point(3, 3)
        Me.dgvCC.Name = "dgvCC"
        Me.dgvCC.ReadOnly = True
        Me.dgvCC.RowHeadersVisible = False
        Me.dgvCC.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvCC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCC.Size = New System.Drawing.Size(950, 512)
        Me.dgvCC.TabIndex = 2
        Me.dgvCC.VirtualMode = True
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 150
        '
        'colCo
        '
        Me.colCo.HeaderText = "Co"
        Me.colCo.Name = "colCo"
        Me.colCo.ReadOnly = True
        '
        'colRawMessage
        '
        Me.colRawMessage.HeaderText = "RawMessage"
        Me.colRawMessage.Name = "colRawMessage"
        Me.colRawMessage.ReadOnly = True
        Me.colRawMessage.Visible = False
        '
        'colStartDate
        '
        Me.colStartDate.HeaderText = "StartDate"
        Me.colStartDate.Name = "colStartDate"
        Me.colStartDate.ReadOnly = True
        Me.colStartDate.Visible = False
        '
        'colPStartDate
        '
        Me.colPStartDate.HeaderText = "Persian StartDate"
        Me.colPStartDate.Name = "colPStartDate"
        Me.colPStartDate.ReadOnly = True
        Me.colPStartDate.Width = 150
        '
        'colStartTime
        '
        Me.colStartTime.HeaderText = "StartTime"
        Me.colStartTime.Name = "colStartTime"
        Me.colStartTime.ReadOnly = True
        '
        'colExt
        '
        Me.colExt.HeaderText = "Ext"
        Me.colExt.Name = "colExt"
        Me.colExt.ReadOnly = True
        '
        'colDirection
        '
        Me.colDirection.HeaderText = "Direction"
        Me.colDirection.Name = "colDirection"
        Me.colDirection.ReadOnly = True
        Me.colDirection.Visible = False
        '
        'colCallNumber
        '
        Me.colCallNumber.HeaderText = "CallNumber"
        Me.colCallNumber.Name = "colCallNumber"
        Me.colCallNumber.ReadOnly = True
        '
        'colCallerId
        '
        Me.colCallerId.HeaderText = "CallerId"
        Me.colCallerId.Name = "colCallerId"
        Me.colCallerId.ReadOnly = True
        '
        'colRing
        '
        Me.colRing.HeaderText = "Ring"
        Me.colRing.Name = "colRing"
        Me.colRing.ReadOnly = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Duration"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'colIsInternal
        '
        Me.colIsInternal.HeaderText = "IsInternal"
        Me.colIsInternal.Name = "colIsInternal"
        Me.colIsInternal.ReadOnly = True
        Me.colIsInternal.Visible = False
        '
        'colIsTransfer
        '
        Me.colIsTransfer.HeaderText = "IsTransfer"
        Me.colIsTransfer.Name = "colIsTransfer"
        Me.colIsTransfer.ReadOnly = True
        Me.colIsTransfer.Visible = False
        '
        'colIsNotAnswer
        '
        Me.colIsNotAnswer.HeaderText = "IsNotAnswer"
        Me.colIsNotAnswer.Name = "colIsNotAnswer"
        Me.colIsNotAnswer.ReadOnly = True
        Me.colIsNotAnswer.Visible = False
        '
        'colRelatedId
        '
        Me.colRelatedId.HeaderText = "RelatedId"
        Me.colRelatedId.Name = "colRelatedId"
        Me.colRelatedId.ReadOnly = True
        Me.colRelatedId.Visible = False
        '
        'colPalse
        '
        Me.colPalse.HeaderText = "Palse"
        Me.colPalse.Name = "colPalse"
        Me.colPalse.ReadOnly = True
        Me.colPalse.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Comment"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'ccWeekDay
        '
        Me.ccWeekDay.HeaderText = "WeekDay"
        Me.ccWeekDay.Name = "ccWeekDay"
        Me.ccWeekDay.ReadOnly = True
        '
        'cmsCC
        '
        Me.cmsCC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NameToolStripMenuItem, Me.CoToolStripMenuItem, Me.RawMessageToolStripMenuItem, Me.StartDateToolStripMenuItem, Me.PersianStartDateToolStripMenuItem, Me.StartTimeToolStripMenuItem, Me.ExtToolStripMenuItem, Me.DirectionToolStripMenuItem, Me.CallNumberToolStripMenuItem, Me.CallerIDToolStripMenuItem, Me.RingToolStripMenuItem, Me.DurationToolStripMenuItem, Me.IsInterNalToolStripMenuItem, Me.IsTranseferedToolStripMenuItem, Me.IsNotAnswerToolStripMenuItem, Me.RelatedIdToolStripMenuItem, Me.PalseToolStripMenuItem, Me.CommentToolStripMenuItem, Me.WeekDayToolStripMenuItem, Me.ToolStripMenuItem1, Me.QueryToolStripMenuItem})
        Me.cmsCC.Name = "cms"
        Me.cmsCC.Size = New System.Drawing.Size(163, 466)
        '
        'NameToolStripMenuItem
        '
        Me.NameToolStripMenuItem.Name = "NameToolStripMenuItem"
        Me.NameToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.NameToolStripMenuItem.Text = "Name"
        '
        'CoToolStripMenuItem
        '
        Me.CoToolStripMenuItem.Name = "CoToolStripMenuItem"
        Me.CoToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CoToolStripMenuItem.Text = "Co"
        '
        'RawMessageToolStripMenuItem
        '
        Me.RawMessageToolStripMenuItem.Name = "RawMessageToolStripMenuItem"
        Me.RawMessageToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RawMessageToolStripMenuItem.Text = "Raw Message"
        '
        'StartDateToolStripMenuItem
        '
        Me.StartDateToolStripMenuItem.Name = "StartDateToolStripMenuItem"
        Me.StartDateToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.StartDateToolStripMenuItem.Text = "Start Date"
        '
        'PersianStartDateToolStripMenuItem
        '
        Me.PersianStartDateToolStripMenuItem.Name = "PersianStartDateToolStripMenuItem"
        Me.PersianStartDateToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PersianStartDateToolStripMenuItem.Text = "Persian Startdate"
        '
        'StartTimeToolStripMenuItem
        '
        Me.StartTimeToolStripMenuItem.Name = "StartTimeToolStripMenuItem"
        Me.StartTimeToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.StartTimeToolStripMenuItem.Text = "Start Time"
        '
        'ExtToolStripMenuItem
        '
        Me.ExtToolStripMenuItem.Name = "ExtToolStripMenuItem"
        Me.ExtToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ExtToolStripMenuItem.Text = "Ext"
        '
        'DirectionToolStripMenuItem
        '
        Me.DirectionToolStripMenuItem.Name = "DirectionToolStripMenuItem"
        Me.DirectionToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.DirectionToolStripMenuItem.Text = "Direction"
        '
        'CallNumberToolStripMenuItem
        '
        Me.CallNumberToolStripMenuItem.Name = "CallNumberToolStripMenuItem"
        Me.CallNumberToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CallNumberToolStripMenuItem.Text = "Call Number"
        '
        'CallerIDToolStripMenuItem
        '
        Me.CallerIDToolStripMenuItem.Name = "CallerIDToolStripMenuItem"
        Me.CallerIDToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CallerIDToolStripMenuItem.Text = "Caller ID"
        '
        'RingToolStripMenuItem
        '
        Me.RingToolStripMenuItem.Name = "RingToolStripMenuItem"
        Me.RingToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RingToolStripMenuItem.Text = "Ring"
        '
        'DurationToolStripMenuItem
        '
        Me.DurationToolStripMenuItem.Name = "DurationToolStripMenuItem"
        Me.DurationToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.DurationToolStripMenuItem.Text = "Duration"
        '
        'IsInterNalToolStripMenuItem
        '
        Me.IsInterNalToolStripMenuItem.Name = "IsInterNalToolStripMenuItem"
        Me.IsInterNalToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.IsInterNalToolStripMenuItem.Text = "IsInternal"
        '
        'IsTranseferedToolStripMenuItem
        '
        Me.IsTranseferedToolStripMenuItem.Name = "IsTranseferedToolStripMenuItem"
        Me.IsTranseferedToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.IsTranseferedToolStripMenuItem.Text = "IsTransefer"
        '
        'IsNotAnswerToolStripMenuItem
        '
        Me.IsNotAnswerToolStripMenuItem.Name = "IsNotAnswerToolStripMenuItem"
        Me.IsNotAnswerToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.IsNotAnswerToolStripMenuItem.Text = "IsNotAnswer"
        '
        'RelatedIdToolStripMenuItem
        '
        Me.RelatedIdToolStripMenuItem.Name = "RelatedIdToolStripMenuItem"
        Me.RelatedIdToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RelatedIdToolStripMenuItem.Text = "RelatedId"
        '
        'PalseToolStripMenuItem
        '
        Me.PalseToolStripMenuItem.Name = "PalseToolStripMenuItem"
        Me.PalseToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PalseToolStripMenuItem.Text = "Palse"
        '
        'CommentToolStripMenuItem
        '
        Me.CommentToolStripMenuItem.Name = "CommentToolStripMenuItem"
        Me.CommentToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CommentToolStripMenuItem.Text = "Comment"
        '
        'WeekDayToolStripMenuItem
        '
        Me.WeekDayToolStripMenuItem.Name = "WeekDayToolStripMenuItem"
        Me.WeekDayToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.WeekDayToolStripMenuItem.Text = "Week Day"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllToolStripMenuItem, Me.DecodedToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.ToolStripMenuItem1.Text = "View"
        '
        'AllToolStripMenuItem
        '
        Me.AllToolStripMenuItem.Name = "AllToolStripMenuItem"
        Me.AllToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.AllToolStripMenuItem.Text = "All"
        '
        'DecodedToolStripMenuItem
        '
        Me.DecodedToolStripMenuItem.Name = "DecodedToolStripMenuItem"
        Me.DecodedToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.DecodedToolStripMenuItem.Text = "Decoded"
        '
        'QueryToolStripMenuItem
        '
        Me.QueryToolStripMenuItem.Name = "QueryToolStripMenuItem"
        Me.QueryToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.QueryToolStripMenuItem.Text = "Query"
        '
        'tbgFax
        '
        Me.tbgFax.Controls.Add(Me.dgvFax)
        Me.tbgFax.ImageIndex = 4
        Me.tbgFax.Location = New System.Drawing.Point(4, 25)
        Me.tbgFax.Name = "tbgFax"
        Me.tbgFax.Padding = New System.Windows.Forms.Padding(3)
        Me.tbgFax.Size = New System.Drawing.Size(956, 518)
        Me.tbgFax.TabIndex = 2
        Me.tbgFax.Text = "Fax (Send && Received)"
        Me.tbgFax.UseVisualStyleBackColor = True
        '
        'dgvFax
        '
        Me.dgvFax.AllowUserToAddRows = False
        Me.dgvFax.AllowUserToDeleteRows = False
        Me.dgvFax.AllowUserToOrderColumns = True
        Me.dgvFax.AllowUserToResizeRows = False
        Me.dgvFax.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFax.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvFax.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFax.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFaxUsed, Me.colFAXPlay, Me.FaxPhoneBookName, Me.colFaxServer, Me.colFaxCardId, Me.colFaxChannelId, Me.colFaxChannelName, Me.colFaxCid, Me.colFaxCidType, Me.colFaxCallType, Me.colFaxCallNumber, Me.colFaxDuration, Me.colFaxSubscriber, Me.colFaxRingCount, Me.colFaxStartSaveType, Me.colFaxEndSaveType, Me.colFaxSWCall, Me.colFaxSWCid, Me.colFaxPBXCall, Me.colFaxPBXCid, Me.colFaxGregoriansaveDate, Me.colFaxPersiansaveDate, Me.colFaxSaveTime, Me.FaxPath, Me.colFaxWeekDay, Me.colFaxComment, Me.colFaxMDC})
        Me.dgvFax.ContextMenuStrip = Me.cmsMain
        Me.dgvFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFax.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvFax.Location = New System.Drawing.Point(3, 3)
        Me.dgvFax.Name = "dgvFax"
        Me.dgvFax.ReadOnly = True
        Me.dgvFax.RowHeadersVisible = False
        Me.dgvFax.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFax.Size = New System.Drawing.Size(950, 512)
        Me.dgvFax.TabIndex = 2
        Me.dgvFax.VirtualMode = True
        '
        'colFaxUsed
        '
        Me.colFaxUsed.HeaderText = "Used"
        Me.colFaxUsed.Name = "colFaxUsed"
        Me.colFaxUsed.ReadOnly = True
        Me.colFaxUsed.Width = 40
        '
        'colFAXPlay
        '
        Me.colFAXPlay.FillWeight = 1.0!
        Me.colFAXPlay.HeaderText = "Image"
        Me.colFAXPlay.MinimumWidth = 2
        Me.colFAXPlay.Name = "colFAXPlay"
        Me.colFAXPlay.ReadOnly = True
        Me.colFAXPlay.Visible = False
        Me.colFAXPlay.Width = 2
        '
        'FaxPhoneBookName
        '
        DataGridViewCellStyle1.NullValue = "Search..."
        Me.FaxPhoneBookName.DefaultCellStyle = DataGridViewCellStyle1
        Me.FaxPhoneBookName.HeaderText = "PhoneBookName"
        Me.FaxPhoneBookName.Name = "FaxPhoneBookName"
        Me.FaxPhoneBookName.ReadOnly = True
        Me.FaxPhoneBookName.Width = 150
        '
        'colFaxServer
        '
        Me.colFaxServer.HeaderText = "Server"
        Me.colFaxServer.Name = "colFaxServer"
        Me.colFaxServer.ReadOnly = True
        '
        'colFaxCardId
        '
        Me.colFaxCardId.HeaderText = "Card Id"
        Me.colFaxCardId.Name = "colFaxCardId"
        Me.colFaxCardId.ReadOnly = True
        '
        'colFaxChannelId
        '
        Me.colFaxChannelId.HeaderText = "Channel Id"
        Me.colFaxChannelId.Name = "colFaxChannelId"
        Me.colFaxChannelId.ReadOnly = True
        '
        'colFaxChannelName
        '
        Me.colFaxChannelName.HeaderText = "Channel Name"
        Me.colFaxChannelName.Name = "colFaxChannelName"
        Me.colFaxChannelName.ReadOnly = True
        Me.colFaxChannelName.Width = 120
        '
        'colFaxCid
        '
        Me.colFaxCid.HeaderText = "Cid"
        Me.colFaxCid.Name = "colFaxCid"
        Me.colFaxCid.ReadOnly = True
        '
        'colFaxCidType
        '
        Me.colFaxCidType.HeaderText = "CidType"
        Me.colFaxCidType.Name = "colFaxCidType"
        Me.colFaxCidType.ReadOnly = True
        Me.colFaxCidType.Width = 110
        '
        'colFaxCallType
        '
        Me.colFaxCallType.HeaderText = "CallType"
        Me.colFaxCallType.Name = "colFaxCallType"
        Me.colFaxCallType.ReadOnly = True
        '
        'colFaxCallNumber
        '
        Me.colFaxCallNumber.HeaderText = "Call Number"
        Me.colFaxCallNumber.Name = "colFaxCallNumber"
        Me.colFaxCallNumber.ReadOnly = True
        '
        'colFaxDuration
        '
        Me.colFaxDuration.HeaderText = "Duration"
        Me.colFaxDuration.Name = "colFaxDuration"
        Me.colFaxDuration.ReadOnly = True
        '
        'colFaxSubscriber
        '
        Me.colFaxSubscriber.HeaderText = "Subscriber"
        Me.colFaxSubscriber.Name = "colFaxSubscriber"
        Me.colFaxSubscriber.ReadOnly = True
        '
        'colFaxRingCount
        '
        Me.colFaxRingCount.HeaderText = "RingCount"
        Me.colFaxRingCount.Name = "colFaxRingCount"
        Me.colFaxRingCount.ReadOnly = True
        '
        'colFaxStartSaveType
        '
        Me.colFaxStartSaveType.HeaderText = "StartSaveType"
        Me.colFaxStartSaveType.Name = "colFaxStartSaveType"
        Me.colFaxStartSaveType.ReadOnly = True
        '
        'colFaxEndSaveType
        '
        Me.colFaxEndSaveType.HeaderText = "EndSaveType"
        Me.colFaxEndSaveType.Name = "colFaxEndSaveType"
        Me.colFaxEndSaveType.ReadOnly = True
        '
        'colFaxSWCall
        '
        Me.colFaxSWCall.HeaderText = "SWCall"
        Me.colFaxSWCall.Name = "colFaxSWCall"
        Me.colFaxSWCall.ReadOnly = True
        '
        'colFaxSWCid
        '
        Me.colFaxSWCid.HeaderText = "SWCid"
        Me.colFaxSWCid.Name = "colFaxSWCid"
        Me.colFaxSWCid.ReadOnly = True
        '
        'colFaxPBXCall
        '
        Me.colFaxPBXCall.HeaderText = "PBXCall"
        Me.colFaxPBXCall.Name = "colFaxPBXCall"
        Me.colFaxPBXCall.ReadOnly = True
        '
        'colFaxPBXCid
        '
        Me.colFaxPBXCid.HeaderText = "PBXCid"
        Me.colFaxPBXCid.Name = "colFaxPBXCid"
        Me.colFaxPBXCid.ReadOnly = True
        '
        'colFaxGregoriansaveDate
        '
        Me.colFaxGregoriansaveDate.HeaderText = "GregoriansaveDate"
        Me.colFaxGregoriansaveDate.Name = "colFaxGregoriansaveDate"
        Me.colFaxGregoriansaveDate.ReadOnly = True
        '
        'colFaxPersiansaveDate
        '
        Me.colFaxPersiansaveDate.HeaderText = "PersiansaveDate"
        Me.colFaxPersiansaveDate.Name = "colFaxPersiansaveDate"
        Me.colFaxPersiansaveDate.ReadOnly = True
        '
        'colFaxSaveTime
        '
        Me.colFaxSaveTime.HeaderText = "SaveTime"
        Me.colFaxSaveTime.Name = "colFaxSaveTime"
        Me.colFaxSaveTime.ReadOnly = True
        '
        'FaxPath
        '
        Me.FaxPath.HeaderText = "Path"
        Me.FaxPath.Name = "FaxPath"
        Me.FaxPath.ReadOnly = True
        '
        'colFaxWeekDay
        '
        Me.colFaxWeekDay.HeaderText = "WeekDay"
        Me.colFaxWeekDay.Name = "colFaxWeekDay"
        Me.colFaxWeekDay.ReadOnly = True
        '
        'colFaxComment
        '
        Me.colFaxComment.HeaderText = "Comment"
        Me.colFaxComment.Name = "colFaxComment"
        Me.colFaxComment.ReadOnly = True
        '
        'colFaxMDC
        '
        Me.colFaxMDC.HeaderText = "MDC"
        Me.colFaxMDC.Name = "colFaxMDC"
        Me.colFaxMDC.ReadOnly = True
        '
        'tbgCartabl
        '
        Me.tbgCartabl.Controls.Add(Me.tbl)
        Me.tbgCartabl.ImageIndex = 3
        Me.tbgCartabl.Location = New System.Drawing.Point(4, 25)
        Me.tbgCartabl.Name = "tbgCartabl"
        Me.tbgCartabl.Padding = New System.Windows.Forms.Padding(3)
        Me.tbgCartabl.Size = New System.Drawing.Size(956, 518)
        Me.tbgCartabl.TabIndex = 3
        Me.tbgCartabl.Text = "Cartabls"
        Me.tbgCartabl.UseVisualStyleBackColor = True
        '
        'tbl
        '
        Me.tbl.ColumnCount = 1
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbl.Controls.Add(Me.Panel1, 0, 1)
        Me.tbl.Controls.Add(Me.lvCartabls, 0, 0)
        Me.tbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbl.Location = New System.Drawing.Point(3, 3)
        Me.tbl.Name = "tbl"
        Me.tbl.RowCount = 2
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbl.Size = New System.Drawing.Size(950, 512)
        Me.tbl.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dgvCartablsCC)
        Me.Panel1.Controls.Add(Me.dgvCartabls)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(944, 445)
        Me.Panel1.TabIndex = 6
        '
        'dgvCartablsCC
        '
        Me.dgvCartablsCC.AllowUserToAddRows = False
        Me.dgvCartablsCC.AllowUserToDeleteRows = False
        Me.dgvCartablsCC.AllowUserToOrderColumns = True
        Me.dgvCartablsCC.AllowUserToResizeRows = False
        Me.dgvCartablsCC.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCartablsCC.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCartablsCC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCartablsCC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21})
        Me.dgvCartablsCC.ContextMenuStrip = Me.cmsCC
        Me.dgvCartablsCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCartablsCC.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCartablsCC.Location = New System.Drawing.Point(0, 0)
        Me.dgvCartablsCC.Name = "dgvCartablsCC"
        Me.dgvCartablsCC.ReadOnly = True
        Me.dgvCartablsCC.RowHeadersVisible = False
        Me.dgvCartablsCC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCartablsCC.Size = New System.Drawing.Size(944, 445)
        Me.dgvCartablsCC.TabIndex = 7
        Me.dgvCartablsCC.VirtualMode = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Co"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "RawMessage"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Visible = False
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "StartDate"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Visible = False
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Persian StartDate"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 150
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "StartTime"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Ext"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "Direction"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Visible = False
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "CallNumber"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "CallerId"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "Ring"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "Duration"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "IsInternal"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Visible = False
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "IsTransfer"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.Visible = False
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "IsNotAnswer"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Visible = False
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "RelatedId"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.Visible = False
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "Palse"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.Visible = False
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "Comment"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "WeekDay"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        '
        'dgvCartabls
        '
        Me.dgvCartabls.AllowUserToAddRows = False
        Me.dgvCartabls.AllowUserToDeleteRows = False
        Me.dgvCartabls.AllowUserToOrderColumns = True
        Me.dgvCartabls.AllowUserToResizeRows = False
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCartabls.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCartabls.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvCartabls.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvCartabls.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvCartabls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCartabls.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCartablePlayed, Me.colCartablName, Me.colCartablPhoneBookName, Me.colCartablServer, Me.colCartablCardId, Me.colCartablChannelId, Me.colCartablChannelName, Me.colCartablCid, Me.colCartablCidtype, Me.colCartablCallType, Me.colCartablCallnumber, Me.colCartablDuration, Me.colCartablSubscriber, Me.colCartablRingcount, Me.colCartablStartSaveType, Me.colCartablEndSaveType, Me.colCartablSWCall, Me.colCartablSWCid, Me.colCartablPBXCall, Me.colCartablPBXCid, Me.colCartablGregoriansaveDate, Me.colCartablPersiansaveDate, Me.colCartablSaveTime, Me.colCartablPath, Me.colCartablWeekDay, Me.colCartablComment, Me.colCartablMDC, Me.colCartableIsMark, Me.colCartableLock})
        Me.dgvCartabls.ContextMenuStrip = Me.cmsMain
        Me.dgvCartabls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCartabls.Location = New System.Drawing.Point(0, 0)
        Me.dgvCartabls.Name = "dgvCartabls"
        Me.dgvCartabls.RowHeadersVisible = False
        Me.dgvCartabls.RowHeadersWidth = 4
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCartabls.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvCartabls.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCartabls.Size = New System.Drawing.Size(944, 445)
        Me.dgvCartabls.TabIndex = 3
        Me.dgvCartabls.VirtualMode = True
        '
        'colCartablePlayed
        '
        Me.colCartablePlayed.HeaderText = ""
        Me.colCartablePlayed.Name = "colCartablePlayed"
        Me.colCartablePlayed.Width = 20
        '
        'colCartablName
        '
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colCartablName.DefaultCellStyle = DataGridViewCellStyle8
        Me.colCartablName.DividerWidth = 1
        Me.colCartablName.HeaderText = "CartblName"
        Me.colCartablName.Name = "colCartablName"
        Me.colCartablName.ReadOnly = True
        '
        'colCartablPhoneBookName
        '
        Me.colCartablPhoneBookName.DividerWidth = 1
        Me.colCartablPhoneBookName.HeaderText = "PhoneBookName"
        Me.colCartablPhoneBookName.Name = "colCartablPhoneBookName"
        Me.colCartablPhoneBookName.ReadOnly = True
        Me.colCartablPhoneBookName.Width = 150
        '
        'colCartablServer
        '
        Me.colCartablServer.DividerWidth = 1
        Me.colCartablServer.HeaderText = "Server"
        Me.colCartablServer.Name = "colCartablServer"
        Me.colCartablServer.ReadOnly = True
        '
        'colCartablCardId
        '
        Me.colCartablCardId.DividerWidth = 1
        Me.colCartablCardId.HeaderText = "Card Id"
        Me.colCartablCardId.Name = "colCartablCardId"
        Me.colCartablCardId.ReadOnly = True
        '
        'colCartablChannelId
        '
        Me.colCartablChannelId.DividerWidth = 1
        Me.colCartablChannelId.HeaderText = "Channel Id"
        Me.colCartablChannelId.Name = "colCartablChannelId"
        Me.colCartablChannelId.ReadOnly = True
        '
        'colCartablChannelName
        '
        Me.colCartablChannelName.DividerWidth = 1
        Me.colCartablChannelName.HeaderText = "Channel Name"
        Me.colCartablChannelName.Name = "colCartablChannelName"
        Me.colCartablChannelName.ReadOnly = True
        Me.colCartablChannelName.Width = 120
        '
        'colCartablCid
        '
        Me.colCartablCid.DividerWidth = 1
        Me.colCartablCid.HeaderText = "Cid"
        Me.colCartablCid.Name = "colCartablCid"
        Me.colCartablCid.ReadOnly = True
        '
        'colCartablCidtype
        '
        Me.colCartablCidtype.DividerWidth = 1
        Me.colCartablCidtype.HeaderText = "CidType"
        Me.colCartablCidtype.Name = "colCartablCidtype"
        Me.colCartablCidtype.ReadOnly = True
        '
        'colCartablCallType
        '
        Me.colCartablCallType.DividerWidth = 1
        Me.colCartablCallType.HeaderText = "CallType"
        Me.colCartablCallType.Name = "colCartablCallType"
        Me.colCartablCallType.ReadOnly = True
        '
        'colCartablCallnumber
        '
        Me.colCartablCallnumber.DividerWidth = 1
        Me.colCartablCallnumber.HeaderText = "Call Number"
        Me.colCartablCallnumber.Name = "colCartablCallnumber"
        Me.colCartablCallnumber.ReadOnly = True
        '
        'colCartablDuration
        '
        Me.colCartablDuration.DividerWidth = 1
        Me.colCartablDuration.HeaderText = "Duration"
        Me.colCartablDuration.Name = "colCartablDuration"
        Me.colCartablDuration.ReadOnly = True
        '
        'colCartablSubscriber
        '
        Me.colCartablSubscriber.DividerWidth = 1
        Me.colCartablSubscriber.HeaderText = "Subscriber"
        Me.colCartablSubscriber.Name = "colCartablSubscriber"
        Me.colCartablSubscriber.ReadOnly = True
        '
        'colCartablRingcount
        '
        Me.colCartablRingcount.DividerWidth = 1
        Me.colCartablRingcount.HeaderText = "RingCount"
        Me.colCartablRingcount.Name = "colCartablRingcount"
        Me.colCartablRingcount.ReadOnly = True
        '
        'colCartablStartSaveType
        '
        Me.colCartablStartSaveType.DividerWidth = 1
        Me.colCartablStartSaveType.HeaderText = "StartSaveType"
        Me.colCartablStartSaveType.Name = "colCartablStartSaveType"
        Me.colCartablStartSaveType.ReadOnly = True
        '
        'colCartablEndSaveType
        '
        Me.colCartablEndSaveType.DividerWidth = 1
        Me.colCartablEndSaveType.HeaderText = "EndSaveType"
        Me.colCartablEndSaveType.Name = "colCartablEndSaveType"
        Me.colCartablEndSaveType.ReadOnly = True
        '
        'colCartablSWCall
        '
        Me.colCartablSWCall.DividerWidth = 1
        Me.colCartablSWCall.HeaderText = "SWCall"
        Me.colCartablSWCall.Name = "colCartablSWCall"
        Me.colCartablSWCall.ReadOnly = True
        '
        'colCartablSWCid
        '
        Me.colCartablSWCid.DividerWidth = 1
        Me.colCartablSWCid.HeaderText = "SWCid"
        Me.colCartablSWCid.Name = "colCartablSWCid"
        Me.colCartablSWCid.ReadOnly = True
        '
        'colCartablPBXCall
        '
        Me.colCartablPBXCall.DividerWidth = 1
        Me.colCartablPBXCall.HeaderText = "PBXCall"
        Me.colCartablPBXCall.Name = "colCartablPBXCall"
        Me.colCartablPBXCall.ReadOnly = True
        '
        'colCartablPBXCid
        '
        Me.colCartablPBXCid.DividerWidth = 1
        Me.colCartablPBXCid.HeaderText = "PBXCid"
        Me.colCartablPBXCid.Name = "colCartablPBXCid"
        Me.colCartablPBXCid.ReadOnly = True
        '
        'colCartablGregoriansaveDate
        '
        Me.colCartablGregoriansaveDate.DividerWidth = 1
        Me.colCartablGregoriansaveDate.HeaderText = "GregoriansaveDate"
        Me.colCartablGregoriansaveDate.Name = "colCartablGregoriansaveDate"
        Me.colCartablGregoriansaveDate.ReadOnly = True
        '
        'colCartablPersiansaveDate
        '
        Me.colCartablPersiansaveDate.DividerWidth = 1
        Me.colCartablPersiansaveDate.HeaderText = "PersiansaveDate"
        Me.colCartablPersiansaveDate.Name = "colCartablPersiansaveDate"
        Me.colCartablPersiansaveDate.ReadOnly = True
        '
        'colCartablSaveTime
        '
        Me.colCartablSaveTime.DividerWidth = 1
        Me.colCartablSaveTime.HeaderText = "SaveTime"
        Me.colCartablSaveTime.Name = "colCartablSaveTime"
        Me.colCartablSaveTime.ReadOnly = True
        '
        'colCartablPath
        '
        Me.colCartablPath.DividerWidth = 1
        Me.colCartablPath.HeaderText = "Path"
        Me.colCartablPath.Name = "colCartablPath"
        Me.colCartablPath.ReadOnly = True
        '
        'colCartablWeekDay
        '
        Me.colCartablWeekDay.DividerWidth = 1
        Me.colCartablWeekDay.HeaderText = "WeekDay"
        Me.colCartablWeekDay.Name = "colCartablWeekDay"
        Me.colCartablWeekDay.ReadOnly = True
        '
        'colCartablComment
        '
        Me.colCartablComment.DividerWidth = 1
        Me.colCartablComment.HeaderText = "Comment"
        Me.colCartablComment.Name = "colCartablComment"
        Me.colCartablComment.ReadOnly = True
        '
        'colCartablMDC
        '
        Me.colCartablMDC.DividerWidth = 1
        Me.colCartablMDC.HeaderText = "MDC"
        Me.colCartablMDC.Name = "colCartablMDC"
        Me.colCartablMDC.ReadOnly = True
        '
        'colCartableIsMark
        '
        Me.colCartableIsMark.DividerWidth = 1
        Me.colCartableIsMark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colCartableIsMark.HeaderText = ""
        Me.colCartableIsMark.Name = "colCartableIsMark"
        Me.colCartableIsMark.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colCartableIsMark.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colCartableIsMark.Width = 20
        '
        'colCartableLock
        '
        Me.colCartableLock.HeaderText = ""
        Me.colCartableLock.Name = "colCartableLock"
        Me.colCartableLock.Width = 20
        '
        'lvCartabls
        '
        Me.lvCartabls.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvCartabls.CheckBoxes = True
        Me.lvCartabls.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvCartabls.ContextMenuStrip = Me.cmsCardtable
        Me.lvCartabls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCartabls.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCartabls.GridLines = True
        Me.lvCartabls.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvCartabls.HideSelection = False
        Me.lvCartabls.HoverSelection = True
        Me.lvCartabls.LabelEdit = True
        Me.lvCartabls.Location = New System.Drawing.Point(3, 3)
        Me.lvCartabls.Name = "lvCartabls"
        Me.lvCartabls.Size = New System.Drawing.Size(944, 55)
        Me.lvCartabls.TabIndex = 4
        Me.lvCartabls.UseCompatibleStateImageBehavior = False
        Me.lvCartabls.View = System.Windows.Forms.View.List
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 200
        '
        'cmsCardtable
        '
        Me.cmsCardtable.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameCartableToolStripMenuItem})
        Me.cmsCardtable.Name = "cmsCardtable"
        Me.cmsCardtable.Size = New System.Drawing.Size(118, 26)
        '
        'RenameCartableToolStripMenuItem
        '
        Me.RenameCartableToolStripMenuItem.Name = "RenameCartableToolStripMenuItem"
        Me.RenameCartableToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.RenameCartableToolStripMenuItem.Text = "Rename"
        '
        'tbSearchResult
        '
        Me.tbSearchResult.Controls.Add(Me.dgvSearch)
        Me.tbSearchResult.Controls.Add(Me.dgvSearchCC)
        Me.tbSearchResult.Location = New System.Drawing.Point(4, 25)
        Me.tbSearchResult.Name = "tbSearchResult"
        Me.tbSearchResult.Padding = New System.Windows.Forms.Padding(3)
        Me.tbSearchResult.Size = New System.Drawing.Size(956, 518)
        Me.tbSearchResult.TabIndex = 5
        Me.tbSearchResult.Text = "Seatch Result"
        Me.tbSearchResult.UseVisualStyleBackColor = True
        '
        'dgvSearch
        '
        Me.dgvSearch.AllowUserToAddRows = False
        Me.dgvSearch.AllowUserToDeleteRows = False
        Me.dgvSearch.AllowUserToOrderColumns = True
        Me.dgvSearch.AllowUserToResizeRows = False
        Me.dgvSearch.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvSearch.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSearch.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSearch.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn2, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn50, Me.DataGridViewTextBoxColumn51, Me.DataGridViewTextBoxColumn52, Me.DataGridViewTextBoxColumn53, Me.colSearchIsMark, Me.colSearchLock})
        Me.dgvSearch.ContextMenuStrip = Me.cmsMain
        Me.dgvSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSearch.Location = New System.Drawing.Point(3, 3)
        Me.dgvSearch.Name = "dgvSearch"
        Me.dgvSearch.RowHeadersVisible = False
        Me.dgvSearch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSearch.Size = New System.Drawing.Size(950, 512)
        Me.dgvSearch.TabIndex = 2
        Me.dgvSearch.VirtualMode = True
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.HeaderText = ""
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.ReadOnly = True
        Me.DataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn2.Width = 20
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.DividerWidth = 1
        Me.DataGridViewTextBoxColumn25.HeaderText = "Row"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Width = 30
        '
        'DataGridViewTextBoxColumn29
        '
        DataGridViewCellStyle9.NullValue = "Search..."
        Me.DataGridViewTextBoxColumn29.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn29.DividerWidth = 1
        Me.DataGridViewTextBoxColumn29.HeaderText = "نام شخص یا شرکت"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.ReadOnly = True
        Me.DataGridViewTextBoxColumn29.Width = 150
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.DividerWidth = 1
        Me.DataGridViewTextBoxColumn30.HeaderText = "Server"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.DividerWidth = 1
        Me.DataGridViewTextBoxColumn31.HeaderText = "Card Id"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.DividerWidth = 1
        Me.DataGridViewTextBoxColumn32.HeaderText = "Channel Id"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.ReadOnly = True
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.DividerWidth = 1
        Me.DataGridViewTextBoxColumn33.HeaderText = "Channel Name"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        Me.DataGridViewTextBoxColumn33.Width = 120
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.DividerWidth = 1
        Me.DataGridViewTextBoxColumn34.HeaderText = "Cid"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.ReadOnly = True
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.DividerWidth = 1
        Me.DataGridViewTextBoxColumn35.HeaderText = "نوع شماره مبداء"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.ReadOnly = True
        Me.DataGridViewTextBoxColumn35.Width = 110
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.DividerWidth = 1
        Me.DataGridViewTextBoxColumn36.HeaderText = "CallType"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.ReadOnly = True
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.DividerWidth = 1
        Me.DataGridViewTextBoxColumn37.HeaderText = "Call Number"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.ReadOnly = True
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.DividerWidth = 1
        Me.DataGridViewTextBoxColumn38.HeaderText = "Duration"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.ReadOnly = True
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.DividerWidth = 1
        Me.DataGridViewTextBoxColumn39.HeaderText = "Subscriber"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.ReadOnly = True
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.DividerWidth = 1
        Me.DataGridViewTextBoxColumn40.HeaderText = "RingCount"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.ReadOnly = True
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.DividerWidth = 1
        Me.DataGridViewTextBoxColumn41.HeaderText = "StartSaveType"
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.DividerWidth = 1
        Me.DataGridViewTextBoxColumn42.HeaderText = "EndSaveType"
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.ReadOnly = True
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.DividerWidth = 1
        Me.DataGridViewTextBoxColumn43.HeaderText = "SWCall"
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.ReadOnly = True
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.DividerWidth = 1
        Me.DataGridViewTextBoxColumn44.HeaderText = "SWCid"
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.ReadOnly = True
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.DividerWidth = 1
        Me.DataGridViewTextBoxColumn45.HeaderText = "PBXCall"
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        Me.DataGridViewTextBoxColumn45.ReadOnly = True
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.DividerWidth = 1
        Me.DataGridViewTextBoxColumn46.HeaderText = "PBXCid"
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        Me.DataGridViewTextBoxColumn46.ReadOnly = True
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.DividerWidth = 1
        Me.DataGridViewTextBoxColumn47.HeaderText = "GregoriansaveDate"
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.ReadOnly = True
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.DividerWidth = 1
        Me.DataGridViewTextBoxColumn48.HeaderText = "PersiansaveDate"
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        Me.DataGridViewTextBoxColumn48.ReadOnly = True
        '
        'DataGridViewTextBoxColumn49
        '
        Me.DataGridViewTextBoxColumn49.DividerWidth = 1
        Me.DataGridViewTextBoxColumn49.HeaderText = "SaveTime"
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        Me.DataGridViewTextBoxColumn49.ReadOnly = True
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.DividerWidth = 1
        Me.DataGridViewTextBoxColumn50.HeaderText = "Path"
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        Me.DataGridViewTextBoxColumn50.ReadOnly = True
        '
        'DataGridViewTextBoxColumn51
        '
        Me.DataGridViewTextBoxColumn51.DividerWidth = 1
        Me.DataGridViewTextBoxColumn51.HeaderText = "WeekDay"
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        Me.DataGridViewTextBoxColumn51.ReadOnly = True
        '
        'DataGridViewTextBoxColumn52
        '
        Me.DataGridViewTextBoxColumn52.DividerWidth = 1
        Me.DataGridViewTextBoxColumn52.HeaderText = "Comment"
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        '
        'DataGridViewTextBoxColumn53
        '
        Me.DataGridViewTextBoxColumn53.DividerWidth = 1
        Me.DataGridViewTextBoxColumn53.HeaderText = "MDC"
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        Me.DataGridViewTextBoxColumn53.ReadOnly = True
        '
        'colSearchIsMark
        '
        Me.colSearchIsMark.DividerWidth = 1
        Me.colSearchIsMark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colSearchIsMark.HeaderText = "مارک"
        Me.colSearchIsMark.Name = "colSearchIsMark"
        Me.colSearchIsMark.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSearchIsMark.Visible = False
        Me.colSearchIsMark.Width = 20
        '
        'colSearchLock
        '
        Me.colSearchLock.HeaderText = "قفل"
        Me.colSearchLock.Name = "colSearchLock"
        Me.colSearchLock.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSearchLock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSearchLock.Visible = False
        Me.colSearchLock.Width = 20
        '
        'dgvSearchCC
        '
        Me.dgvSearchCC.AllowUserToAddRows = False
        Me.dgvSearchCC.AllowUserToDeleteRows = False
        Me.dgvSearchCC.AllowUserToOrderColumns = True
        Me.dgvSearchCC.AllowUserToResizeRows = False
        Me.dgvSearchCC.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvSearchCC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSearchCC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn54, Me.DataGridViewTextBoxColumn55, Me.DataGridViewTextBoxColumn56, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn58, Me.DataGridViewTextBoxColumn59, Me.DataGridViewTextBoxColumn60, Me.DataGridViewTextBoxColumn61, Me.DataGridViewTextBoxColumn62, Me.DataGridViewTextBoxColumn63, Me.DataGridViewTextBoxColumn64, Me.DataGridViewTextBoxColumn65, Me.DataGridViewTextBoxColumn66, Me.DataGridViewTextBoxColumn67, Me.DataGridViewTextBoxColumn68, Me.DataGridViewTextBoxColumn69, Me.DataGridViewTextBoxColumn70, Me.DataGridViewTextBoxColumn71, Me.DataGridViewTextBoxColumn72})
        Me.dgvSearchCC.ContextMenuStrip = Me.cmsCC
        Me.dgvSearchCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSearchCC.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSearchCC.Location = New System.Drawing.Point(3, 3)
        Me.dgvSearchCC.Name = "dgvSearchCC"
        Me.dgvSearchCC.ReadOnly = True
        Me.dgvSearchCC.RowHeadersVisible = False
        Me.dgvSearchCC.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSearchCC.Size = New System.Drawing.Size(950, 512)
        Me.dgvSearchCC.TabIndex = 3
        Me.dgvSearchCC.VirtualMode = True
        Me.dgvSearchCC.Visible = False
        '
        'DataGridViewTextBoxColumn54
        '
        Me.DataGridViewTextBoxColumn54.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        Me.DataGridViewTextBoxColumn54.ReadOnly = True
        Me.DataGridViewTextBoxColumn54.Width = 150
        '
        'DataGridViewTextBoxColumn55
        '
        Me.DataGridViewTextBoxColumn55.HeaderText = "Co"
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        Me.DataGridViewTextBoxColumn55.ReadOnly = True
        '
        'DataGridViewTextBoxColumn56
        '
        Me.DataGridViewTextBoxColumn56.HeaderText = "RawMessage"
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        Me.DataGridViewTextBoxColumn56.ReadOnly = True
        Me.DataGridViewTextBoxColumn56.Visible = False
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.HeaderText = "StartDate"
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        Me.DataGridViewTextBoxColumn57.ReadOnly = True
        Me.DataGridViewTextBoxColumn57.Visible = False
        '
        'DataGridViewTextBoxColumn58
        '
        Me.DataGridViewTextBoxColumn58.HeaderText = "Persian StartDate"
        Me.DataGridViewTextBoxColumn58.Name = "DataGridViewTextBoxColumn58"
        Me.DataGridViewTextBoxColumn58.ReadOnly = True
        Me.DataGridViewTextBoxColumn58.Width = 150
        '
        'DataGridViewTextBoxColumn59
        '
        Me.DataGridViewTextBoxColumn59.HeaderText = "StartTime"
        Me.DataGridViewTextBoxColumn59.Name = "DataGridViewTextBoxColumn59"
        Me.DataGridViewTextBoxColumn59.ReadOnly = True
        '
        'DataGridViewTextBoxColumn60
        '
        Me.DataGridViewTextBoxColumn60.HeaderText = "Ext"
        Me.DataGridViewTextBoxColumn60.Name = "DataGridViewTextBoxColumn60"
        Me.DataGridViewTextBoxColumn60.ReadOnly = True
        '
        'DataGridViewTextBoxColumn61
        '
        Me.DataGridViewTextBoxColumn61.HeaderText = "Direction"
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        Me.DataGridViewTextBoxColumn61.ReadOnly = True
        Me.DataGridViewTextBoxColumn61.Visible = False
        '
        'DataGridViewTextBoxColumn62
        '
        Me.DataGridViewTextBoxColumn62.HeaderText = "CallNumber"
        Me.DataGridViewTextBoxColumn62.Name = "DataGridViewTextBoxColumn62"
        Me.DataGridViewTextBoxColumn62.ReadOnly = True
        '
        'DataGridViewTextBoxColumn63
        '
        Me.DataGridViewTextBoxColumn63.HeaderText = "CallerId"
        Me.DataGridViewTextBoxColumn63.Name = "DataGridViewTextBoxColumn63"
        Me.DataGridViewTextBoxColumn63.ReadOnly = True
        '
        'DataGridViewTextBoxColumn64
        '
        Me.DataGridViewTextBoxColumn64.HeaderText = "Ring"
        Me.DataGridViewTextBoxColumn64.Name = "DataGridViewTextBoxColumn64"
        Me.DataGridViewTextBoxColumn64.ReadOnly = True
        '
        'DataGridViewTextBoxColumn65
        '
        Me.DataGridViewTextBoxColumn65.HeaderText = "Duration"
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        Me.DataGridViewTextBoxColumn65.ReadOnly = True
        '
        'DataGridViewTextBoxColumn66
        '
        Me.DataGridViewTextBoxColumn66.HeaderText = "IsInternal"
        Me.DataGridViewTextBoxColumn66.Name = "DataGridViewTextBoxColumn66"
        Me.DataGridViewTextBoxColumn66.ReadOnly = True
        Me.DataGridViewTextBoxColumn66.Visible = False
        '
        'DataGridViewTextBoxColumn67
        '
        Me.DataGridViewTextBoxColumn67.HeaderText = "IsTransfer"
        Me.DataGridViewTextBoxColumn67.Name = "DataGridViewTextBoxColumn67"
        Me.DataGridViewTextBoxColumn67.ReadOnly = True
        Me.DataGridViewTextBoxColumn67.Visible = False
        '
        'DataGridViewTextBoxColumn68
        '
        Me.DataGridViewTextBoxColumn68.HeaderText = "IsNotAnswer"
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        Me.DataGridViewTextBoxColumn68.ReadOnly = True
        Me.DataGridViewTextBoxColumn68.Visible = False
        '
        'DataGridViewTextBoxColumn69
        '
        Me.DataGridViewTextBoxColumn69.HeaderText = "RelatedId"
        Me.DataGridViewTextBoxColumn69.Name = "DataGridViewTextBoxColumn69"
        Me.DataGridViewTextBoxColumn69.ReadOnly = True
        Me.DataGridViewTextBoxColumn69.Visible = False
        '
        'DataGridViewTextBoxColumn70
        '
        Me.DataGridViewTextBoxColumn70.HeaderText = "Palse"
        Me.DataGridViewTextBoxColumn70.Name = "DataGridViewTextBoxColumn70"
        Me.DataGridViewTextBoxColumn70.ReadOnly = True
        Me.DataGridViewTextBoxColumn70.Visible = False
        '
        'DataGridViewTextBoxColumn71
        '
        Me.DataGridViewTextBoxColumn71.HeaderText = "Comment"
        Me.DataGridViewTextBoxColumn71.Name = "DataGridViewTextBoxColumn71"
        Me.DataGridViewTextBoxColumn71.ReadOnly = True
        '
        'DataGridViewTextBoxColumn72
        '
        Me.DataGridViewTextBoxColumn72.HeaderText = "WeekDay"
        Me.DataGridViewTextBoxColumn72.Name = "DataGridViewTextBoxColumn72"
        Me.DataGridViewTextBoxColumn72.ReadOnly = True
        '
        'imgTabs
        '
        AddBlankImages(Me.imgTabs, 12)
        Me.imgTabs.TransparentColor = System.Drawing.Color.Blue
        Me.imgTabs.Images.SetKeyName(0, "Shell32 127.ico")
        Me.imgTabs.Images.SetKeyName(1, "Shell32 023.ico")
        Me.imgTabs.Images.SetKeyName(2, "Hticons 018.ico")
        Me.imgTabs.Images.SetKeyName(3, "Mapi32 004.ico")
        Me.imgTabs.Images.SetKeyName(4, "Dfshim 003.ico")
        Me.imgTabs.Images.SetKeyName(5, "Wmploc 082.ico")
        Me.imgTabs.Images.SetKeyName(6, "Agentsvr 002.ico")
        Me.imgTabs.Images.SetKeyName(7, "Wmploc 085.ico")
        Me.imgTabs.Images.SetKeyName(8, "Wmp 004.ico")
        Me.imgTabs.Images.SetKeyName(9, "Windows Media Player.ico")
        Me.imgTabs.Images.SetKeyName(10, "shell32.128.ico")
        Me.imgTabs.Images.SetKeyName(11, "HDNew2.ico")
        '
        'bwOnline
        '
        Me.bwOnline.WorkerSupportsCancellation = True
        '
        'bwRefresh
        '
        Me.bwRefresh.WorkerSupportsCancellation = True
        '
        'bwFax
        '
        Me.bwFax.WorkerReportsProgress = True
        Me.bwFax.WorkerSupportsCancellation = True
        '
        'imglst
        '
        Me.imglst.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imglst.ImageSize = New System.Drawing.Size(95, 110)
        Me.imglst.TransparentColor = System.Drawing.Color.Transparent
        '
        'bwCartabls
        '
        Me.bwCartabls.WorkerSupportsCancellation = True
        '
        'imgPlayed
        '
        AddBlankImages(Me.imgPlayed, 6)
        Me.imgPlayed.TransparentColor = System.Drawing.Color.Transparent
        Me.imgPlayed.Images.SetKeyName(0, "Untitled-6 copy.png")
        Me.imgPlayed.Images.SetKeyName(1, "Recovered_Png_88.PNG")
        Me.imgPlayed.Images.SetKeyName(2, "Lock.ico")
        Me.imgPlayed.Images.SetKeyName(3, "Untitled-6 copy.png")
        Me.imgPlayed.Images.SetKeyName(4, "Check.ico")
        Me.imgPlayed.Images.SetKeyName(5, "Play.ico")
        '
        'bwBlackList
        '
        Me.bwBlackList.WorkerReportsProgress = True
        Me.bwBlackList.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'frmRecords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(964, 547)
        Me.ControlBox = False
        Me.Controls.Add(Me.tcMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecords"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "0"
        Me.Text = "Records"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tcMain.ResumeLayout(False)
        Me.cmsClose.ResumeLayout(False)
        Me.tbgRecords.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMain.ResumeLayout(False)
        Me.tbpCallCenter.ResumeLayout(False)
        CType(Me.dgvCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCC.ResumeLayout(False)
        Me.tbgFax.ResumeLayout(False)
        CType(Me.dgvFax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbgCartabl.ResumeLayout(False)
        Me.tbl.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgvCartablsCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCartabls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCardtable.ResumeLayout(False)
        Me.tbSearchResult.ResumeLayout(False)
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSearchCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
