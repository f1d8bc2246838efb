Imports System.Net
Imports System.Net.Sockets

Partial Public Class clsUDPFinder
    ''' <summary>The UDP port on which recorders (NorvivexHW, TCP+UDP 2001) announce themselves as "NAME(Program):PCNAME.".</summary>
    Public Const RecorderAnnouncePort As Integer = 2001

    ''' <summary>
    ''' The finder thread: every 10 s adds and connects the active servers of OfflineRecordServers, and in between adds
    ''' and connects each recorder that announces itself on UDP.
    ''' </summary>
    Private Sub tr_finder()
        m_iPort = RecorderAnnouncePort
        Dim dLast As Date = Date.MinValue
        Do While m_bActive
            Try
                If (Now - dLast).TotalSeconds >= 10 Then
                    dLast = Now
                    GetRecordsServers()
                End If
                If m_udpFinder Is Nothing Then
                    m_udpFinder = New UdpClient()
                    m_udpFinder.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
                    m_udpFinder.Client.Bind(New IPEndPoint(IPAddress.Any, m_iPort))
                    m_udpFinder.Client.ReceiveTimeout = 1000
                End If
                Dim ep As New IPEndPoint(IPAddress.Any, 0)
                Dim b() As Byte = m_udpFinder.Receive(ep)
                Dim sPCName As String = ""
                If Decode(b, sPCName) Then
                    Dim bAdded As Boolean = False
                    Dim rc As clsRecordsServerClient = m_mgr.AddIp(ep.Address, bAdded, sPCName, enmRecorderType.NORDAREX)
                    If bAdded AndAlso rc IsNot Nothing Then
                        If m_mgr.Connect(sPCName).Length > 0 Then m_mgr.Kill(sPCName)
                    End If
                End If
            Catch ex As SocketException
                ' receive timeout: go round again
            Catch ex As Exception
                If m_bActive Then Threading.Thread.Sleep(1000)
                m_udpFinder = Nothing
            End Try
        Loop
    End Sub
End Class
