' Windows form that imports DirectSound and keeps its instance alive by hiding on close. It
' stretches TrackBar1 with the form's width and runs a timer that switches itself off during each
' tick.
Imports Microsoft.DirectX.DirectSound

Public Class frmPlayer
    Private Sub frmPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' The timer is disabled first so a slow tick cannot overlap the next one.
            Timer1.Enabled = False

        Catch ex As Exception

        End Try
        ' This sits after the Try block, so ticking resumes even when the body throws.
        Timer1.Enabled = True
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Try

        Catch ex As Exception

        End Try
    End Sub


    Private Sub tbarVoice_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarVoice.Scroll
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tbFrec_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFrec.Scroll
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmPlayer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Cancelling the close keeps the form object and its control values, so it can be shown
        ' again.
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub chkAutoFreq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoFreq.CheckedChanged

    End Sub

    Private Sub frmPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' TrackBar1 stays 22 pixels narrower than the form, e.g. 400 gives 378.
        TrackBar1.Width = Me.Width - 22
    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
