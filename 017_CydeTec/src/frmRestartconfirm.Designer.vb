<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRestartconfirm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRestartconfirm))
        Me.pnlFarsi = New System.Windows.Forms.Panel
        Me.lblFServiceName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnFSaveNoRestart = New System.Windows.Forms.Button
        Me.btnFRestartNow = New System.Windows.Forms.Button
        Me.pnlG = New System.Windows.Forms.Panel
        Me.lblGServiceName = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnGNo = New System.Windows.Forms.Button
        Me.btnGYes = New System.Windows.Forms.Button
        Me.chkFDontShow = New System.Windows.Forms.CheckBox
        Me.pnlFarsi.SuspendLayout()
        Me.pnlG.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFarsi
        '
        Me.pnlFarsi.Controls.Add(Me.lblFServiceName)
        Me.pnlFarsi.Controls.Add(Me.Label3)
        Me.pnlFarsi.Controls.Add(Me.Label1)
        Me.pnlFarsi.Controls.Add(Me.btnFSaveNoRestart)
        Me.pnlFarsi.Controls.Add(Me.btnFRestartNow)
        Me.pnlFarsi.Location = New System.Drawing.Point(1, 1)
        Me.pnlFarsi.Name = "pnlFarsi"
        Me.pnlFarsi.Size = New System.Drawing.Size(382, 74)
        Me.pnlFarsi.TabIndex = 0
        '
        'lblFServiceName
        '
        Me.lblFServiceName.Location = New System.Drawing.Point(111, 13)
        Me.lblFServiceName.Name = "lblFServiceName"
        Me.lblFServiceName.Size = New System.Drawing.Size(115, 13)
        Me.lblFServiceName.TabIndex = 1
        Me.lblFServiceName.Text = "[SynoVioServer]"
        Me.lblFServiceName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "باید Restart شود."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(232, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "جهت اعمال تغییرات سرویس "
        '
        'btnFSaveNoRestart
        '
        Me.btnFSaveNoRestart.Location = New System.Drawing.Point(23, 43)
        Me.btnFSaveNoRestart.Name = "btnFSaveNoRestart"
        Me.btnFSaveNoRestart.Size = New System.Drawing.Size(147, 23)
        Me.btnFSaveNoRestart.TabIndex = 1
        Me.btnFSaveNoRestart.Text = "ثبت تغییرات بدون اعمال"
        Me.btnFSaveNoRestart.UseVisualStyleBackColor = True
        '
        'btnFRestartNow
        '
        Me.btnFRestartNow.Location = New System.Drawing.Point(298, 43)
        Me.btnFRestartNow.Name = "btnFRestartNow"
        Me.btnFRestartNow.Size = New System.Drawing.Size(75, 23)
        Me.btnFRestartNow.TabIndex = 0
        Me.btnFRestartNow.Text = "&Restart Now"
        Me.btnFRestartNow.UseVisualStyleBackColor = True
        '
        'pnlG
        '
        Me.pnlG.Controls.Add(Me.lblGServiceName)
        Me.pnlG.Controls.Add(Me.Label5)
        Me.pnlG.Controls.Add(Me.btnGNo)
        Me.pnlG.Controls.Add(Me.btnGYes)
        Me.pnlG.Location = New System.Drawing.Point(1, 3)
        Me.pnlG.Name = "pnlG"
        Me.pnlG.Size = New System.Drawing.Size(382, 72)
        Me.pnlG.TabIndex = 1
        '
        'lblGServiceName
        '
        Me.lblGServiceName.Location = New System.Drawing.Point(255, 9)
        Me.lblGServiceName.Name = "lblGServiceName"
        Me.lblGServiceName.Size = New System.Drawing.Size(115, 13)
        Me.lblGServiceName.TabIndex = 1
        Me.lblGServiceName.Text = "[SynoVioServer]"
        Me.lblGServiceName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(240, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Your changes will not take effect until restarting "
        '
        'btnGNo
        '
        Me.btnGNo.Location = New System.Drawing.Point(195, 43)
        Me.btnGNo.Name = "btnGNo"
        Me.btnGNo.Size = New System.Drawing.Size(94, 23)
        Me.btnGNo.TabIndex = 3
        Me.btnGNo.Text = "Restart later"
        Me.btnGNo.UseVisualStyleBackColor = True
        '
        'btnGYes
        '
        Me.btnGYes.Location = New System.Drawing.Point(295, 43)
        Me.btnGYes.Name = "btnGYes"
        Me.btnGYes.Size = New System.Drawing.Size(75, 23)
        Me.btnGYes.TabIndex = 2
        Me.btnGYes.Text = "&Restart Now"
        Me.btnGYes.UseVisualStyleBackColor = True
        '
        'chkFDontShow
        '
        Me.chkFDontShow.AutoSize = True
        Me.chkFDontShow.Location = New System.Drawing.Point(13, 81)
        Me.chkFDontShow.Name = "chkFDontShow"
        Me.chkFDontShow.Size = New System.Drawing.Size(185, 17)
        Me.chkFDontShow.TabIndex = 4
        Me.chkFDontShow.Text = "Don't show this message again..."
        Me.chkFDontShow.UseVisualStyleBackColor = True
        '
        'frmRestartconfirm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 77)
        Me.Controls.Add(Me.chkFDontShow)
        Me.Controls.Add(Me.pnlG)
        Me.Controls.Add(Me.pnlFarsi)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRestartconfirm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmRestartconfirm"
        Me.pnlFarsi.ResumeLayout(False)
        Me.pnlFarsi.PerformLayout()
        Me.pnlG.ResumeLayout(False)
        Me.pnlG.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlFarsi As System.Windows.Forms.Panel
    Friend WithEvents btnFRestartNow As System.Windows.Forms.Button
    Friend WithEvents btnFSaveNoRestart As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFServiceName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlG As System.Windows.Forms.Panel
    Friend WithEvents lblGServiceName As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnGNo As System.Windows.Forms.Button
    Friend WithEvents btnGYes As System.Windows.Forms.Button
    Friend WithEvents chkFDontShow As System.Windows.Forms.CheckBox
End Class
