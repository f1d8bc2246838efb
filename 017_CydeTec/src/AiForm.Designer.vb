Partial Class AiForm
    Inherits System.Windows.Forms.Form

    Private textBox1 As TextBox
    Private WithEvents flowLayoutPanel1 As FlowLayoutPanel

    Private Sub InitializeComponent()
        Me.textBox1 = New TextBox()
        Me.flowLayoutPanel1 = New FlowLayoutPanel()
        Me.SuspendLayout()

        ' 
        ' textBox1
        ' 
        Me.textBox1.BackColor = SystemColors.Highlight
        Me.textBox1.Dock = DockStyle.Bottom
        Me.textBox1.Font = New Font("Vazir", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CType(178, Byte))
        Me.textBox1.ForeColor = Color.White
        Me.textBox1.Location = New Point(0, 51)
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.ReadOnly = True
        Me.textBox1.RightToLeft = RightToLeft.Yes
        Me.textBox1.ScrollBars = ScrollBars.Vertical
        Me.textBox1.Size = New Size(867, 415)
        Me.textBox1.TabIndex = 1
        ' 
        ' flowLayoutPanel1
        ' 
        Me.flowLayoutPanel1.Dock = DockStyle.Fill
        Me.flowLayoutPanel1.Location = New Point(0, 0)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New Size(867, 51)
        Me.flowLayoutPanel1.TabIndex = 0
        ' 
        ' AiForm
        ' 
        Me.ClientSize = New Size(867, 466)
        Me.Controls.Add(Me.flowLayoutPanel1)
        Me.Controls.Add(Me.textBox1)
        Me.Name = "AiForm"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "AI Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
