''' <summary>
''' The live listening window of the recorder status tree: while TimerOnlineplay runs it shows the
''' state of the shared player (ucRecorderStatus.m_play): playing or waiting, the bytes still
''' queued and the buffers waiting in its queue. Closing hides it for the next playback.
''' </summary>
Public Class frmPlayer
    Inherits System.Windows.Forms.Form

    Private m_parent As ucRecorderStatus
    Friend WithEvents TimerOnlineplay As New System.Windows.Forms.Timer
    Friend lblStatus As New Label
    Friend lblBufferSize As New Label

    Public Sub New(ByVal parent As ucRecorderStatus)
        m_parent = parent
        Me.ClientSize = New Size(320, 60)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        lblStatus.SetBounds(8, 8, 300, 20)
        lblBufferSize.SetBounds(8, 32, 300, 20)
        Me.Controls.Add(lblStatus)
        Me.Controls.Add(lblBufferSize)
        TimerOnlineplay.Interval = 200
    End Sub

    Private Sub TimerOnlineplay_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerOnlineplay.Tick
        Try
            Dim play As clsOnlinePlay = ucRecorderStatus.m_play
            If play Is Nothing OrElse play.m_client Is Nothing Then
                lblStatus.Text = "Stopped"
                lblBufferSize.Text = ""
                Return
            End If
            lblStatus.Text = If(play.m_bOn, If(play.m_client.nRead > 0, "Playing", "Waiting for data"), "Paused")
            lblBufferSize.Text = "Buffer: " & play.m_client.nRead.ToString & " bytes, " & play.m_Q.Count.ToString & " blocks"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmPlayer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        TimerOnlineplay.Enabled = False
        e.Cancel = True
        Me.Hide()
    End Sub
End Class
