''' <summary>
''' Host window of ucCartables for clsSolsaBex.Main; it closes when the control has filed the calls.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents UcCartables1 As ucCartables

    Public Sub New()
        UcCartables1 = New ucCartables
        UcCartables1.Dock = DockStyle.Fill
        Me.Text = "اضافه کردن به کارتابل"
        Me.ClientSize = New System.Drawing.Size(UcCartables1.Width, UcCartables1.Height)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(UcCartables1)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        UcCartables1.InitCartable()
    End Sub

    Private Sub UcCartables1_OnClose() Handles UcCartables1.OnClose
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
