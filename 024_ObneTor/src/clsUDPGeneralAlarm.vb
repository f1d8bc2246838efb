Imports System.Net
Imports System.Net.Sockets
''' <summary>
''' Constructing an instance starts a background thread that sends this machine's alive message over
''' UDP for as long as g_main.m_Server.Enable stays true.
''' </summary>
Public Class clsUDPGeneralAlarm

#Region "Member"
    Private m_timer As Threading.Timer
    Private m_timerForArchive As Threading.Timer

    Private m_udpsocket As Socket
    ''' <summary>
    ''' The text is encoded with code page 1256, so receivers must decode with the same code page.
    ''' The machine name is upper-cased.
    ''' </summary>
    Private btIAmAliveHear As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes("NORVINIA(ObneTor):" & UCase(My.Computer.Name) & ".")
    Private m_iPort As Integer = 2022
    Private m_bIn As Boolean = False
    Private m_trAlaram As Threading.Thread
#End Region

    Private Sub tr_Alarm()
        Try
            ' Waits half a second before the first check of Enable and the first send.
            Threading.Thread.Sleep(500)
        Catch ex As Exception
        End Try
        Do While g_main.m_Server.Enable
            Dim udpsocketLoopback As Socket = Nothing
            Try
                g_main.m_dbglg.Addlog("timer_Alarm")
                ' The socket is closed at the end of every pass, so new sockets are built on each
                ' cycle.
                If m_udpsocket Is Nothing OrElse Not m_udpsocket.Connected Then
                    m_udpsocket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                    udpsocketLoopback = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                    m_udpsocket.ExclusiveAddressUse = False
                    m_udpsocket.EnableBroadcast = True
                    ' With a network, the message goes to both the broadcast address and loopback.
                    ' Without one, it goes to loopback only.
                    If My.Computer.Network.IsAvailable Then
                        m_udpsocket.Connect(IPAddress.Broadcast, m_iPort)
                        ' These sockets only send, so receiving is shut down.
                        m_udpsocket.Shutdown(SocketShutdown.Receive)
                        udpsocketLoopback.Connect(IPAddress.Loopback, m_iPort)
                        udpsocketLoopback.Shutdown(SocketShutdown.Receive)
                    Else
                        m_udpsocket.Connect(IPAddress.Loopback, m_iPort)
                        m_udpsocket.Shutdown(SocketShutdown.Receive)
                    End If
                End If
                m_udpsocket.Send(btIAmAliveHear)
                If Not udpsocketLoopback Is Nothing Then udpsocketLoopback.Send(btIAmAliveHear)
                m_udpsocket.Close()
            Catch ex As Exception
            Finally
                If Not udpsocketLoopback Is Nothing Then udpsocketLoopback.Close()
            End Try
            Dim i As Integer
            ' Eleven one-second sleeps, so messages go out about every 11 seconds. Enable is
            ' checked before each sleep, so disabling shortens the wait.
            For i = 0 To 10
                If g_main.m_Server.Enable Then Threading.Thread.Sleep(1000)
            Next
        Loop
    End Sub

    Private Sub timer_Alarm(ByVal state As Object)
    End Sub

    ''' <summary>
    ''' The argument is the UDP port. The thread starts at once.
    ''' </summary>
    Public Sub New(ByVal iPort As Integer)
        m_iPort = iPort
        m_trAlaram = New Threading.Thread(AddressOf tr_Alarm)
        m_trAlaram.Start()
    End Sub

End Class
