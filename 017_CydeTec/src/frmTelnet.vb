''' <summary>
''' A console window on a server's TCP console (clsGeneralClient): shows what the server sends
''' and the connection state, and sends the typed commands.
''' </summary>
Public Class frmTelnet
    Inherits System.Windows.Forms.Form
    Public Delegate Sub dlgAddlog(ByVal sServer As String, ByVal sText As String, ByVal mtype As enmMsgType)
    Public Delegate Sub dlgConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
    Public Delegate Sub dlgTryToConnect(ByVal sServer As String, ByVal nCount As Integer)
    Public _dlgAddlog As dlgAddlog
    Public _dlgConnectionStateChanged As dlgConnectionStateChanged
    Public _dlgTryToConnect As dlgTryToConnect
    Public bRetry As Boolean = False
    Friend WithEvents txtLog As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents txtCommand As New TextBox With {.Dock = DockStyle.Bottom}
    Friend WithEvents lblState As New Label With {.Dock = DockStyle.Top, .Height = 18}
    Private m_Client As clsGeneralClient
    Private m_sServer As String
    Private m_iPort As Integer

    Public Sub New(ByVal sServer As String, ByVal iPort As Integer)
        m_sServer = sServer
        m_iPort = iPort
        _dlgAddlog = AddressOf OnAddlog
        _dlgConnectionStateChanged = AddressOf OnConnectionStateChanged
        _dlgTryToConnect = AddressOf OnTryToConnect
        Me.Controls.Add(txtLog) : Me.Controls.Add(txtCommand) : Me.Controls.Add(lblState)
        Me.Text = sServer & ":" & iPort
        Me.ClientSize = New Size(560, 360)
    End Sub

    Private Sub frmTelnet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        m_Client = New clsGeneralClient(g_main.p_LogMgr, m_sServer, Me, m_iPort)
        Dim sErr As String = m_Client.Connect(m_sServer)
        If sErr.Length > 0 Then OnAddlog(m_sServer, sErr, enmMsgType.Comment)
    End Sub

    Private Sub frmTelnet_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            m_Client.DisConnect()
            m_Client.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtCommand_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCommand.KeyDown
        If e.KeyCode = Keys.Enter AndAlso txtCommand.Text.Length > 0 Then
            m_Client.SendCommand(txtCommand.Text)
            txtCommand.Clear()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub OnAddlog(ByVal sServer As String, ByVal sText As String, ByVal mtype As enmMsgType)
        txtLog.AppendText(sText & vbCrLf)
    End Sub

    Private Sub OnConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
        lblState.Text = sServer & ": " & state.ToString
    End Sub

    Private Sub OnTryToConnect(ByVal sServer As String, ByVal nCount As Integer)
        lblState.Text = sServer & ": try " & nCount
    End Sub
End Class
