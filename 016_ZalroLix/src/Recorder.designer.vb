<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Recorder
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
        Me.ExpandablePanel1 = New System.Windows.Forms.Panel
        Me.lblRecCount = New System.Windows.Forms.Label
        Me.lblSplitter1 = New System.Windows.Forms.Label
        Me.lblSplitter2 = New System.Windows.Forms.Label
        Me.picState = New System.Windows.Forms.PictureBox
        Me.picExpand = New System.Windows.Forms.PictureBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.pnlCards = New System.Windows.Forms.Panel
        Me.btnRecSetting = New System.Windows.Forms.Button
        Me.ExpandablePanel1.SuspendLayout()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExpandablePanel1
        '
        Me.ExpandablePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExpandablePanel1.Controls.Add(Me.lblRecCount)
        Me.ExpandablePanel1.Controls.Add(Me.lblSplitter1)
        Me.ExpandablePanel1.Controls.Add(Me.lblSplitter2)
        Me.ExpandablePanel1.Controls.Add(Me.picState)
        Me.ExpandablePanel1.Controls.Add(Me.picExpand)
        Me.ExpandablePanel1.Controls.Add(Me.txtServerName)
        Me.ExpandablePanel1.Controls.Add(Me.btnRecSetting)
        Me.ExpandablePanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExpandablePanel1.Location = New System.Drawing.Point(4, -1)
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Size = New System.Drawing.Size(633, 25)
        Me.ExpandablePanel1.TabIndex = 0
        '
        'lblRecCount
        '
        Me.lblRecCount.AutoSize = True
        Me.lblRecCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRecCount.Location = New System.Drawing.Point(67, 6)
        Me.lblRecCount.Name = "lblRecCount"
        Me.lblRecCount.Size = New System.Drawing.Size(60, 13)
        Me.lblRecCount.TabIndex = 16
        Me.lblRecCount.Text = "رکوردر 10:"
        '
        'lblSplitter1
        '
        Me.lblSplitter1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblSplitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSplitter1.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.lblSplitter1.ForeColor = System.Drawing.Color.SlateGray
        Me.lblSplitter1.Location = New System.Drawing.Point(226, 0)
        Me.lblSplitter1.Name = "lblSplitter1"
        Me.lblSplitter1.Size = New System.Drawing.Size(2, 50)
        Me.lblSplitter1.TabIndex = 15
        Me.lblSplitter1.Visible = False
        '
        'lblSplitter2
        '
        Me.lblSplitter2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSplitter2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblSplitter2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSplitter2.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.lblSplitter2.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.lblSplitter2.Location = New System.Drawing.Point(491, 0)
        Me.lblSplitter2.Name = "lblSplitter2"
        Me.lblSplitter2.Size = New System.Drawing.Size(2, 45)
        Me.lblSplitter2.TabIndex = 15
        Me.lblSplitter2.Visible = False
        '
        'picState
        '
        Me.picState.Image = My.Resources.ConnectedServer
        Me.picState.Location = New System.Drawing.Point(36, 1)
        Me.picState.Name = "picState"
        Me.picState.Size = New System.Drawing.Size(25, 24)
        Me.picState.TabIndex = 11
        Me.picState.TabStop = False
        '
        'picExpand
        '
        Me.picExpand.Image = My.Resources.expand
        Me.picExpand.Location = New System.Drawing.Point(11, 3)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(22, 22)
        Me.picExpand.TabIndex = 12
        Me.picExpand.TabStop = False
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(134, 3)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.ReadOnly = True
        Me.txtServerName.Size = New System.Drawing.Size(418, 21)
        Me.txtServerName.TabIndex = 0
        '
        'btnRecSetting
        '
        Me.btnRecSetting.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRecSetting.Location = New System.Drawing.Point(556, 2)
        Me.btnRecSetting.Name = "btnRecSetting"
        Me.btnRecSetting.Size = New System.Drawing.Size(70, 21)
        Me.btnRecSetting.Text = "Setting"
        Me.btnRecSetting.UseVisualStyleBackColor = True
        '
        'pnlCards
        '
        Me.pnlCards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCards.AutoScroll = True
        Me.pnlCards.Location = New System.Drawing.Point(40, 30)
        Me.pnlCards.Name = "pnlCards"
        Me.pnlCards.Size = New System.Drawing.Size(597, 0)
        Me.pnlCards.TabIndex = 15
        '
        'Recorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExpandablePanel1)
        Me.Controls.Add(Me.pnlCards)
        Me.ForeColor = System.Drawing.Color.LightSlateGray
        Me.Name = "Recorder"
        Me.Size = New System.Drawing.Size(640, 25)
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ExpandablePanel1.PerformLayout()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExpandablePanel1 As System.Windows.Forms.Panel
    Friend WithEvents picState As System.Windows.Forms.PictureBox
    Friend WithEvents picExpand As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCards As System.Windows.Forms.Panel
    Friend WithEvents lblSplitter2 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents btnRecSetting As System.Windows.Forms.Button
    Friend WithEvents lblSplitter1 As System.Windows.Forms.Label
    Friend WithEvents lblRecCount As System.Windows.Forms.Label

End Class
