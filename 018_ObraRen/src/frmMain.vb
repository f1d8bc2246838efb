' The window clsObraRen.Main shows when the control is loaded as a plug-in: the recorder status
' tree (UcRecorderStatus1) filling the form.
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents UcRecorderStatus1 As ucRecorderStatus

    Public Sub New()
        Me.UcRecorderStatus1 = New ucRecorderStatus()
        Me.SuspendLayout()
        Me.UcRecorderStatus1.Dock = DockStyle.Fill
        Me.UcRecorderStatus1.Name = "UcRecorderStatus1"
        Me.ClientSize = New Size(360, 560)
        Me.Controls.Add(Me.UcRecorderStatus1)
        Me.Name = "frmMain"
        Me.Text = "Recorder Status"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>The tree's live status comes from the centralizer: connect while the window is open.</summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        UcRecorderStatus1.IsConnected = True
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        UcRecorderStatus1.IsConnected = False
    End Sub
End Class
