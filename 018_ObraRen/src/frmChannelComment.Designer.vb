<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChannelComment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChannelComment))
        Me.pnlComment = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblcComments = New System.Windows.Forms.Label
        Me.lblcChannelName = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.pnlComment.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlComment
        '
        Me.pnlComment.AutoScroll = True
        Me.pnlComment.Controls.Add(Me.btnCancel)
        Me.pnlComment.Controls.Add(Me.btnOk)
        Me.pnlComment.Controls.Add(Me.lblcComments)
        Me.pnlComment.Controls.Add(Me.lblcChannelName)
        Me.pnlComment.Controls.Add(Me.txtComment)
        Me.pnlComment.Controls.Add(Me.txtName)
        Me.pnlComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlComment.Location = New System.Drawing.Point(0, 0)
        Me.pnlComment.Name = "pnlComment"
        Me.pnlComment.Size = New System.Drawing.Size(248, 206)
        Me.pnlComment.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(6, 171)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(182, 171)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(54, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblcComments
        '
        Me.lblcComments.AutoSize = True
        Me.lblcComments.Location = New System.Drawing.Point(0, 39)
        Me.lblcComments.Name = "lblcComments"
        Me.lblcComments.Size = New System.Drawing.Size(59, 13)
        Me.lblcComments.TabIndex = 2
        Me.lblcComments.Text = "Comments:"
        '
        'lblcChannelName
        '
        Me.lblcChannelName.AutoSize = True
        Me.lblcChannelName.Location = New System.Drawing.Point(3, 2)
        Me.lblcChannelName.Name = "lblcChannelName"
        Me.lblcChannelName.Size = New System.Drawing.Size(38, 13)
        Me.lblcChannelName.TabIndex = 0
        Me.lblcChannelName.Text = "Name:"
        '
        'txtComment
        '
        Me.txtComment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComment.Location = New System.Drawing.Point(3, 55)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(242, 101)
        Me.txtComment.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Enabled = False
        Me.txtName.Location = New System.Drawing.Point(3, 18)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(242, 20)
        Me.txtName.TabIndex = 1
        '
        'frmChannelComment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(248, 206)
        Me.Controls.Add(Me.pnlComment)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChannelComment"
        Me.Text = "ChannelComment"
        Me.pnlComment.ResumeLayout(False)
        Me.pnlComment.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlComment As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblcComments As System.Windows.Forms.Label
    Friend WithEvents lblcChannelName As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
End Class
