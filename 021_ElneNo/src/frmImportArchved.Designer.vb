<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportArchved
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportArchved))
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lv = New System.Windows.Forms.ListView
        Me.colAction = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.bwImport = New System.ComponentModel.BackgroundWorker
        Me.btnStopArchive = New System.Windows.Forms.Button
        Me.btnArchive = New System.Windows.Forms.Button
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.lblInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(12, 13)
        Me.txtPath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(488, 21)
        Me.txtPath.TabIndex = 5
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(506, 11)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(61, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "مسیر"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAction, Me.colStatus})
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(12, 70)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(555, 191)
        Me.lv.TabIndex = 7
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
        'bwImport
        '
        Me.bwImport.WorkerReportsProgress = True
        Me.bwImport.WorkerSupportsCancellation = True
        '
        'btnStopArchive
        '
        Me.btnStopArchive.Location = New System.Drawing.Point(368, 41)
        Me.btnStopArchive.Name = "btnStopArchive"
        Me.btnStopArchive.Size = New System.Drawing.Size(88, 23)
        Me.btnStopArchive.TabIndex = 10
        Me.btnStopArchive.Text = "Cancel"
        Me.btnStopArchive.UseVisualStyleBackColor = True
        Me.btnStopArchive.Enabled = False
        '
        'btnArchive
        '
        Me.btnArchive.Location = New System.Drawing.Point(462, 41)
        Me.btnArchive.Name = "btnArchive"
        Me.btnArchive.Size = New System.Drawing.Size(104, 23)
        Me.btnArchive.TabIndex = 9
        Me.btnArchive.Text = "Start Import"
        Me.btnArchive.UseVisualStyleBackColor = True
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(15, 44)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 13)
        Me.lblInfo.TabIndex = 11
        '
        'frmImportArchved
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 273)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnStopArchive)
        Me.Controls.Add(Me.btnArchive)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.btnBrowse)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmImportArchved"
        Me.Text = "Import..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents colAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents bwImport As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnStopArchive As System.Windows.Forms.Button
    Friend WithEvents btnArchive As System.Windows.Forms.Button
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
