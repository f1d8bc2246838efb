''' <summary>
''' The hardware users' test console for one channel: a command typed here is sent as
''' "server:COMMAND" through the parent's centralizer client, and the client's messages are listed.
''' </summary>
Public Class frmHardwareTest
    Inherits System.Windows.Forms.Form

    Public m_sCardId As String = ""
    Public m_sChannelId As String = ""
    Public m_sServerName As String = ""
    Private WithEvents m_client As ObneTorClient.ucObneTorClient
    Friend txtCommand As New TextBox With {.Dock = DockStyle.Top}
    Friend lstLog As New ListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True}

    Public Sub New(ByVal parent As ucRecorderStatus)
        m_client = parent.Client
        Me.ClientSize = New Size(480, 300)
        Me.Controls.Add(lstLog)
        Me.Controls.Add(txtCommand)
        AddHandler txtCommand.KeyDown, AddressOf txtCommand_KeyDown
    End Sub

    Private Sub frmHardwareTest_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Me.Text = "Test " & m_sServerName & ":Card" & m_sCardId & " Channel " & m_sChannelId
    End Sub

    Private Sub txtCommand_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter OrElse txtCommand.Text.Trim.Length = 0 Then Return
        m_client.SendCommand(m_sServerName & ":" & txtCommand.Text.Trim)
        txtCommand.Clear()
    End Sub

    Private Sub m_client_OnMessage(ByVal msgType As ObneTorClient.enmMsgType, ByVal sMsg As String) Handles m_client.OnMessage
        Try
            If Me.IsDisposed OrElse Not Me.Visible Then Return
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(Of ObneTorClient.enmMsgType, String)(AddressOf m_client_OnMessage), msgType, sMsg)
                Return
            End If
            lstLog.Items.Add(sMsg)
            lstLog.TopIndex = lstLog.Items.Count - 1
        Catch ex As Exception
        End Try
    End Sub
End Class
