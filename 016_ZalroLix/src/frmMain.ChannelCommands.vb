' Event handlers on the main form that act on the currently selected channel: they query its
' online info, switch live audio playback on and off, send start-save and stop-save commands, and
' handle editing its name. The card number sent to the server comes from the active card's label
' with "CARD" removed, while playback uses the channel's own card number. Clicking the status
' picture starts two background status workers. When the signal or DC window closes, its button
' colour is reset. Most failures go to a message box, but the status and close handlers ignore
' them.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Public Delegate Sub dlgOnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin() As Byte, ByVal Port As Integer)

    Private Sub btnchOnlineinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchOnlineinfo.Click
        Try
            ' The card number is the label text in upper case with "CARD" removed, so "Card2"
            ' becomes "2". The result is shown with the channel's name as the box title.
            Dim res As String = frmMain.this.UcObneTorClient1.OnlineInfo(selchannel.Card.Recorder.txtServerName.Text, _ActiveCard.lblCardNum.Text.ToUpper.Replace("CARD", ""), selchannel.info.ChannelNum)
            MsgBox(res, MsgBoxStyle.OkOnly, selchannel.lblChannelName.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>The channel the shared player was last started on.</summary>
    Private m_OnlinePlayChannel As Channel
    Private Sub picOnlinePlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picOnlinePlay.Click
        Try

            ' The channel's own flag decides the direction of the toggle, so clicking again on the
            ' same channel stops playback.
            If Not selchannel._Onlineplay Then
                ' The player plays one channel at a time, so the channel it played is stopped first.
                If m_OnlinePlayChannel IsNot Nothing Then m_OnlinePlayChannel._Onlineplay = False
                g_main.UcOnlinePlayer1.StopOnlinePlay()
                ' A new client is built for this server, port, card and channel, and its flags are
                ' set before StartOnlinePlay is called.
                g_main.UcOnlinePlayer1.m_Client = New NorvivexOnlinePlayer.clsChannelClient(selchannel.Port, selchannel.Card.Recorder.txtServerName.Text, selchannel.Card.Cardnum.ToString, selchannel.info.ChannelNum)
                g_main.UcOnlinePlayer1.m_Client.m_bOnlinePlay = True
                g_main.UcOnlinePlayer1.m_Client.m_bPCM = True
                g_main.UcOnlinePlayer1.StartOnlinePlay(selchannel.Card.Recorder.txtServerName.Text, selchannel.Port, selchannel.Card.Cardnum, selchannel.info.ChannelNum)
                selchannel._Onlineplay = True
                m_OnlinePlayChannel = selchannel
                ' While audio plays, the picture shows the "off" image, which is the action the
                ' next click will take.
                picOnlinePlay.Image = My.Resources.Resources.Voise_Off
            Else
                g_main.UcOnlinePlayer1.StopOnlinePlay()
                selchannel._Onlineplay = False
                picOnlinePlay.Image = My.Resources.Resources.Voise_On
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnchStartsave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnchStartsave.Click
        Try
            ' Sends e.g. "Server1:Startsave(3,5)!" followed by LF then CR. Any failure is shown
            ' in a message box.
            frmMain.this.UcObneTorClient1.SendCommand(selchannel.Card.Recorder.txtServerName.Text & ":Startsave(" & _ActiveCard.lblCardNum.Text.ToUpper.Replace("CARD", "") & "," & selchannel.info.ChannelNum.ToString & ")!" & vbLf & vbCr)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnchStopSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnchStopSave.Click
        Try
            ' The command has the same shape as Startsave, with Stopsave as the verb.
            frmMain.this.UcObneTorClient1.SendCommand(selchannel.Card.Recorder.txtServerName.Text & ":Stopsave(" & _ActiveCard.lblCardNum.Text.ToUpper.Replace("CARD", "") & "," & selchannel.info.ChannelNum.ToString & ")!" & vbLf & vbCr)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub txtchchannelname_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtchchannelname.KeyDown
        ' KeyData includes modifier keys, so Shift+Enter or Ctrl+Enter matches neither branch.
        If e.KeyData = Keys.Enter Then
            btnCommentSave_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.Escape Then
            ' Escape throws away the edit by restoring the stored channel name.
            txtchchannelname.Text = selchannel.info.Name

        End If
    End Sub

    Public Sub statuspic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statuspic.Click
        Try

            ' If a worker is already busy, RunWorkerAsync throws and the empty Catch swallows it.
            ' If bw is the busy one, bwServiceStatus is not started on that click.
            bw.RunWorkerAsync()
            bwServiceStatus.RunWorkerAsync()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub m_frmSignal_OnClose() Handles m_frmSignal.OnClose
        Try
            ' The button loses its highlight by copying the BackColor of btnCommentSave.
            btnShowSignal.BackColor = btnCommentSave.BackColor
        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_frmDC_OnClose() Handles m_frmDC.OnClose
        Try
            btnShowDC.BackColor = btnCommentSave.BackColor
        Catch ex As Exception

        End Try
    End Sub
End Class
