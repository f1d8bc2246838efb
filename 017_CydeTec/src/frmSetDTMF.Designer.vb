<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetDTMF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetDTMF))
        Me.txt = New System.Windows.Forms.TextBox
        Me.lbl = New System.Windows.Forms.Label
        Me.btn = New System.Windows.Forms.Button
        Me.lblc = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.Location = New System.Drawing.Point(12, 55)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(212, 21)
        Me.txt.TabIndex = 0
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(12, 13)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(38, 13)
        Me.lbl.TabIndex = 1
        Me.lbl.Text = "Label1"
        '
        'btn
        '
        Me.btn.Location = New System.Drawing.Point(230, 52)
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(52, 23)
        Me.btn.TabIndex = 2
        Me.btn.Text = "Set"
        Me.btn.UseVisualStyleBackColor = True
        '
        'lblc
        '
        Me.lblc.AutoSize = True
        Me.lblc.Location = New System.Drawing.Point(9, 39)
        Me.lblc.Name = "lblc"
        Me.lblc.Size = New System.Drawing.Size(127, 13)
        Me.lblc.TabIndex = 1
        Me.lblc.Text = "Please Enter DTMF code:"
        '
        'frmSetDTMF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 87)
        Me.Controls.Add(Me.btn)
        Me.Controls.Add(Me.lblc)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.txt)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSetDTMF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set DTMF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents btn As System.Windows.Forms.Button
    Friend WithEvents lblc As System.Windows.Forms.Label
End Class
