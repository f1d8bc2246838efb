Imports System.Net.Sockets
''' <summary>
''' A telnet console to a service's TCP console (2001 recorder, 2021 archive, 2022 centralizer,
''' 2025 offline process): what the server sends is shown in txtLog, a line typed in txtCommand is
''' sent with CR LF on Enter.
''' </summary>
Public Class frmTelnet
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtLog As New TextBox
    Friend WithEvents txtCommand As New TextBox
    Private m_sServer As String = ""
    Private m_iPort As Integer = 0
    Private m_client As TcpClient
    Private m_stream As NetworkStream
    Private m_reader As Threading.Thread

    Public Sub New()
        Me.ClientSize = New Size(600, 400)
        txtLog.Multiline = True
        txtLog.ReadOnly = True
        txtLog.ScrollBars = ScrollBars.Vertical
        txtLog.Dock = DockStyle.Fill
        txtLog.Font = New Font(FontFamily.GenericMonospace, 9)
        txtCommand.Dock = DockStyle.Bottom
        Me.Controls.Add(txtLog)
        Me.Controls.Add(txtCommand)
    End Sub

    Public Sub InitPorts(ByVal sServer As String, ByVal sPort As String)
        m_sServer = sServer
        m_iPort = CInt(sPort)
        Me.Text = "Telnet " + m_sServer + ":" + m_iPort.ToString
    End Sub

    ''' <summary>Connects and starts reading; False (with the error in the log) when it fails.</summary>
    Public Function Connect() As Boolean
        Try
            m_client = New TcpClient(m_sServer, m_iPort)
            m_stream = m_client.GetStream()
            m_reader = New Threading.Thread(AddressOf ReadLoop)
            m_reader.IsBackground = True
            m_reader.Start()
            Return True
        Catch ex As Exception
            AddText(ex.Message + vbCrLf)
            Return False
        End Try
    End Function

    Private Sub ReadLoop()
        Dim buf(4095) As Byte
        Try
            Do
                Dim n As Integer = m_stream.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                AddText(System.Text.Encoding.Default.GetString(buf, 0, n))
            Loop
        Catch ex As Exception
        End Try
        AddText(vbCrLf + "Connection closed." + vbCrLf)
    End Sub

    Private Sub AddText(ByVal s As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Try
                Me.BeginInvoke(New Action(Of String)(AddressOf AddText), s)
            Catch ex As Exception
            End Try
            Return
        End If
        txtLog.AppendText(s.Replace(vbCr + vbLf, vbLf).Replace(vbLf, vbCrLf))
    End Sub

    ''' <summary>Sends one command line to the console.</summary>
    Public Sub Send(ByVal sCommand As String)
        Try
            Dim b() As Byte = System.Text.Encoding.Default.GetBytes(sCommand + vbCrLf)
            m_stream.Write(b, 0, b.Length)
        Catch ex As Exception
            AddText(ex.Message + vbCrLf)
        End Try
    End Sub

    Private Sub frmTelnet_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If m_client Is Nothing Then Connect()
        txtCommand.Focus()
    End Sub

    Private Sub txtCommand_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCommand.KeyDown
        If e.KeyCode = Keys.Enter Then
            Send(txtCommand.Text)
            txtCommand.Clear()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub frmTelnet_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If m_client IsNot Nothing Then m_client.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
