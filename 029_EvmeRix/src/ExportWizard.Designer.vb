<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportWizard))
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.pnlWellCome = New System.Windows.Forms.Panel
        Me.btnAbout = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtWabFile = New System.Windows.Forms.TextBox
        Me.rbshare = New System.Windows.Forms.RadioButton
        Me.rbFile = New System.Windows.Forms.RadioButton
        Me.lblWellCome = New System.Windows.Forms.Label
        Me.pnlSettings = New System.Windows.Forms.Panel
        Me.lblServerName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblLogfileLocation = New System.Windows.Forms.Label
        Me.lbllocation = New System.Windows.Forms.Label
        Me.rbError = New System.Windows.Forms.RadioButton
        Me.rbAll = New System.Windows.Forms.RadioButton
        Me.chkLog = New System.Windows.Forms.CheckBox
        Me.pnlDetail = New System.Windows.Forms.Panel
        Me.lblproccess = New System.Windows.Forms.Label
        Me.pcbwait = New System.Windows.Forms.PictureBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.chkDetail = New System.Windows.Forms.CheckBox
        Me.pgbCount = New System.Windows.Forms.ProgressBar
        Me.dgvDetail = New System.Windows.Forms.DataGridView
        Me.colstatus = New System.Windows.Forms.DataGridViewImageColumn
        Me.colchName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblCount = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.bkwExport = New System.ComponentModel.BackgroundWorker
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.flpnl = New System.Windows.Forms.FlowLayoutPanel
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.sfdExport = New System.Windows.Forms.SaveFileDialog
        Me.btnConnect = New System.Windows.Forms.Button
        Me.pnlWellCome.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlDetail.SuspendLayout()
        CType(Me.pcbwait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowse.Location = New System.Drawing.Point(194, 61)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(67, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Bro&wse.."
        '
        'pnlWellCome
        '
        Me.pnlWellCome.Controls.Add(Me.btnAbout)
        Me.pnlWellCome.Controls.Add(Me.GroupBox4)
        Me.pnlWellCome.Controls.Add(Me.PictureBox1)
        Me.pnlWellCome.Controls.Add(Me.GroupBox1)
        Me.pnlWellCome.Controls.Add(Me.lblWellCome)
        Me.pnlWellCome.Location = New System.Drawing.Point(0, 0)
        Me.pnlWellCome.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlWellCome.Name = "pnlWellCome"
        Me.pnlWellCome.Size = New System.Drawing.Size(299, 247)
        Me.pnlWellCome.TabIndex = 3
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(215, 41)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(67, 20)
        Me.btnAbout.TabIndex = 12
        Me.btnAbout.Text = "About..."
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PictureBox2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 68)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(272, 63)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.EvmeRix.My.Resources.Resources.warning
        Me.PictureBox2.Location = New System.Drawing.Point(8, 10)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(36, 36)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(210, 51)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Note that this wizard do not update or duplicate " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "existing contacts!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.EvmeRix.My.Resources.Resources.wab
        Me.PictureBox1.Location = New System.Drawing.Point(12, 19)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 37)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtWabFile)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.rbshare)
        Me.GroupBox1.Controls.Add(Me.rbFile)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 139)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(272, 91)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Source File..."
        '
        'txtWabFile
        '
        Me.txtWabFile.Location = New System.Drawing.Point(16, 63)
        Me.txtWabFile.Margin = New System.Windows.Forms.Padding(2)
        Me.txtWabFile.Name = "txtWabFile"
        Me.txtWabFile.Size = New System.Drawing.Size(177, 20)
        Me.txtWabFile.TabIndex = 6
        '
        'rbshare
        '
        Me.rbshare.AutoSize = True
        Me.rbshare.Location = New System.Drawing.Point(16, 17)
        Me.rbshare.Margin = New System.Windows.Forms.Padding(2)
        Me.rbshare.Name = "rbshare"
        Me.rbshare.Size = New System.Drawing.Size(183, 17)
        Me.rbshare.TabIndex = 4
        Me.rbshare.Text = "Export to Windwos Address Book"
        Me.rbshare.UseVisualStyleBackColor = True
        '
        'rbFile
        '
        Me.rbFile.AutoSize = True
        Me.rbFile.Checked = True
        Me.rbFile.Location = New System.Drawing.Point(16, 39)
        Me.rbFile.Margin = New System.Windows.Forms.Padding(2)
        Me.rbFile.Name = "rbFile"
        Me.rbFile.Size = New System.Drawing.Size(136, 17)
        Me.rbFile.TabIndex = 5
        Me.rbFile.TabStop = True
        Me.rbFile.Text = "Export to A .WAB File..."
        Me.rbFile.UseVisualStyleBackColor = True
        '
        'lblWellCome
        '
        Me.lblWellCome.AutoSize = True
        Me.lblWellCome.Location = New System.Drawing.Point(72, 19)
        Me.lblWellCome.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWellCome.Name = "lblWellCome"
        Me.lblWellCome.Size = New System.Drawing.Size(202, 39)
        Me.lblWellCome.TabIndex = 3
        Me.lblWellCome.Text = "This Wizard Helps you to Export contacts" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "From" & _
            " SQL Server to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Windwos Address Book..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.btnConnect)
        Me.pnlSettings.Controls.Add(Me.lblServerName)
        Me.pnlSettings.Controls.Add(Me.Label3)
        Me.pnlSettings.Controls.Add(Me.GroupBox3)
        Me.pnlSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlSettings.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(297, 245)
        Me.pnlSettings.TabIndex = 8
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(72, 19)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(35, 13)
        Me.lblServerName.TabIndex = 3
        Me.lblServerName.Text = "(local)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "You Server:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblLogfileLocation)
        Me.GroupBox3.Controls.Add(Me.lbllocation)
        Me.GroupBox3.Controls.Add(Me.rbError)
        Me.GroupBox3.Controls.Add(Me.rbAll)
        Me.GroupBox3.Controls.Add(Me.chkLog)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 60)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(274, 170)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Log File..."
        '
        'lblLogfileLocation
        '
        Me.lblLogfileLocation.Location = New System.Drawing.Point(5, 63)
        Me.lblLogfileLocation.Name = "lblLogfileLocation"
        Me.lblLogfileLocation.Size = New System.Drawing.Size(268, 99)
        Me.lblLogfileLocation.TabIndex = 2
        '
        'lbllocation
        '
        Me.lbllocation.AutoSize = True
        Me.lbllocation.Location = New System.Drawing.Point(5, 50)
        Me.lbllocation.Name = "lbllocation"
        Me.lbllocation.Size = New System.Drawing.Size(51, 13)
        Me.lbllocation.TabIndex = 2
        Me.lbllocation.Text = "Location:"
        '
        'rbError
        '
        Me.rbError.AutoSize = True
        Me.rbError.Location = New System.Drawing.Point(140, 39)
        Me.rbError.Margin = New System.Windows.Forms.Padding(2)
        Me.rbError.Name = "rbError"
        Me.rbError.Size = New System.Drawing.Size(76, 17)
        Me.rbError.TabIndex = 1
        Me.rbError.Text = "Only Errors"
        Me.rbError.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.Location = New System.Drawing.Point(140, 18)
        Me.rbAll.Margin = New System.Windows.Forms.Padding(2)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(36, 17)
        Me.rbAll.TabIndex = 1
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Checked = True
        Me.chkLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLog.Location = New System.Drawing.Point(4, 18)
        Me.chkLog.Margin = New System.Windows.Forms.Padding(2)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(100, 17)
        Me.chkLog.TabIndex = 0
        Me.chkLog.Text = "Prepare LogFile"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'pnlDetail
        '
        Me.pnlDetail.Controls.Add(Me.lblproccess)
        Me.pnlDetail.Controls.Add(Me.pcbwait)
        Me.pnlDetail.Controls.Add(Me.btnStop)
        Me.pnlDetail.Controls.Add(Me.chkDetail)
        Me.pnlDetail.Controls.Add(Me.pgbCount)
        Me.pnlDetail.Controls.Add(Me.dgvDetail)
        Me.pnlDetail.Controls.Add(Me.lblCount)
        Me.pnlDetail.Controls.Add(Me.Label2)
        Me.pnlDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetail.Location = New System.Drawing.Point(0, 0)
        Me.pnlDetail.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Size = New System.Drawing.Size(302, 288)
        Me.pnlDetail.TabIndex = 1
        Me.pnlDetail.Visible = False
        '
        'lblproccess
        '
        Me.lblproccess.AutoSize = True
        Me.lblproccess.Location = New System.Drawing.Point(86, 35)
        Me.lblproccess.Name = "lblproccess"
        Me.lblproccess.Size = New System.Drawing.Size(150, 26)
        Me.lblproccess.TabIndex = 6
        Me.lblproccess.Text = "Please wait" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "while proccess you contacts..."
        '
        'pcbwait
        '
        Me.pcbwait.Image = Global.EvmeRix.My.Resources.Resources._4964308
        Me.pcbwait.Location = New System.Drawing.Point(9, 35)
        Me.pcbwait.Name = "pcbwait"
        Me.pcbwait.Size = New System.Drawing.Size(71, 60)
        Me.pcbwait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pcbwait.TabIndex = 5
        Me.pcbwait.TabStop = False
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(229, 70)
        Me.btnStop.Margin = New System.Windows.Forms.Padding(2)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(53, 21)
        Me.btnStop.TabIndex = 4
        Me.btnStop.Text = "&Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkDetail
        '
        Me.chkDetail.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDetail.AutoSize = True
        Me.chkDetail.Location = New System.Drawing.Point(168, 70)
        Me.chkDetail.Margin = New System.Windows.Forms.Padding(2)
        Me.chkDetail.Name = "chkDetail"
        Me.chkDetail.Size = New System.Drawing.Size(58, 23)
        Me.chkDetail.TabIndex = 3
        Me.chkDetail.Text = "&Details..."
        Me.chkDetail.UseVisualStyleBackColor = True
        Me.chkDetail.Visible = False
        '
        'pgbCount
        '
        Me.pgbCount.Location = New System.Drawing.Point(9, 37)
        Me.pgbCount.Margin = New System.Windows.Forms.Padding(2)
        Me.pgbCount.Name = "pgbCount"
        Me.pgbCount.Size = New System.Drawing.Size(274, 21)
        Me.pgbCount.TabIndex = 2
        Me.pgbCount.Visible = False
        '
        'dgvDetail
        '
        Me.dgvDetail.AllowUserToAddRows = False
        Me.dgvDetail.AllowUserToDeleteRows = False
        Me.dgvDetail.AllowUserToOrderColumns = True
        Me.dgvDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetail.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colstatus, Me.colchName, Me.colDescription})
        Me.dgvDetail.Location = New System.Drawing.Point(2, 98)
        Me.dgvDetail.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvDetail.Name = "dgvDetail"
        Me.dgvDetail.RowTemplate.Height = 24
        Me.dgvDetail.Size = New System.Drawing.Size(290, 138)
        Me.dgvDetail.TabIndex = 1
        '
        'colstatus
        '
        Me.colstatus.HeaderText = "status"
        Me.colstatus.Name = "colstatus"
        '
        'colchName
        '
        Me.colchName.HeaderText = "Contact Name"
        Me.colchName.Name = "colchName"
        Me.colchName.Width = 200
        '
        'colDescription
        '
        Me.colDescription.HeaderText = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.Width = 300
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(152, 10)
        Me.lblCount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(13, 13)
        Me.lblCount.TabIndex = 0
        Me.lblCount.Text = "0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 10)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Imported Contacts Count:"
        '
        'bkwExport
        '
        Me.bkwExport.WorkerReportsProgress = True
        Me.bkwExport.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        '
        'flpnl
        '
        Me.flpnl.Controls.Add(Me.btnFinish)
        Me.flpnl.Controls.Add(Me.btnNext)
        Me.flpnl.Controls.Add(Me.btnBack)
        Me.flpnl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.flpnl.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flpnl.Location = New System.Drawing.Point(0, 253)
        Me.flpnl.Name = "flpnl"
        Me.flpnl.Size = New System.Drawing.Size(302, 35)
        Me.flpnl.TabIndex = 5
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinish.Location = New System.Drawing.Point(232, 3)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(67, 23)
        Me.btnFinish.TabIndex = 2
        Me.btnFinish.Text = "&Finish"
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNext.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNext.Enabled = False
        Me.btnNext.Location = New System.Drawing.Point(168, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(58, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "&Next>>"
        '
        'btnBack
        '
        Me.btnBack.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnBack.Location = New System.Drawing.Point(104, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(58, 23)
        Me.btnBack.TabIndex = 4
        Me.btnBack.Text = "<<&Back"
        Me.btnBack.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.Images.AddRange(New System.Drawing.Image() {Global.EvmeRix.My.Resources.Resources.OK, Global.EvmeRix.My.Resources.Resources.warning})
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "OK.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Warning.bmp")
        '
        'sfdExport
        '
        Me.sfdExport.DefaultExt = "Wab"
        Me.sfdExport.Filter = "Address book files|*.wab|All files|*.*"
        Me.sfdExport.Title = "EvmeRix Export wizard"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(215, 17)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(68, 26)
        Me.btnConnect.TabIndex = 4
        Me.btnConnect.Text = "&Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'ExportWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(302, 288)
        Me.Controls.Add(Me.flpnl)
        Me.Controls.Add(Me.pnlSettings)
        Me.Controls.Add(Me.pnlWellCome)
        Me.Controls.Add(Me.pnlDetail)
        Me.Icon = Global.EvmeRix.My.Resources.Resources.wabIcon
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ExportWizard"
        Me.pnlWellCome.ResumeLayout(False)
        Me.pnlWellCome.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlDetail.ResumeLayout(False)
        Me.pnlDetail.PerformLayout()
        CType(Me.pcbwait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlWellCome As System.Windows.Forms.Panel
    Friend WithEvents lblWellCome As System.Windows.Forms.Label
    Friend WithEvents rbFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbshare As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtWabFile As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbError As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents pnlDetail As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgvDetail As System.Windows.Forms.DataGridView
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents pgbCount As System.Windows.Forms.ProgressBar
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lbllocation As System.Windows.Forms.Label
    Friend WithEvents lblLogfileLocation As System.Windows.Forms.Label
    Friend WithEvents bkwExport As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents flpnl As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents sfdExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkDetail As System.Windows.Forms.CheckBox
    Friend WithEvents pcbwait As System.Windows.Forms.PictureBox
    Friend WithEvents lblproccess As System.Windows.Forms.Label
    Friend WithEvents colstatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
End Class
