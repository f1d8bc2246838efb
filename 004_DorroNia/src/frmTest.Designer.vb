<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest))
        Me.UcIconWindows1 = New DorroNia.ucIconWindows
        Me.SuspendLayout()
        '
        'UcIconWindows1
        '
        Me.UcIconWindows1.BackColor = System.Drawing.Color.Transparent
        Me.UcIconWindows1.BackgroundImage = CType(resources.GetObject("UcIconWindows1.BackgroundImage"), System.Drawing.Image)
        Me.UcIconWindows1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcIconWindows1.IconWindowHeight = 234
        Me.UcIconWindows1.IconWindowWidth = 180
        Me.UcIconWindows1.Location = New System.Drawing.Point(12, 9)
        Me.UcIconWindows1.LongtimeCall = 3
        Me.UcIconWindows1.Name = "UcIconWindows1"
        Me.UcIconWindows1.ShowIcon = DorroNia.enmIconType.All
        Me.UcIconWindows1.Size = New System.Drawing.Size(80, 57)
        Me.UcIconWindows1.TabIndex = 0
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(104, 78)
        Me.Controls.Add(Me.UcIconWindows1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTest"
        Me.Text = "frmTest"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcIconWindows1 As DorroNia.ucIconWindows
End Class
