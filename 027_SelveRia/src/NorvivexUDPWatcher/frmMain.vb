Imports System.Net
Imports System.Net.Sockets
Namespace NorvivexUDPWatcher
    ''' <summary>
    ''' Watches the UDP datagrams that the services and recorders send on one port (2001 recorder
    ''' announcements, 2021, 2022, 2025): each one is listed with its sender and text.
    ''' </summary>
    Public Class frmMain
        Inherits System.Windows.Forms.Form
        Friend WithEvents lstMessages As New ListBox
        Private m_udp As UdpClient
        Private m_iPort As Integer

        Public Property PortNumber() As Integer
            Get
                Return m_iPort
            End Get
            Set(ByVal value As Integer)
                m_iPort = value
                Me.Text = "UDP " + value.ToString
            End Set
        End Property

        Public Sub New()
            Me.ClientSize = New Size(500, 300)
            lstMessages.Dock = DockStyle.Fill
            lstMessages.HorizontalScrollbar = True
            Me.Controls.Add(lstMessages)
        End Sub

        Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Try
                m_udp = New UdpClient()
                m_udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
                m_udp.Client.Bind(New IPEndPoint(IPAddress.Any, m_iPort))
                m_udp.BeginReceive(AddressOf OnReceive, Nothing)
            Catch ex As Exception
                lstMessages.Items.Add(ex.Message)
            End Try
        End Sub

        Private Sub OnReceive(ByVal ar As IAsyncResult)
            Try
                Dim ep As IPEndPoint = Nothing
                Dim b() As Byte = m_udp.EndReceive(ar, ep)
                Dim s As String = Now.ToString("HH:mm:ss") + " " + ep.ToString + " " + System.Text.Encoding.Default.GetString(b)
                Me.BeginInvoke(New Action(Of String)(AddressOf AddMessage), s)
                m_udp.BeginReceive(AddressOf OnReceive, Nothing)
            Catch ex As Exception
            End Try
        End Sub

        Private Sub AddMessage(ByVal s As String)
            lstMessages.Items.Add(s)
            lstMessages.TopIndex = lstMessages.Items.Count - 1
        End Sub

        Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            Try
                m_udp.Close()
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
