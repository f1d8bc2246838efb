<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileInfo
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileInfo))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlFileInfo = New System.Windows.Forms.Panel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tbFileInfo = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblPulseNumber = New System.Windows.Forms.Label
        Me.lblcPulsenumber = New System.Windows.Forms.Label
        Me.lblcIsProsessed = New System.Windows.Forms.Label
        Me.lblFileFormat = New System.Windows.Forms.Label
        Me.lblEndSaveMode = New System.Windows.Forms.Label
        Me.lblcFileFormat = New System.Windows.Forms.Label
        Me.lblGSaveDate = New System.Windows.Forms.Label
        Me.lblStartSavemode = New System.Windows.Forms.Label
        Me.lblPSaveDate = New System.Windows.Forms.Label
        Me.lblRingCount = New System.Windows.Forms.Label
        Me.lblSaveTime = New System.Windows.Forms.Label
        Me.lblCallCenterSubscriber = New System.Windows.Forms.Label
        Me.lblSubscriber = New System.Windows.Forms.Label
        Me.lblcCallCenterSubscriber = New System.Windows.Forms.Label
        Me.lblCidType = New System.Windows.Forms.Label
        Me.lblPBXCid = New System.Windows.Forms.Label
        Me.lblcSaveTime = New System.Windows.Forms.Label
        Me.lblSWCid = New System.Windows.Forms.Label
        Me.lblcPBXCall = New System.Windows.Forms.Label
        Me.lblChannelName = New System.Windows.Forms.Label
        Me.lblcSWCall = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblcChannelName = New System.Windows.Forms.Label
        Me.lblPBXCall = New System.Windows.Forms.Label
        Me.lblDialledNumber = New System.Windows.Forms.Label
        Me.lblcPSaveDate = New System.Windows.Forms.Label
        Me.lblCallType = New System.Windows.Forms.Label
        Me.lblcChannelId = New System.Windows.Forms.Label
        Me.lblcGSaveDate = New System.Windows.Forms.Label
        Me.lblcCard = New System.Windows.Forms.Label
        Me.lblChannelID = New System.Windows.Forms.Label
        Me.lblSWCall = New System.Windows.Forms.Label
        Me.lblCardID = New System.Windows.Forms.Label
        Me.lblservername = New System.Windows.Forms.Label
        Me.lblcEndSaveMode = New System.Windows.Forms.Label
        Me.lblcCid = New System.Windows.Forms.Label
        Me.lblcStartSavemode = New System.Windows.Forms.Label
        Me.lblCid = New System.Windows.Forms.Label
        Me.lblcPBXCid = New System.Windows.Forms.Label
        Me.lblcRingCount = New System.Windows.Forms.Label
        Me.lblcCidType = New System.Windows.Forms.Label
        Me.lblcSubscriber = New System.Windows.Forms.Label
        Me.lblcSWCid = New System.Windows.Forms.Label
        Me.lblcCallType = New System.Windows.Forms.Label
        Me.lblcDialledNumber = New System.Windows.Forms.Label
        Me.lblcDuration = New System.Windows.Forms.Label
        Me.lblcServerName = New System.Windows.Forms.Label
        Me.lblIsProcessed = New System.Windows.Forms.Label
        Me.lblcRef = New System.Windows.Forms.Label
        Me.lblRefrence = New System.Windows.Forms.Label
        Me.tbPlayedLogs = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.gbPlaySource = New System.Windows.Forms.GroupBox
        Me.chkLock = New System.Windows.Forms.CheckBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkViewFax = New System.Windows.Forms.CheckBox
        Me.chkArchive = New System.Windows.Forms.CheckBox
        Me.chkFindTarget = New System.Windows.Forms.CheckBox
        Me.chkSendto = New System.Windows.Forms.CheckBox
        Me.chkCartables = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkPlayed = New System.Windows.Forms.CheckBox
        Me.rbBoth = New System.Windows.Forms.RadioButton
        Me.rbIMS = New System.Windows.Forms.RadioButton
        Me.rbContact = New System.Windows.Forms.RadioButton
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.colimgPlayType = New System.Windows.Forms.DataGridViewImageColumn
        Me.colPlaySource = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSysUName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chPDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chIP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colGDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colplayType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblPlayedLogs = New System.Windows.Forms.Label
        Me.tbContactInfo = New System.Windows.Forms.TabPage
        Me.AddPhoneBookUC1 = New AddPhoneBookUC
        Me.tbAdvanced = New System.Windows.Forms.TabPage
        Me.pnlFax = New System.Windows.Forms.Panel
        Me.lblNotFax = New System.Windows.Forms.Label
        Me.lblFaxProperties = New System.Windows.Forms.Label
        Me.tblFaxPropeties = New System.Windows.Forms.TableLayoutPanel
        Me.lblPageNo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.picFax = New System.Windows.Forms.PictureBox
        Me.btnCommentchange = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtcComment = New System.Windows.Forms.TextBox
        Me.lblciComment = New System.Windows.Forms.Label
        Me.lblSavePath = New System.Windows.Forms.Label
        Me.lblcPath = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlFileInfo.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tbFileInfo.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tbPlayedLogs.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.gbPlaySource.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbContactInfo.SuspendLayout()
        Me.tbAdvanced.SuspendLayout()
        Me.pnlFax.SuspendLayout()
        Me.tblFaxPropeties.SuspendLayout()
        CType(Me.picFax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFileInfo
        '
        Me.pnlFileInfo.AutoScroll = True
        Me.pnlFileInfo.Controls.Add(Me.TableLayoutPanel4)
        Me.pnlFileInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFileInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.pnlFileInfo.ForeColor = System.Drawing.Color.Black
        Me.pnlFileInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlFileInfo.Name = "pnlFileInfo"
        Me.pnlFileInfo.Size = New System.Drawing.Size(484, 524)
        Me.pnlFileInfo.TabIndex = 22
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.tcMain, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(484, 524)
        Me.TableLayoutPanel4.TabIndex = 37
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tbFileInfo)
        Me.tcMain.Controls.Add(Me.tbPlayedLogs)
        Me.tcMain.Controls.Add(Me.tbContactInfo)
        Me.tcMain.Controls.Add(Me.tbAdvanced)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Location = New System.Drawing.Point(3, 3)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(478, 485)
        Me.tcMain.TabIndex = 36
        '
        'tbFileInfo
        '
        Me.tbFileInfo.Controls.Add(Me.TableLayoutPanel1)
        Me.tbFileInfo.Location = New System.Drawing.Point(4, 22)
        Me.tbFileInfo.Name = "tbFileInfo"
        Me.tbFileInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFileInfo.Size = New System.Drawing.Size(470, 459)
        Me.tbFileInfo.TabIndex = 0
        Me.tbFileInfo.Text = "File Properties"
        Me.tbFileInfo.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPulseNumber, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcPulsenumber, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcIsProsessed, 0, 23)
        Me.TableLayoutPanel1.Controls.Add(Me.lblFileFormat, 1, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEndSaveMode, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcFileFormat, 0, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.lblGSaveDate, 1, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.lblStartSavemode, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPSaveDate, 1, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRingCount, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSaveTime, 1, 20)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCallCenterSubscriber, 1, 21)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSubscriber, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCallCenterSubscriber, 0, 21)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCidType, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPBXCid, 1, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcSaveTime, 0, 20)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSWCid, 1, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcPBXCall, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.lblChannelName, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcSWCall, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDuration, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcChannelName, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPBXCall, 1, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDialledNumber, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcPSaveDate, 0, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCallType, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcChannelId, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcGSaveDate, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCard, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblChannelID, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSWCall, 1, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCardID, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblservername, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcEndSaveMode, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCid, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcStartSavemode, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCid, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcPBXCid, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcRingCount, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCidType, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcSubscriber, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcSWCid, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCallType, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcDialledNumber, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcDuration, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcServerName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblIsProcessed, 1, 23)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcRef, 0, 24)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRefrence, 1, 24)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 25
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(464, 453)
        Me.TableLayoutPanel1.TabIndex = 29
        '
        'lblPulseNumber
        '
        Me.lblPulseNumber.AutoSize = True
        Me.lblPulseNumber.Location = New System.Drawing.Point(142, 144)
        Me.lblPulseNumber.Name = "lblPulseNumber"
        Me.lblPulseNumber.Size = New System.Drawing.Size(77, 13)
        Me.lblPulseNumber.TabIndex = 37
        Me.lblPulseNumber.Text = "[PulseNumber]"
        '
        'lblcPulsenumber
        '
        Me.lblcPulsenumber.AutoSize = True
        Me.lblcPulsenumber.Location = New System.Drawing.Point(3, 144)
        Me.lblcPulsenumber.Name = "lblcPulsenumber"
        Me.lblcPulsenumber.Size = New System.Drawing.Size(76, 13)
        Me.lblcPulsenumber.TabIndex = 38
        Me.lblcPulsenumber.Text = "Pulse Number:"
        '
        'lblcIsProsessed
        '
        Me.lblcIsProsessed.AutoSize = True
        Me.lblcIsProsessed.Location = New System.Drawing.Point(3, 414)
        Me.lblcIsProsessed.Name = "lblcIsProsessed"
        Me.lblcIsProsessed.Size = New System.Drawing.Size(72, 13)
        Me.lblcIsProsessed.TabIndex = 63
        Me.lblcIsProsessed.Text = "Is Processed:"
        '
        'lblFileFormat
        '
        Me.lblFileFormat.AutoSize = True
        Me.lblFileFormat.Location = New System.Drawing.Point(142, 396)
        Me.lblFileFormat.Name = "lblFileFormat"
        Me.lblFileFormat.Size = New System.Drawing.Size(75, 13)
        Me.lblFileFormat.TabIndex = 33
        Me.lblFileFormat.Text = "[lblFileFormat]"
        '
        'lblEndSaveMode
        '
        Me.lblEndSaveMode.AutoSize = True
        Me.lblEndSaveMode.Location = New System.Drawing.Point(142, 234)
        Me.lblEndSaveMode.Name = "lblEndSaveMode"
        Me.lblEndSaveMode.Size = New System.Drawing.Size(89, 13)
        Me.lblEndSaveMode.TabIndex = 33
        Me.lblEndSaveMode.Text = "[End Save Mode]"
        '
        'lblcFileFormat
        '
        Me.lblcFileFormat.AutoSize = True
        Me.lblcFileFormat.Location = New System.Drawing.Point(3, 396)
        Me.lblcFileFormat.Name = "lblcFileFormat"
        Me.lblcFileFormat.Size = New System.Drawing.Size(64, 13)
        Me.lblcFileFormat.TabIndex = 31
        Me.lblcFileFormat.Text = "File Format:"
        '
        'lblGSaveDate
        '
        Me.lblGSaveDate.AutoSize = True
        Me.lblGSaveDate.Location = New System.Drawing.Point(142, 324)
        Me.lblGSaveDate.Name = "lblGSaveDate"
        Me.lblGSaveDate.Size = New System.Drawing.Size(141, 13)
        Me.lblGSaveDate.TabIndex = 50
        Me.lblGSaveDate.Text = "[gregurian Start Save Date]"
        '
        'lblStartSavemode
        '
        Me.lblStartSavemode.AutoSize = True
        Me.lblStartSavemode.Location = New System.Drawing.Point(142, 216)
        Me.lblStartSavemode.Name = "lblStartSavemode"
        Me.lblStartSavemode.Size = New System.Drawing.Size(95, 13)
        Me.lblStartSavemode.TabIndex = 34
        Me.lblStartSavemode.Text = "[Start Save Mode]"
        '
        'lblPSaveDate
        '
        Me.lblPSaveDate.AutoSize = True
        Me.lblPSaveDate.Location = New System.Drawing.Point(142, 342)
        Me.lblPSaveDate.Name = "lblPSaveDate"
        Me.lblPSaveDate.Size = New System.Drawing.Size(130, 13)
        Me.lblPSaveDate.TabIndex = 48
        Me.lblPSaveDate.Text = "[Persian Start Save Date]"
        '
        'lblRingCount
        '
        Me.lblRingCount.AutoSize = True
        Me.lblRingCount.Location = New System.Drawing.Point(142, 198)
        Me.lblRingCount.Name = "lblRingCount"
        Me.lblRingCount.Size = New System.Drawing.Size(68, 13)
        Me.lblRingCount.TabIndex = 32
        Me.lblRingCount.Text = "[Ring Count]"
        '
        'lblSaveTime
        '
        Me.lblSaveTime.AutoSize = True
        Me.lblSaveTime.Location = New System.Drawing.Point(142, 360)
        Me.lblSaveTime.Name = "lblSaveTime"
        Me.lblSaveTime.Size = New System.Drawing.Size(64, 13)
        Me.lblSaveTime.TabIndex = 49
        Me.lblSaveTime.Text = "[Save Time]"
        '
        'lblCallCenterSubscriber
        '
        Me.lblCallCenterSubscriber.AutoSize = True
        Me.lblCallCenterSubscriber.Location = New System.Drawing.Point(142, 378)
        Me.lblCallCenterSubscriber.Name = "lblCallCenterSubscriber"
        Me.lblCallCenterSubscriber.Size = New System.Drawing.Size(118, 13)
        Me.lblCallCenterSubscriber.TabIndex = 18
        Me.lblCallCenterSubscriber.Text = "[CallCenter Subscriber]"
        '
        'lblSubscriber
        '
        Me.lblSubscriber.AutoSize = True
        Me.lblSubscriber.Location = New System.Drawing.Point(142, 180)
        Me.lblSubscriber.Name = "lblSubscriber"
        Me.lblSubscriber.Size = New System.Drawing.Size(65, 13)
        Me.lblSubscriber.TabIndex = 30
        Me.lblSubscriber.Text = "[Subscriber]"
        '
        'lblcCallCenterSubscriber
        '
        Me.lblcCallCenterSubscriber.AutoSize = True
        Me.lblcCallCenterSubscriber.Location = New System.Drawing.Point(3, 378)
        Me.lblcCallCenterSubscriber.Name = "lblcCallCenterSubscriber"
        Me.lblcCallCenterSubscriber.Size = New System.Drawing.Size(117, 13)
        Me.lblcCallCenterSubscriber.TabIndex = 18
        Me.lblcCallCenterSubscriber.Text = "Call Center Subscriber:"
        '
        'lblCidType
        '
        Me.lblCidType.AutoSize = True
        Me.lblCidType.Location = New System.Drawing.Point(142, 90)
        Me.lblCidType.Name = "lblCidType"
        Me.lblCidType.Size = New System.Drawing.Size(53, 13)
        Me.lblCidType.TabIndex = 62
        Me.lblCidType.Text = "[cid type]"
        '
        'lblPBXCid
        '
        Me.lblPBXCid.AutoSize = True
        Me.lblPBXCid.Location = New System.Drawing.Point(142, 306)
        Me.lblPBXCid.Name = "lblPBXCid"
        Me.lblPBXCid.Size = New System.Drawing.Size(51, 13)
        Me.lblPBXCid.TabIndex = 60
        Me.lblPBXCid.Text = "[Pbx Cid]"
        '
        'lblcSaveTime
        '
        Me.lblcSaveTime.AutoSize = True
        Me.lblcSaveTime.Location = New System.Drawing.Point(3, 360)
        Me.lblcSaveTime.Name = "lblcSaveTime"
        Me.lblcSaveTime.Size = New System.Drawing.Size(57, 13)
        Me.lblcSaveTime.TabIndex = 55
        Me.lblcSaveTime.Text = "SaveTime:"
        '
        'lblSWCid
        '
        Me.lblSWCid.AutoSize = True
        Me.lblSWCid.Location = New System.Drawing.Point(142, 270)
        Me.lblSWCid.Name = "lblSWCid"
        Me.lblSWCid.Size = New System.Drawing.Size(49, 13)
        Me.lblSWCid.TabIndex = 61
        Me.lblSWCid.Text = "[SW Cid]"
        '
        'lblcPBXCall
        '
        Me.lblcPBXCall.AutoSize = True
        Me.lblcPBXCall.Location = New System.Drawing.Point(3, 288)
        Me.lblcPBXCall.Name = "lblcPBXCall"
        Me.lblcPBXCall.Size = New System.Drawing.Size(49, 13)
        Me.lblcPBXCall.TabIndex = 54
        Me.lblcPBXCall.Text = "PBX Call:"
        '
        'lblChannelName
        '
        Me.lblChannelName.AutoSize = True
        Me.lblChannelName.Location = New System.Drawing.Point(142, 54)
        Me.lblChannelName.Name = "lblChannelName"
        Me.lblChannelName.Size = New System.Drawing.Size(81, 13)
        Me.lblChannelName.TabIndex = 3
        Me.lblChannelName.Text = "[ChannelName]"
        '
        'lblcSWCall
        '
        Me.lblcSWCall.AutoSize = True
        Me.lblcSWCall.Location = New System.Drawing.Point(3, 252)
        Me.lblcSWCall.Name = "lblcSWCall"
        Me.lblcSWCall.Size = New System.Drawing.Size(47, 13)
        Me.lblcSWCall.TabIndex = 53
        Me.lblcSWCall.Text = "SW Call:"
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(142, 162)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(56, 13)
        Me.lblDuration.TabIndex = 35
        Me.lblDuration.Text = "[Duration]"
        '
        'lblcChannelName
        '
        Me.lblcChannelName.AutoSize = True
        Me.lblcChannelName.Location = New System.Drawing.Point(3, 54)
        Me.lblcChannelName.Name = "lblcChannelName"
        Me.lblcChannelName.Size = New System.Drawing.Size(80, 13)
        Me.lblcChannelName.TabIndex = 4
        Me.lblcChannelName.Text = "Channel Name:"
        '
        'lblPBXCall
        '
        Me.lblPBXCall.AutoSize = True
        Me.lblPBXCall.Location = New System.Drawing.Point(142, 288)
        Me.lblPBXCall.Name = "lblPBXCall"
        Me.lblPBXCall.Size = New System.Drawing.Size(50, 13)
        Me.lblPBXCall.TabIndex = 58
        Me.lblPBXCall.Text = "[PbxCall]"
        '
        'lblDialledNumber
        '
        Me.lblDialledNumber.AutoSize = True
        Me.lblDialledNumber.Location = New System.Drawing.Point(142, 126)
        Me.lblDialledNumber.Name = "lblDialledNumber"
        Me.lblDialledNumber.Size = New System.Drawing.Size(83, 13)
        Me.lblDialledNumber.TabIndex = 40
        Me.lblDialledNumber.Text = "[DialledNumber]"
        '
        'lblcPSaveDate
        '
        Me.lblcPSaveDate.AutoSize = True
        Me.lblcPSaveDate.Location = New System.Drawing.Point(3, 342)
        Me.lblcPSaveDate.Name = "lblcPSaveDate"
        Me.lblcPSaveDate.Size = New System.Drawing.Size(93, 13)
        Me.lblcPSaveDate.TabIndex = 52
        Me.lblcPSaveDate.Text = "PersianSaveDate:"
        '
        'lblCallType
        '
        Me.lblCallType.AutoSize = True
        Me.lblCallType.Location = New System.Drawing.Point(142, 108)
        Me.lblCallType.Name = "lblCallType"
        Me.lblCallType.Size = New System.Drawing.Size(56, 13)
        Me.lblCallType.TabIndex = 36
        Me.lblCallType.Text = "[CallType]"
        '
        'lblcChannelId
        '
        Me.lblcChannelId.AutoSize = True
        Me.lblcChannelId.Location = New System.Drawing.Point(3, 36)
        Me.lblcChannelId.Name = "lblcChannelId"
        Me.lblcChannelId.Size = New System.Drawing.Size(63, 13)
        Me.lblcChannelId.TabIndex = 7
        Me.lblcChannelId.Text = "Channel Id:"
        '
        'lblcGSaveDate
        '
        Me.lblcGSaveDate.AutoSize = True
        Me.lblcGSaveDate.Location = New System.Drawing.Point(3, 324)
        Me.lblcGSaveDate.Name = "lblcGSaveDate"
        Me.lblcGSaveDate.Size = New System.Drawing.Size(105, 13)
        Me.lblcGSaveDate.TabIndex = 51
        Me.lblcGSaveDate.Text = "GregorianSaveDate:"
        '
        'lblcCard
        '
        Me.lblcCard.AutoSize = True
        Me.lblcCard.Location = New System.Drawing.Point(3, 18)
        Me.lblcCard.Name = "lblcCard"
        Me.lblcCard.Size = New System.Drawing.Size(47, 13)
        Me.lblcCard.TabIndex = 2
        Me.lblcCard.Text = "Card Id:"
        '
        'lblChannelID
        '
        Me.lblChannelID.AutoSize = True
        Me.lblChannelID.Location = New System.Drawing.Point(142, 36)
        Me.lblChannelID.Name = "lblChannelID"
        Me.lblChannelID.Size = New System.Drawing.Size(64, 13)
        Me.lblChannelID.TabIndex = 6
        Me.lblChannelID.Text = "[ChannelId]"
        '
        'lblSWCall
        '
        Me.lblSWCall.AutoSize = True
        Me.lblSWCall.Location = New System.Drawing.Point(142, 252)
        Me.lblSWCall.Name = "lblSWCall"
        Me.lblSWCall.Size = New System.Drawing.Size(49, 13)
        Me.lblSWCall.TabIndex = 59
        Me.lblSWCall.Text = "[Sw Call]"
        '
        'lblCardID
        '
        Me.lblCardID.Location = New System.Drawing.Point(142, 18)
        Me.lblCardID.Name = "lblCardID"
        Me.lblCardID.Size = New System.Drawing.Size(73, 13)
        Me.lblCardID.TabIndex = 5
        Me.lblCardID.Text = "[CallId]"
        '
        'lblservername
        '
        Me.lblservername.AutoSize = True
        Me.lblservername.Location = New System.Drawing.Point(142, 0)
        Me.lblservername.Name = "lblservername"
        Me.lblservername.Size = New System.Drawing.Size(74, 13)
        Me.lblservername.TabIndex = 27
        Me.lblservername.Text = "[ServerName]"
        '
        'lblcEndSaveMode
        '
        Me.lblcEndSaveMode.AutoSize = True
        Me.lblcEndSaveMode.Location = New System.Drawing.Point(3, 234)
        Me.lblcEndSaveMode.Name = "lblcEndSaveMode"
        Me.lblcEndSaveMode.Size = New System.Drawing.Size(75, 13)
        Me.lblcEndSaveMode.TabIndex = 45
        Me.lblcEndSaveMode.Text = "EndSaveMode"
        '
        'lblcCid
        '
        Me.lblcCid.AutoSize = True
        Me.lblcCid.Location = New System.Drawing.Point(3, 72)
        Me.lblcCid.Name = "lblcCid"
        Me.lblcCid.Size = New System.Drawing.Size(26, 13)
        Me.lblcCid.TabIndex = 38
        Me.lblcCid.Text = "Cid:"
        '
        'lblcStartSavemode
        '
        Me.lblcStartSavemode.AutoSize = True
        Me.lblcStartSavemode.Location = New System.Drawing.Point(3, 216)
        Me.lblcStartSavemode.Name = "lblcStartSavemode"
        Me.lblcStartSavemode.Size = New System.Drawing.Size(81, 13)
        Me.lblcStartSavemode.TabIndex = 46
        Me.lblcStartSavemode.Text = "StartSaveMode"
        '
        'lblCid
        '
        Me.lblCid.AutoSize = True
        Me.lblCid.Location = New System.Drawing.Point(142, 72)
        Me.lblCid.Name = "lblCid"
        Me.lblCid.Size = New System.Drawing.Size(30, 13)
        Me.lblCid.TabIndex = 44
        Me.lblCid.Text = "[Cid]"
        '
        'lblcPBXCid
        '
        Me.lblcPBXCid.AutoSize = True
        Me.lblcPBXCid.Location = New System.Drawing.Point(3, 306)
        Me.lblcPBXCid.Name = "lblcPBXCid"
        Me.lblcPBXCid.Size = New System.Drawing.Size(47, 13)
        Me.lblcPBXCid.TabIndex = 57
        Me.lblcPBXCid.Text = "PBX Cid:"
        '
        'lblcRingCount
        '
        Me.lblcRingCount.AutoSize = True
        Me.lblcRingCount.Location = New System.Drawing.Point(3, 198)
        Me.lblcRingCount.Name = "lblcRingCount"
        Me.lblcRingCount.Size = New System.Drawing.Size(57, 13)
        Me.lblcRingCount.TabIndex = 47
        Me.lblcRingCount.Text = "RingCount"
        '
        'lblcCidType
        '
        Me.lblcCidType.AutoSize = True
        Me.lblcCidType.Location = New System.Drawing.Point(3, 90)
        Me.lblcCidType.Name = "lblcCidType"
        Me.lblcCidType.Size = New System.Drawing.Size(53, 13)
        Me.lblcCidType.TabIndex = 39
        Me.lblcCidType.Text = "Cid Type:"
        '
        'lblcSubscriber
        '
        Me.lblcSubscriber.AutoSize = True
        Me.lblcSubscriber.Location = New System.Drawing.Point(3, 180)
        Me.lblcSubscriber.Name = "lblcSubscriber"
        Me.lblcSubscriber.Size = New System.Drawing.Size(62, 13)
        Me.lblcSubscriber.TabIndex = 41
        Me.lblcSubscriber.Text = "Subscribers"
        '
        'lblcSWCid
        '
        Me.lblcSWCid.AutoSize = True
        Me.lblcSWCid.Location = New System.Drawing.Point(3, 270)
        Me.lblcSWCid.Name = "lblcSWCid"
        Me.lblcSWCid.Size = New System.Drawing.Size(45, 13)
        Me.lblcSWCid.TabIndex = 56
        Me.lblcSWCid.Text = "SW Cid:"
        '
        'lblcCallType
        '
        Me.lblcCallType.AutoSize = True
        Me.lblcCallType.Location = New System.Drawing.Point(3, 108)
        Me.lblcCallType.Name = "lblcCallType"
        Me.lblcCallType.Size = New System.Drawing.Size(55, 13)
        Me.lblcCallType.TabIndex = 31
        Me.lblcCallType.Text = "Call Type:"
        '
        'lblcDialledNumber
        '
        Me.lblcDialledNumber.AutoSize = True
        Me.lblcDialledNumber.Location = New System.Drawing.Point(3, 126)
        Me.lblcDialledNumber.Name = "lblcDialledNumber"
        Me.lblcDialledNumber.Size = New System.Drawing.Size(79, 13)
        Me.lblcDialledNumber.TabIndex = 37
        Me.lblcDialledNumber.Text = "DialledNumber:"
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Location = New System.Drawing.Point(3, 162)
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblcDuration.TabIndex = 43
        Me.lblcDuration.Text = "Duration:"
        '
        'lblcServerName
        '
        Me.lblcServerName.AutoSize = True
        Me.lblcServerName.Location = New System.Drawing.Point(3, 0)
        Me.lblcServerName.Name = "lblcServerName"
        Me.lblcServerName.Size = New System.Drawing.Size(70, 13)
        Me.lblcServerName.TabIndex = 28
        Me.lblcServerName.Text = "ServerName:"
        '
        'lblIsProcessed
        '
        Me.lblIsProcessed.AutoSize = True
        Me.lblIsProcessed.Location = New System.Drawing.Point(142, 414)
        Me.lblIsProcessed.Name = "lblIsProcessed"
        Me.lblIsProcessed.Size = New System.Drawing.Size(76, 13)
        Me.lblIsProcessed.TabIndex = 63
        Me.lblIsProcessed.Text = "[Is Processed]"
        '
        'lblcRef
        '
        Me.lblcRef.AutoSize = True
        Me.lblcRef.Location = New System.Drawing.Point(3, 432)
        Me.lblcRef.Name = "lblcRef"
        Me.lblcRef.Size = New System.Drawing.Size(55, 13)
        Me.lblcRef.TabIndex = 63
        Me.lblcRef.Text = "Refrence:"
        '
        'lblRefrence
        '
        Me.lblRefrence.AutoSize = True
        Me.lblRefrence.Location = New System.Drawing.Point(142, 432)
        Me.lblRefrence.Name = "lblRefrence"
        Me.lblRefrence.Size = New System.Drawing.Size(59, 13)
        Me.lblRefrence.TabIndex = 63
        Me.lblRefrence.Text = "[Refrence]"
        '
        'tbPlayedLogs
        '
        Me.tbPlayedLogs.Controls.Add(Me.TableLayoutPanel3)
        Me.tbPlayedLogs.Location = New System.Drawing.Point(4, 22)
        Me.tbPlayedLogs.Name = "tbPlayedLogs"
        Me.tbPlayedLogs.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPlayedLogs.Size = New System.Drawing.Size(470, 459)
        Me.tbPlayedLogs.TabIndex = 1
        Me.tbPlayedLogs.Text = "User usage logs"
        Me.tbPlayedLogs.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.gbPlaySource, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.dgv, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblPlayedLogs, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(464, 453)
        Me.TableLayoutPanel3.TabIndex = 38
        '
        'gbPlaySource
        '
        Me.gbPlaySource.Controls.Add(Me.chkLock)
        Me.gbPlaySource.Controls.Add(Me.chkViewFax)
        Me.gbPlaySource.Controls.Add(Me.chkArchive)
        Me.gbPlaySource.Controls.Add(Me.chkFindTarget)
        Me.gbPlaySource.Controls.Add(Me.chkSendto)
        Me.gbPlaySource.Controls.Add(Me.chkCartables)
        Me.gbPlaySource.Controls.Add(Me.chkAll)
        Me.gbPlaySource.Controls.Add(Me.chkPlayed)
        Me.gbPlaySource.Controls.Add(Me.rbBoth)
        Me.gbPlaySource.Controls.Add(Me.rbIMS)
        Me.gbPlaySource.Controls.Add(Me.rbContact)
        Me.gbPlaySource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbPlaySource.Location = New System.Drawing.Point(3, 3)
        Me.gbPlaySource.Name = "gbPlaySource"
        Me.gbPlaySource.Size = New System.Drawing.Size(458, 99)
        Me.gbPlaySource.TabIndex = 37
        Me.gbPlaySource.TabStop = False
        Me.gbPlaySource.Text = "Play Source"
        '
        'chkLock
        '
        Me.chkLock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkLock.ImageIndex = 12
        Me.chkLock.ImageList = Me.ImageList1
        Me.chkLock.Location = New System.Drawing.Point(300, 59)
        Me.chkLock.Name = "chkLock"
        Me.chkLock.Size = New System.Drawing.Size(80, 32)
        Me.chkLock.TabIndex = 37
        Me.chkLock.Text = "Lock && UnLock"
        Me.chkLock.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkLock.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' No .resx came with the code: blank placeholders for the 15 images named below.
        If Me.ImageList1.Images.Count = 0 Then Me.ImageList1.Images.AddRange(Enumerable.Range(0, 15).Select(Function(i) CType(New System.Drawing.Bitmap(16, 16), System.Drawing.Image)).ToArray())
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Setup_wm-002.ico")
        Me.ImageList1.Images.SetKeyName(1, "anyversion-icon-32x32-32bit.png")
        Me.ImageList1.Images.SetKeyName(2, "Icon Entry_5.ico")
        Me.ImageList1.Images.SetKeyName(3, "AddressBook-open.ico")
        Me.ImageList1.Images.SetKeyName(4, "Mapi32 004.ico")
        Me.ImageList1.Images.SetKeyName(5, "Plus Mapi32 004.ico")
        Me.ImageList1.Images.SetKeyName(6, "Cabview 001.ico")
        Me.ImageList1.Images.SetKeyName(7, "Shell32 127.ico")
        Me.ImageList1.Images.SetKeyName(8, "Audiodev 006.ico")
        Me.ImageList1.Images.SetKeyName(9, "Star1t.ico")
        Me.ImageList1.Images.SetKeyName(10, "Shell32 023.ico")
        Me.ImageList1.Images.SetKeyName(11, "Recovered_Png_88.PNG")
        Me.ImageList1.Images.SetKeyName(12, "Wmploc 082.ico")
        Me.ImageList1.Images.SetKeyName(13, "0images.jpg")
        Me.ImageList1.Images.SetKeyName(14, "Shell32 132.ico")
        '
        'chkViewFax
        '
        Me.chkViewFax.ImageIndex = 7
        Me.chkViewFax.ImageList = Me.ImageList1
        Me.chkViewFax.Location = New System.Drawing.Point(208, 59)
        Me.chkViewFax.Name = "chkViewFax"
        Me.chkViewFax.Size = New System.Drawing.Size(85, 32)
        Me.chkViewFax.TabIndex = 37
        Me.chkViewFax.Text = "View Fax"
        Me.chkViewFax.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkViewFax.UseVisualStyleBackColor = True
        '
        'chkArchive
        '
        Me.chkArchive.ImageIndex = 8
        Me.chkArchive.ImageList = Me.ImageList1
        Me.chkArchive.Location = New System.Drawing.Point(208, 31)
        Me.chkArchive.Name = "chkArchive"
        Me.chkArchive.Size = New System.Drawing.Size(85, 32)
        Me.chkArchive.TabIndex = 37
        Me.chkArchive.Text = "Archive"
        Me.chkArchive.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkArchive.UseVisualStyleBackColor = True
        '
        'chkFindTarget
        '
        Me.chkFindTarget.ImageIndex = 10
        Me.chkFindTarget.ImageList = Me.ImageList1
        Me.chkFindTarget.Location = New System.Drawing.Point(100, 59)
        Me.chkFindTarget.Name = "chkFindTarget"
        Me.chkFindTarget.Size = New System.Drawing.Size(99, 32)
        Me.chkFindTarget.TabIndex = 37
        Me.chkFindTarget.Text = "Find Target"
        Me.chkFindTarget.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFindTarget.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkFindTarget.UseVisualStyleBackColor = True
        '
        'chkSendto
        '
        Me.chkSendto.ImageIndex = 6
        Me.chkSendto.ImageList = Me.ImageList1
        Me.chkSendto.Location = New System.Drawing.Point(100, 31)
        Me.chkSendto.Name = "chkSendto"
        Me.chkSendto.Size = New System.Drawing.Size(87, 32)
        Me.chkSendto.TabIndex = 37
        Me.chkSendto.Text = "Send to"
        Me.chkSendto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSendto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkSendto.UseVisualStyleBackColor = True
        '
        'chkCartables
        '
        Me.chkCartables.ImageIndex = 5
        Me.chkCartables.ImageList = Me.ImageList1
        Me.chkCartables.Location = New System.Drawing.Point(9, 59)
        Me.chkCartables.Name = "chkCartables"
        Me.chkCartables.Size = New System.Drawing.Size(99, 32)
        Me.chkCartables.TabIndex = 37
        Me.chkCartables.Text = "Cartable"
        Me.chkCartables.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCartables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkCartables.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAll.ImageIndex = 11
        Me.chkAll.ImageList = Me.ImageList1
        Me.chkAll.Location = New System.Drawing.Point(300, 32)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(69, 32)
        Me.chkAll.TabIndex = 37
        Me.chkAll.Text = "همه"
        Me.chkAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'chkPlayed
        '
        Me.chkPlayed.ImageIndex = 0
        Me.chkPlayed.ImageList = Me.ImageList1
        Me.chkPlayed.Location = New System.Drawing.Point(9, 30)
        Me.chkPlayed.Name = "chkPlayed"
        Me.chkPlayed.Size = New System.Drawing.Size(99, 32)
        Me.chkPlayed.TabIndex = 37
        Me.chkPlayed.Text = "Played"
        Me.chkPlayed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPlayed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkPlayed.UseVisualStyleBackColor = True
        '
        'rbBoth
        '
        Me.rbBoth.AutoSize = True
        Me.rbBoth.Location = New System.Drawing.Point(6, 12)
        Me.rbBoth.Name = "rbBoth"
        Me.rbBoth.Size = New System.Drawing.Size(36, 17)
        Me.rbBoth.TabIndex = 36
        Me.rbBoth.TabStop = True
        Me.rbBoth.Text = "All"
        Me.rbBoth.UseVisualStyleBackColor = True
        '
        'rbIMS
        '
        Me.rbIMS.AutoSize = True
        Me.rbIMS.ForeColor = System.Drawing.Color.Blue
        Me.rbIMS.Location = New System.Drawing.Point(214, 8)
        Me.rbIMS.Name = "rbIMS"
        Me.rbIMS.Size = New System.Drawing.Size(43, 17)
        Me.rbIMS.TabIndex = 36
        Me.rbIMS.TabStop = True
        Me.rbIMS.Text = "IMS"
        Me.rbIMS.UseVisualStyleBackColor = True
        '
        'rbContact
        '
        Me.rbContact.AutoSize = True
        Me.rbContact.ForeColor = System.Drawing.Color.OrangeRed
        Me.rbContact.Location = New System.Drawing.Point(100, 8)
        Me.rbContact.Name = "rbContact"
        Me.rbContact.Size = New System.Drawing.Size(108, 17)
        Me.rbContact.TabIndex = 36
        Me.rbContact.TabStop = True
        Me.rbContact.Text = "Contact Manager"
        Me.rbContact.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colimgPlayType, Me.colPlaySource, Me.colSysUName, Me.colUN, Me.chPDate, Me.chTime, Me.chIP, Me.colGDate, Me.colplayType, Me.colComment})
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(3, 108)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(458, 308)
        Me.dgv.TabIndex = 34
        '
        'colimgPlayType
        '
        Me.colimgPlayType.Frozen = True
        Me.colimgPlayType.HeaderText = ""
        Me.colimgPlayType.Name = "colimgPlayType"
        Me.colimgPlayType.ReadOnly = True
        Me.colimgPlayType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colimgPlayType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colimgPlayType.Width = 30
        '
        'colPlaySource
        '
        Me.colPlaySource.HeaderText = "PlaySource"
        Me.colPlaySource.Name = "colPlaySource"
        Me.colPlaySource.ReadOnly = True
        '
        'colSysUName
        '
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colSysUName.DefaultCellStyle = DataGridViewCellStyle1
        Me.colSysUName.HeaderText = "System UserName"
        Me.colSysUName.Name = "colSysUName"
        Me.colSysUName.ReadOnly = True
        Me.colSysUName.Width = 130
        '
        'colUN
        '
        Me.colUN.HeaderText = "User Name"
        Me.colUN.Name = "colUN"
        Me.colUN.ReadOnly = True
        Me.colUN.Width = 90
        '
        'chPDate
        '
        Me.chPDate.HeaderText = "Date"
        Me.chPDate.Name = "chPDate"
        Me.chPDate.ReadOnly = True
        Me.chPDate.Width = 70
        '
        'chTime
        '
        Me.chTime.HeaderText = "Time"
        Me.chTime.Name = "chTime"
        Me.chTime.ReadOnly = True
        '
        'chIP
        '
        Me.chIP.HeaderText = "IP"
        Me.chIP.Name = "chIP"
        Me.chIP.ReadOnly = True
        '
        'colGDate
        '
        Me.colGDate.HeaderText = "Date"
        Me.colGDate.Name = "colGDate"
        Me.colGDate.ReadOnly = True
        '
        'colplayType
        '
        Me.colplayType.HeaderText = "PlayType"
        Me.colplayType.Name = "colplayType"
        Me.colplayType.ReadOnly = True
        Me.colplayType.Visible = False
        '
        'colComment
        '
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        Me.colComment.ReadOnly = True
        '
        'lblPlayedLogs
        '
        Me.lblPlayedLogs.AutoSize = True
        Me.lblPlayedLogs.Location = New System.Drawing.Point(3, 419)
        Me.lblPlayedLogs.Name = "lblPlayedLogs"
        Me.lblPlayedLogs.Size = New System.Drawing.Size(0, 13)
        Me.lblPlayedLogs.TabIndex = 38
        '
        'tbContactInfo
        '
        Me.tbContactInfo.Controls.Add(Me.AddPhoneBookUC1)
        Me.tbContactInfo.Location = New System.Drawing.Point(4, 22)
        Me.tbContactInfo.Name = "tbContactInfo"
        Me.tbContactInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbContactInfo.Size = New System.Drawing.Size(470, 459)
        Me.tbContactInfo.TabIndex = 3
        Me.tbContactInfo.Text = "Contact Info."
        Me.tbContactInfo.UseVisualStyleBackColor = True
        '
        'AddPhoneBookUC1
        '
        Me.AddPhoneBookUC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddPhoneBookUC1.Location = New System.Drawing.Point(3, 3)
        Me.AddPhoneBookUC1.Name = "AddPhoneBookUC1"
        Me.AddPhoneBookUC1.Size = New System.Drawing.Size(464, 453)
        Me.AddPhoneBookUC1.TabIndex = 0
        '
        'tbAdvanced
        '
        Me.tbAdvanced.Controls.Add(Me.pnlFax)
        Me.tbAdvanced.Controls.Add(Me.btnCommentchange)
        Me.tbAdvanced.Controls.Add(Me.Label4)
        Me.tbAdvanced.Controls.Add(Me.Label1)
        Me.tbAdvanced.Controls.Add(Me.txtcComment)
        Me.tbAdvanced.Controls.Add(Me.lblciComment)
        Me.tbAdvanced.Controls.Add(Me.lblSavePath)
        Me.tbAdvanced.Controls.Add(Me.lblcPath)
        Me.tbAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tbAdvanced.Name = "tbAdvanced"
        Me.tbAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tbAdvanced.Size = New System.Drawing.Size(470, 459)
        Me.tbAdvanced.TabIndex = 2
        Me.tbAdvanced.Text = "Advanced Properties"
        Me.tbAdvanced.UseVisualStyleBackColor = True
        '
        'pnlFax
        '
        Me.pnlFax.Controls.Add(Me.lblNotFax)
        Me.pnlFax.Controls.Add(Me.lblFaxProperties)
        Me.pnlFax.Controls.Add(Me.tblFaxPropeties)
        Me.pnlFax.Controls.Add(Me.picFax)
        Me.pnlFax.Location = New System.Drawing.Point(6, 18)
        Me.pnlFax.Name = "pnlFax"
        Me.pnlFax.Size = New System.Drawing.Size(445, 164)
        Me.pnlFax.TabIndex = 33
        '
        'lblNotFax
        '
        Me.lblNotFax.AutoSize = True
        Me.lblNotFax.Location = New System.Drawing.Point(152, 84)
        Me.lblNotFax.Name = "lblNotFax"
        Me.lblNotFax.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblNotFax.Size = New System.Drawing.Size(139, 13)
        Me.lblNotFax.TabIndex = 31
        Me.lblNotFax.Text = "فایل مورد نظر Fax نمی باشد"
        '
        'lblFaxProperties
        '
        Me.lblFaxProperties.AutoSize = True
        Me.lblFaxProperties.Location = New System.Drawing.Point(3, 9)
        Me.lblFaxProperties.Name = "lblFaxProperties"
        Me.lblFaxProperties.Size = New System.Drawing.Size(81, 13)
        Me.lblFaxProperties.TabIndex = 28
        Me.lblFaxProperties.Text = "Fax Properties:"
        '
        'tblFaxPropeties
        '
        Me.tblFaxPropeties.ColumnCount = 2
        Me.tblFaxPropeties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblFaxPropeties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblFaxPropeties.Controls.Add(Me.lblPageNo, 1, 0)
        Me.tblFaxPropeties.Controls.Add(Me.Label3, 0, 1)
        Me.tblFaxPropeties.Controls.Add(Me.Label2, 0, 0)
        Me.tblFaxPropeties.Controls.Add(Me.lblDescription, 1, 1)
        Me.tblFaxPropeties.Location = New System.Drawing.Point(6, 27)
        Me.tblFaxPropeties.Name = "tblFaxPropeties"
        Me.tblFaxPropeties.RowCount = 2
        Me.tblFaxPropeties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tblFaxPropeties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblFaxPropeties.Size = New System.Drawing.Size(200, 38)
        Me.tblFaxPropeties.TabIndex = 30
        '
        'lblPageNo
        '
        Me.lblPageNo.AutoSize = True
        Me.lblPageNo.Location = New System.Drawing.Point(103, 0)
        Me.lblPageNo.Name = "lblPageNo"
        Me.lblPageNo.Size = New System.Drawing.Size(52, 13)
        Me.lblPageNo.TabIndex = 28
        Me.lblPageNo.Text = "[PageNo]"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Description"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "PageNo:"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(103, 18)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(68, 13)
        Me.lblDescription.TabIndex = 28
        Me.lblDescription.Text = "[Description]"
        '
        'picFax
        '
        Me.picFax.Location = New System.Drawing.Point(322, 3)
        Me.picFax.Name = "picFax"
        Me.picFax.Size = New System.Drawing.Size(120, 150)
        Me.picFax.TabIndex = 29
        Me.picFax.TabStop = False
        '
        'btnCommentchange
        '
        Me.btnCommentchange.Image = CType(resources.GetObject("btnCommentchange.Image"), System.Drawing.Image)
        Me.btnCommentchange.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnCommentchange.Location = New System.Drawing.Point(344, 411)
        Me.btnCommentchange.Name = "btnCommentchange"
        Me.btnCommentchange.Size = New System.Drawing.Size(107, 31)
        Me.btnCommentchange.TabIndex = 26
        Me.btnCommentchange.Text = "Save C&hange"
        Me.btnCommentchange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCommentchange.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCommentchange.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Desktop
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(9, 302)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(440, 2)
        Me.Label4.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Desktop
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(9, 191)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(440, 2)
        Me.Label1.TabIndex = 32
        '
        'txtcComment
        '
        Me.txtcComment.BackColor = System.Drawing.SystemColors.Window
        Me.txtcComment.Location = New System.Drawing.Point(12, 329)
        Me.txtcComment.Multiline = True
        Me.txtcComment.Name = "txtcComment"
        Me.txtcComment.Size = New System.Drawing.Size(439, 76)
        Me.txtcComment.TabIndex = 25
        '
        'lblciComment
        '
        Me.lblciComment.AutoSize = True
        Me.lblciComment.Location = New System.Drawing.Point(9, 313)
        Me.lblciComment.Name = "lblciComment"
        Me.lblciComment.Size = New System.Drawing.Size(56, 13)
        Me.lblciComment.TabIndex = 20
        Me.lblciComment.Text = "Comment:"
        '
        'lblSavePath
        '
        Me.lblSavePath.AutoEllipsis = True
        Me.lblSavePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSavePath.ForeColor = System.Drawing.Color.Black
        Me.lblSavePath.Location = New System.Drawing.Point(12, 212)
        Me.lblSavePath.Name = "lblSavePath"
        Me.lblSavePath.Size = New System.Drawing.Size(439, 72)
        Me.lblSavePath.TabIndex = 24
        '
        'lblcPath
        '
        Me.lblcPath.AutoSize = True
        Me.lblcPath.Location = New System.Drawing.Point(9, 199)
        Me.lblcPath.Name = "lblcPath"
        Me.lblcPath.Size = New System.Drawing.Size(66, 13)
        Me.lblcPath.TabIndex = 20
        Me.lblcPath.Text = "Saved Path:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 494)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(478, 27)
        Me.Panel1.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefresh.Location = New System.Drawing.Point(3, 0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(115, 27)
        Me.btnRefresh.TabIndex = 36
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(378, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(97, 27)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmFileInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(484, 524)
        Me.Controls.Add(Me.pnlFileInfo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFileInfo"
        Me.Text = "File Information"
        Me.pnlFileInfo.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.tcMain.ResumeLayout(False)
        Me.tbFileInfo.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tbPlayedLogs.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.gbPlaySource.ResumeLayout(False)
        Me.gbPlaySource.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbContactInfo.ResumeLayout(False)
        Me.tbAdvanced.ResumeLayout(False)
        Me.tbAdvanced.PerformLayout()
        Me.pnlFax.ResumeLayout(False)
        Me.pnlFax.PerformLayout()
        Me.tblFaxPropeties.ResumeLayout(False)
        Me.tblFaxPropeties.PerformLayout()
        CType(Me.picFax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlFileInfo As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tbFileInfo As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFileFormat As System.Windows.Forms.Label
    Friend WithEvents lblEndSaveMode As System.Windows.Forms.Label
    Friend WithEvents lblcFileFormat As System.Windows.Forms.Label
    Friend WithEvents lblGSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblStartSavemode As System.Windows.Forms.Label
    Friend WithEvents lblPSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblRingCount As System.Windows.Forms.Label
    Friend WithEvents lblSaveTime As System.Windows.Forms.Label
    Friend WithEvents lblCallCenterSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblcCallCenterSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblCidType As System.Windows.Forms.Label
    Friend WithEvents lblPBXCid As System.Windows.Forms.Label
    Friend WithEvents lblcSaveTime As System.Windows.Forms.Label
    Friend WithEvents lblSWCid As System.Windows.Forms.Label
    Friend WithEvents lblcPBXCall As System.Windows.Forms.Label
    Friend WithEvents lblChannelName As System.Windows.Forms.Label
    Friend WithEvents lblcSWCall As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblcChannelName As System.Windows.Forms.Label
    Friend WithEvents lblPBXCall As System.Windows.Forms.Label
    Friend WithEvents lblDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblcPSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblCallType As System.Windows.Forms.Label
    Friend WithEvents lblcChannelId As System.Windows.Forms.Label
    Friend WithEvents lblcGSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblcCard As System.Windows.Forms.Label
    Friend WithEvents lblChannelID As System.Windows.Forms.Label
    Friend WithEvents lblSWCall As System.Windows.Forms.Label
    Friend WithEvents lblCardID As System.Windows.Forms.Label
    Friend WithEvents lblservername As System.Windows.Forms.Label
    Friend WithEvents lblcEndSaveMode As System.Windows.Forms.Label
    Friend WithEvents lblcCid As System.Windows.Forms.Label
    Friend WithEvents lblcStartSavemode As System.Windows.Forms.Label
    Friend WithEvents lblCid As System.Windows.Forms.Label
    Friend WithEvents lblcPBXCid As System.Windows.Forms.Label
    Friend WithEvents lblcRingCount As System.Windows.Forms.Label
    Friend WithEvents lblcCidType As System.Windows.Forms.Label
    Friend WithEvents lblcSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblcSWCid As System.Windows.Forms.Label
    Friend WithEvents lblcCallType As System.Windows.Forms.Label
    Friend WithEvents lblcDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblcDuration As System.Windows.Forms.Label
    Friend WithEvents lblcServerName As System.Windows.Forms.Label
    Friend WithEvents tbPlayedLogs As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbPlaySource As System.Windows.Forms.GroupBox
    Friend WithEvents rbBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbIMS As System.Windows.Forms.RadioButton
    Friend WithEvents rbContact As System.Windows.Forms.RadioButton
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents colimgPlayType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colPlaySource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSysUName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chPDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chIP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colplayType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents pnlFax As System.Windows.Forms.Panel
    Friend WithEvents lblFaxProperties As System.Windows.Forms.Label
    Friend WithEvents tblFaxPropeties As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPageNo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents picFax As System.Windows.Forms.PictureBox
    Friend WithEvents btnCommentchange As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtcComment As System.Windows.Forms.TextBox
    Friend WithEvents lblciComment As System.Windows.Forms.Label
    Friend WithEvents lblSavePath As System.Windows.Forms.Label
    Friend WithEvents lblcPath As System.Windows.Forms.Label
    Friend WithEvents lblPlayedLogs As System.Windows.Forms.Label
    Friend WithEvents chkArchive As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendto As System.Windows.Forms.CheckBox
    Friend WithEvents chkCartables As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlayed As System.Windows.Forms.CheckBox
    Friend WithEvents chkViewFax As System.Windows.Forms.CheckBox
    Friend WithEvents chkFindTarget As System.Windows.Forms.CheckBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblcIsProsessed As System.Windows.Forms.Label
    Friend WithEvents lblIsProcessed As System.Windows.Forms.Label
    Friend WithEvents chkLock As System.Windows.Forms.CheckBox
    Friend WithEvents lblcPulsenumber As System.Windows.Forms.Label
    Friend WithEvents lblPulseNumber As System.Windows.Forms.Label
    Friend WithEvents tbContactInfo As System.Windows.Forms.TabPage
    Friend WithEvents lblcRef As System.Windows.Forms.Label
    Friend WithEvents lblRefrence As System.Windows.Forms.Label
    Public WithEvents AddPhoneBookUC1 As AddPhoneBookUC
    Friend WithEvents lblNotFax As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
