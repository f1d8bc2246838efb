<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Card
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Card))
        Me.lblCardNum = New System.Windows.Forms.Label
        Me.ExpandablePanel1 = New System.Windows.Forms.Panel
        Me.picState = New System.Windows.Forms.PictureBox
        Me.picExpand = New System.Windows.Forms.PictureBox
        Me.pnlChannels = New System.Windows.Forms.Panel
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.ExpandablePanel1.SuspendLayout()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCardNum
        '
        Me.lblCardNum.AutoSize = True
        Me.lblCardNum.BackColor = System.Drawing.Color.Transparent
        Me.lblCardNum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCardNum.Location = New System.Drawing.Point(60, 6)
        Me.lblCardNum.Name = "lblCardNum"
        Me.lblCardNum.Size = New System.Drawing.Size(38, 13)
        Me.lblCardNum.TabIndex = 10
        Me.lblCardNum.Text = "Label1"
        '
        'ExpandablePanel1
        '
        Me.ExpandablePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExpandablePanel1.Controls.Add(Me.picState)
        Me.ExpandablePanel1.Controls.Add(Me.picExpand)
        Me.ExpandablePanel1.Controls.Add(Me.lblCardNum)
        Me.ExpandablePanel1.Controls.Add(Me.picInfo)
        Me.ExpandablePanel1.Location = New System.Drawing.Point(18, 3)
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Size = New System.Drawing.Size(575, 25)
        Me.ExpandablePanel1.TabIndex = 13
        '
        'picState
        '
        Me.picState.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picState.Image = CType(resources.GetObject("picState.Image"), System.Drawing.Image)
        Me.picState.Location = New System.Drawing.Point(29, 0)
        Me.picState.Name = "picState"
        Me.picState.Size = New System.Drawing.Size(25, 24)
        Me.picState.TabIndex = 11
        Me.picState.TabStop = False
        '
        'picExpand
        '
        Me.picExpand.Image = My.Resources.Resources.expand
        Me.picExpand.Location = New System.Drawing.Point(4, 2)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(19, 17)
        Me.picExpand.TabIndex = 12
        Me.picExpand.TabStop = False
        '
        'picInfo
        '
        Me.picInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picInfo.Image = My.Resources.Resources.Information_16x16
        Me.picInfo.Location = New System.Drawing.Point(110, 4)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(16, 16)
        Me.picInfo.TabStop = False
        '
        'pnlChannels
        '
        Me.pnlChannels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlChannels.AutoScroll = True
        Me.pnlChannels.Location = New System.Drawing.Point(18, 28)
        Me.pnlChannels.Name = "pnlChannels"
        Me.pnlChannels.Size = New System.Drawing.Size(575, 0)
        Me.pnlChannels.TabIndex = 16
        '
        'Card
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlChannels)
        Me.Controls.Add(Me.ExpandablePanel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "Card"
        Me.Size = New System.Drawing.Size(596, 28)
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ExpandablePanel1.PerformLayout()
        CType(Me.picState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picExpand As System.Windows.Forms.PictureBox
    Friend WithEvents picState As System.Windows.Forms.PictureBox
    Friend WithEvents lblCardNum As System.Windows.Forms.Label
    Friend WithEvents ExpandablePanel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlChannels As System.Windows.Forms.Panel
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox

End Class
