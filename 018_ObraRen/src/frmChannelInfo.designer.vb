<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChannelInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChannelInfo))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.lblcChannelInfo = New System.Windows.Forms.Label
        Me.lblChannelName = New System.Windows.Forms.Label
        Me.lblcp1 = New System.Windows.Forms.Label
        Me.lblcHookState = New System.Windows.Forms.Label
        Me.lblHookState = New System.Windows.Forms.Label
        Me.lblcSaveState = New System.Windows.Forms.Label
        Me.lblSaveState = New System.Windows.Forms.Label
        Me.lblcRingNum = New System.Windows.Forms.Label
        Me.lblRingNum = New System.Windows.Forms.Label
        Me.lblcCid = New System.Windows.Forms.Label
        Me.lblCidNumber = New System.Windows.Forms.Label
        Me.lblcDialledNumber = New System.Windows.Forms.Label
        Me.lblDialledNumber = New System.Windows.Forms.Label
        Me.lblcSaveMode = New System.Windows.Forms.Label
        Me.lblSaveMode = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(165, 229)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'lblcChannelInfo
        '
        Me.lblcChannelInfo.AutoSize = True
        Me.lblcChannelInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblcChannelInfo.Name = "lblcChannelInfo"
        Me.lblcChannelInfo.Size = New System.Drawing.Size(72, 13)
        Me.lblcChannelInfo.TabIndex = 1
        Me.lblcChannelInfo.Text = "Online info of:"
        '
        'lblChannelName
        '
        Me.lblChannelName.AutoSize = True
        Me.lblChannelName.Location = New System.Drawing.Point(27, 31)
        Me.lblChannelName.Name = "lblChannelName"
        Me.lblChannelName.Size = New System.Drawing.Size(107, 13)
        Me.lblChannelName.TabIndex = 1
        Me.lblChannelName.Text = "[Channel pure Name]"
        '
        'lblcp1
        '
        Me.lblcp1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblcp1.Location = New System.Drawing.Point(3, 54)
        Me.lblcp1.Name = "lblcp1"
        Me.lblcp1.Size = New System.Drawing.Size(230, 2)
        Me.lblcp1.TabIndex = 2
        '
        'lblcHookState
        '
        Me.lblcHookState.AutoSize = True
        Me.lblcHookState.Location = New System.Drawing.Point(12, 75)
        Me.lblcHookState.Name = "lblcHookState"
        Me.lblcHookState.Size = New System.Drawing.Size(58, 13)
        Me.lblcHookState.TabIndex = 1
        Me.lblcHookState.Text = "HookState"
        '
        'lblHookState
        '
        Me.lblHookState.AutoSize = True
        Me.lblHookState.Location = New System.Drawing.Point(106, 75)
        Me.lblHookState.Name = "lblHookState"
        Me.lblHookState.Size = New System.Drawing.Size(64, 13)
        Me.lblHookState.TabIndex = 1
        Me.lblHookState.Text = "[HookState]"
        '
        'lblcSaveState
        '
        Me.lblcSaveState.AutoSize = True
        Me.lblcSaveState.Location = New System.Drawing.Point(12, 111)
        Me.lblcSaveState.Name = "lblcSaveState"
        Me.lblcSaveState.Size = New System.Drawing.Size(57, 13)
        Me.lblcSaveState.TabIndex = 1
        Me.lblcSaveState.Text = "SaveState"
        '
        'lblSaveState
        '
        Me.lblSaveState.AutoSize = True
        Me.lblSaveState.Location = New System.Drawing.Point(106, 111)
        Me.lblSaveState.Name = "lblSaveState"
        Me.lblSaveState.Size = New System.Drawing.Size(63, 13)
        Me.lblSaveState.TabIndex = 1
        Me.lblSaveState.Text = "[SaveState]"
        '
        'lblcRingNum
        '
        Me.lblcRingNum.AutoSize = True
        Me.lblcRingNum.Location = New System.Drawing.Point(12, 142)
        Me.lblcRingNum.Name = "lblcRingNum"
        Me.lblcRingNum.Size = New System.Drawing.Size(51, 13)
        Me.lblcRingNum.TabIndex = 1
        Me.lblcRingNum.Text = "RingNum"
        '
        'lblRingNum
        '
        Me.lblRingNum.AutoSize = True
        Me.lblRingNum.Location = New System.Drawing.Point(106, 142)
        Me.lblRingNum.Name = "lblRingNum"
        Me.lblRingNum.Size = New System.Drawing.Size(57, 13)
        Me.lblRingNum.TabIndex = 1
        Me.lblRingNum.Text = "[RingNum]"
        '
        'lblcCid
        '
        Me.lblcCid.AutoSize = True
        Me.lblcCid.Location = New System.Drawing.Point(12, 162)
        Me.lblcCid.Name = "lblcCid"
        Me.lblcCid.Size = New System.Drawing.Size(62, 13)
        Me.lblcCid.TabIndex = 1
        Me.lblcCid.Text = "Cid Number"
        '
        'lblCidNumber
        '
        Me.lblCidNumber.AutoSize = True
        Me.lblCidNumber.Location = New System.Drawing.Point(106, 162)
        Me.lblCidNumber.Name = "lblCidNumber"
        Me.lblCidNumber.Size = New System.Drawing.Size(68, 13)
        Me.lblCidNumber.TabIndex = 1
        Me.lblCidNumber.Text = "[Cid Number]"
        '
        'lblcDialledNumber
        '
        Me.lblcDialledNumber.AutoSize = True
        Me.lblcDialledNumber.Location = New System.Drawing.Point(12, 182)
        Me.lblcDialledNumber.Name = "lblcDialledNumber"
        Me.lblcDialledNumber.Size = New System.Drawing.Size(79, 13)
        Me.lblcDialledNumber.TabIndex = 1
        Me.lblcDialledNumber.Text = "Dialled Number"
        '
        'lblDialledNumber
        '
        Me.lblDialledNumber.AutoSize = True
        Me.lblDialledNumber.Location = New System.Drawing.Point(106, 182)
        Me.lblDialledNumber.Name = "lblDialledNumber"
        Me.lblDialledNumber.Size = New System.Drawing.Size(82, 13)
        Me.lblDialledNumber.TabIndex = 1
        Me.lblDialledNumber.Text = "[DialledNumber]"
        '
        'lblcSaveMode
        '
        Me.lblcSaveMode.AutoSize = True
        Me.lblcSaveMode.Location = New System.Drawing.Point(11, 204)
        Me.lblcSaveMode.Name = "lblcSaveMode"
        Me.lblcSaveMode.Size = New System.Drawing.Size(62, 13)
        Me.lblcSaveMode.TabIndex = 1
        Me.lblcSaveMode.Text = "Save Mode"
        '
        'lblSaveMode
        '
        Me.lblSaveMode.AutoSize = True
        Me.lblSaveMode.Location = New System.Drawing.Point(105, 204)
        Me.lblSaveMode.Name = "lblSaveMode"
        Me.lblSaveMode.Size = New System.Drawing.Size(68, 13)
        Me.lblSaveMode.TabIndex = 1
        Me.lblSaveMode.Text = "[Save Mode]"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(176, 69)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(26, 27)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(176, 102)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(26, 27)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'frmChannelInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(245, 264)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblcp1)
        Me.Controls.Add(Me.lblSaveMode)
        Me.Controls.Add(Me.lblDialledNumber)
        Me.Controls.Add(Me.lblCidNumber)
        Me.Controls.Add(Me.lblRingNum)
        Me.Controls.Add(Me.lblSaveState)
        Me.Controls.Add(Me.lblHookState)
        Me.Controls.Add(Me.lblcSaveMode)
        Me.Controls.Add(Me.lblcDialledNumber)
        Me.Controls.Add(Me.lblcCid)
        Me.Controls.Add(Me.lblcRingNum)
        Me.Controls.Add(Me.lblcSaveState)
        Me.Controls.Add(Me.lblcHookState)
        Me.Controls.Add(Me.lblChannelName)
        Me.Controls.Add(Me.lblcChannelInfo)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChannelInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmChannelInfo"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lblcChannelInfo As System.Windows.Forms.Label
    Friend WithEvents lblChannelName As System.Windows.Forms.Label
    Friend WithEvents lblcp1 As System.Windows.Forms.Label
    Friend WithEvents lblcHookState As System.Windows.Forms.Label
    Friend WithEvents lblHookState As System.Windows.Forms.Label
    Friend WithEvents lblcSaveState As System.Windows.Forms.Label
    Friend WithEvents lblSaveState As System.Windows.Forms.Label
    Friend WithEvents lblcRingNum As System.Windows.Forms.Label
    Friend WithEvents lblRingNum As System.Windows.Forms.Label
    Friend WithEvents lblcCid As System.Windows.Forms.Label
    Friend WithEvents lblCidNumber As System.Windows.Forms.Label
    Friend WithEvents lblcDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblcSaveMode As System.Windows.Forms.Label
    Friend WithEvents lblSaveMode As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
