<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchive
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchive))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.pnlSetting = New System.Windows.Forms.Panel
        Me.chkDel = New System.Windows.Forms.CheckBox
        Me.lblsep = New System.Windows.Forms.Label
        Me.btnDefault = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblVolum = New System.Windows.Forms.Label
        Me.lblRecordCount = New System.Windows.Forms.Label
        Me.btnPath = New System.Windows.Forms.Button
        Me.lblcVolum = New System.Windows.Forms.Label
        Me.lblcPath = New System.Windows.Forms.Label
        Me.lblcRecordCount = New System.Windows.Forms.Label
        Me.lv = New System.Windows.Forms.ListView
        Me.colAction = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.pb = New System.Windows.Forms.ProgressBar
        Me.pnlArchive = New System.Windows.Forms.Panel
        Me.btnStopArchive = New System.Windows.Forms.Button
        Me.btnArchive = New System.Windows.Forms.Button
        Me.bwArchive = New System.ComponentModel.BackgroundWorker
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlSetting.SuspendLayout()
        Me.cms.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.pnlArchive.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlSetting, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lv, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlStatus, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlArchive, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(504, 333)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'pnlSetting
        '
        Me.pnlSetting.Controls.Add(Me.chkDel)
        Me.pnlSetting.Controls.Add(Me.lblsep)
        Me.pnlSetting.Controls.Add(Me.btnDefault)
        Me.pnlSetting.Controls.Add(Me.txtPath)
        Me.pnlSetting.Controls.Add(Me.lblVolum)
        Me.pnlSetting.Controls.Add(Me.lblRecordCount)
        Me.pnlSetting.Controls.Add(Me.btnPath)
        Me.pnlSetting.Controls.Add(Me.lblcVolum)
        Me.pnlSetting.Controls.Add(Me.lblcPath)
        Me.pnlSetting.Controls.Add(Me.lblcRecordCount)
        Me.pnlSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSetting.Location = New System.Drawing.Point(3, 3)
        Me.pnlSetting.Name = "pnlSetting"
        Me.pnlSetting.Size = New System.Drawing.Size(498, 97)
        Me.pnlSetting.TabIndex = 2
        '
        'chkDel
        '
        Me.chkDel.AutoSize = True
        Me.chkDel.Location = New System.Drawing.Point(9, 2)
        Me.chkDel.Name = "chkDel"
        Me.chkDel.Size = New System.Drawing.Size(173, 17)
        Me.chkDel.TabIndex = 9
        Me.chkDel.Text = "همراه با  پاک کردن از بانک اصلی"
        Me.chkDel.UseVisualStyleBackColor = True
        '
        'lblsep
        '
        Me.lblsep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblsep.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblsep.Location = New System.Drawing.Point(19, 24)
        Me.lblsep.Name = "lblsep"
        Me.lblsep.Size = New System.Drawing.Size(450, 3)
        Me.lblsep.TabIndex = 5
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefault.Location = New System.Drawing.Point(394, 74)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(104, 23)
        Me.btnDefault.TabIndex = 4
        Me.btnDefault.Text = "مسیر پیش فرض"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtPath.Enabled = False
        Me.txtPath.Location = New System.Drawing.Point(0, 76)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(498, 21)
        Me.txtPath.TabIndex = 3
        '
        'lblVolum
        '
        Me.lblVolum.AutoSize = True
        Me.lblVolum.Location = New System.Drawing.Point(225, 28)
        Me.lblVolum.Name = "lblVolum"
        Me.lblVolum.Size = New System.Drawing.Size(0, 13)
        Me.lblVolum.TabIndex = 2
        '
        'lblRecordCount
        '
        Me.lblRecordCount.AutoSize = True
        Me.lblRecordCount.Location = New System.Drawing.Point(254, 6)
        Me.lblRecordCount.Name = "lblRecordCount"
        Me.lblRecordCount.Size = New System.Drawing.Size(0, 13)
        Me.lblRecordCount.TabIndex = 2
        '
        'btnPath
        '
        Me.btnPath.Location = New System.Drawing.Point(9, 49)
        Me.btnPath.Name = "btnPath"
        Me.btnPath.Size = New System.Drawing.Size(104, 23)
        Me.btnPath.TabIndex = 2
        Me.btnPath.Text = "تغییر مسیر آرشیو"
        Me.btnPath.UseVisualStyleBackColor = True
        '
        'lblcVolum
        '
        Me.lblcVolum.AutoSize = True
        Me.lblcVolum.Location = New System.Drawing.Point(372, 28)
        Me.lblcVolum.Name = "lblcVolum"
        Me.lblcVolum.Size = New System.Drawing.Size(119, 13)
        Me.lblcVolum.TabIndex = 1
        Me.lblcVolum.Text = "حدود حجم مورد نیاز(KB):"
        '
        'lblcPath
        '
        Me.lblcPath.AutoSize = True
        Me.lblcPath.Location = New System.Drawing.Point(421, 54)
        Me.lblcPath.Name = "lblcPath"
        Me.lblcPath.Size = New System.Drawing.Size(68, 13)
        Me.lblcPath.TabIndex = 0
        Me.lblcPath.Text = "مسیر آرشیو:"
        '
        'lblcRecordCount
        '
        Me.lblcRecordCount.AutoSize = True
        Me.lblcRecordCount.Location = New System.Drawing.Point(353, 6)
        Me.lblcRecordCount.Name = "lblcRecordCount"
        Me.lblcRecordCount.Size = New System.Drawing.Size(138, 13)
        Me.lblcRecordCount.TabIndex = 0
        Me.lblcRecordCount.Text = "تعداد رکوردهای انتخاب شده:"
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAction, Me.colStatus})
        Me.lv.ContextMenuStrip = Me.cms
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(3, 168)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(498, 141)
        Me.lv.TabIndex = 5
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'colAction
        '
        Me.colAction.Text = "عملیات"
        Me.colAction.Width = 394
        '
        'colStatus
        '
        Me.colStatus.Text = "وضعیت"
        Me.colStatus.Width = 100
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearLogToolStripMenuItem, Me.SaveLogToolStripMenuItem})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(117, 48)
        '
        'ClearLogToolStripMenuItem
        '
        Me.ClearLogToolStripMenuItem.Name = "ClearLogToolStripMenuItem"
        Me.ClearLogToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ClearLogToolStripMenuItem.Text = "Clear log"
        '
        'SaveLogToolStripMenuItem
        '
        Me.SaveLogToolStripMenuItem.Name = "SaveLogToolStripMenuItem"
        Me.SaveLogToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.SaveLogToolStripMenuItem.Text = "Save log"
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.pb)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStatus.Location = New System.Drawing.Point(3, 315)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(498, 15)
        Me.pnlStatus.TabIndex = 6
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Margin = New System.Windows.Forms.Padding(30)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(498, 15)
        Me.pb.TabIndex = 5
        '
        'pnlArchive
        '
        Me.pnlArchive.Controls.Add(Me.btnStopArchive)
        Me.pnlArchive.Controls.Add(Me.btnArchive)
        Me.pnlArchive.Location = New System.Drawing.Point(146, 106)
        Me.pnlArchive.Name = "pnlArchive"
        Me.pnlArchive.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlArchive.Size = New System.Drawing.Size(355, 56)
        Me.pnlArchive.TabIndex = 3
        '
        'btnStopArchive
        '
        Me.btnStopArchive.Location = New System.Drawing.Point(141, 3)
        Me.btnStopArchive.Name = "btnStopArchive"
        Me.btnStopArchive.Size = New System.Drawing.Size(104, 23)
        Me.btnStopArchive.TabIndex = 8
        Me.btnStopArchive.Text = "پایان آرشیو گیری"
        Me.btnStopArchive.UseVisualStyleBackColor = True
        Me.btnStopArchive.Visible = False
        '
        'btnArchive
        '
        Me.btnArchive.Location = New System.Drawing.Point(251, 3)
        Me.btnArchive.Name = "btnArchive"
        Me.btnArchive.Size = New System.Drawing.Size(104, 23)
        Me.btnArchive.TabIndex = 7
        Me.btnArchive.Text = "شروع آرشیو گیری"
        Me.btnArchive.UseVisualStyleBackColor = True
        '
        'bwArchive
        '
        Me.bwArchive.WorkerReportsProgress = True
        Me.bwArchive.WorkerSupportsCancellation = True
        '
        'fbd
        '
        Me.fbd.Description = "Archive To..."
        '
        'frmArchive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 333)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmArchive"
        Me.Text = "Archive"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlSetting.ResumeLayout(False)
        Me.pnlSetting.PerformLayout()
        Me.cms.ResumeLayout(False)
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlArchive.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSetting As System.Windows.Forms.Panel
    Friend WithEvents pnlArchive As System.Windows.Forms.Panel
    Friend WithEvents btnPath As System.Windows.Forms.Button
    Friend WithEvents lblcPath As System.Windows.Forms.Label
    Friend WithEvents lblcVolum As System.Windows.Forms.Label
    Friend WithEvents lblcRecordCount As System.Windows.Forms.Label
    Friend WithEvents lblVolum As System.Windows.Forms.Label
    Friend WithEvents lblRecordCount As System.Windows.Forms.Label
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents btnArchive As System.Windows.Forms.Button
    Friend WithEvents colAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents bwArchive As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnStopArchive As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents lblsep As System.Windows.Forms.Label
    Friend WithEvents chkDel As System.Windows.Forms.CheckBox
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
End Class
