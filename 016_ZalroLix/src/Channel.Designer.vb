<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Channel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblChannelName = New System.Windows.Forms.Label
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.picState = New System.Windows.Forms.PictureBox
        Me.picExpand = New System.Windows.Forms.PictureBox
        CType(Me.picState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblChannelName
        '
        Me.lblChannelName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblChannelName.Location = New System.Drawing.Point(73, 3)
        Me.lblChannelName.Name = "lblChannelName"
        Me.lblChannelName.Size = New System.Drawing.Size(498, 29)
        Me.lblChannelName.TabIndex = 7
        Me.lblChannelName.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kkkkkkkkk"
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Location = New System.Drawing.Point(0, 33)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(603, 0)
        Me.pnlControls.TabIndex = 26
        '
        'picState
        '
        Me.picState.Location = New System.Drawing.Point(44, 1)
        Me.picState.Name = "picState"
        Me.picState.Size = New System.Drawing.Size(24, 24)
        Me.picState.TabIndex = 8
        Me.picState.TabStop = False
        '
        'picExpand
        '
        Me.picExpand.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picExpand.Image = My.Resources.Resources.expand
        Me.picExpand.Location = New System.Drawing.Point(4, 2)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(19, 17)
        Me.picExpand.TabStop = False
        '
        'Channel
        '
        Me.Controls.Add(Me.picExpand)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.picState)
        Me.Controls.Add(Me.lblChannelName)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Channel"
        Me.Size = New System.Drawing.Size(613, 30)
        CType(Me.picState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblChannelName As System.Windows.Forms.Label
    Friend WithEvents picState As System.Windows.Forms.PictureBox
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents picExpand As System.Windows.Forms.PictureBox
End Class
