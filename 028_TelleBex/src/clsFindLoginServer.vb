Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class clsFindLoginServer
    Dim m_udpFinder As UdpClient
    ''' <summary>
    ''' m_bActive keeps the receive loop in tr_finder running. It is cleared by Enable = False,
    ''' which the timer sets, or after the first matching packet when m_bSearch is False.
    ''' </summary>
    Dim m_bActive As Boolean = True
    Dim m_timer As Threading.Timer

    Public m_bSearch As Boolean = True
    ''' <summary>
    ''' Holds the uppercased names already reported, so each name is passed to the BackgroundWorker
    ''' only once per instance. Names differing only in case count as duplicates.
    ''' </summary>
    Public m_tcs As New System.Collections.Specialized.StringCollection()

    Property Enable() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_bActive = True
                Try
                    ' This is a one-shot timer: it fires once after 15000 ms, because the period
                    ' is Infinite, and timer_Tick then sets Enable to False.
                    m_timer = New Threading.Timer(AddressOf timer_Tick, Nothing, 15000, Threading.Timeout.Infinite)
                Catch ex As Exception
                End Try
            Else
                m_bActive = False
                Try
                    If Not m_udpFinder Is Nothing Then
                        ' Closing the client makes a Receive blocked in tr_finder throw. The loop
                        ' swallows that exception and then sees m_bActive is False.
                        m_udpFinder.Close()
                    End If
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    Sub tr_finder(ByRef bw As System.ComponentModel.BackgroundWorker)
        Dim epSender As New IPEndPoint(IPAddress.Any, 2029)

        Dim packetData() As Byte = Nothing
        Dim s As String = ""
        Dim sParts() As String = Nothing
        Try
            If Not My.Computer.Network.IsAvailable Then
                SyncLock bw
                    ' Progress 100 carries the local machine name when no network is available.
                    ' The listening loop below still runs afterwards.
                    bw.ReportProgress(100, My.Computer.Name)
                End SyncLock
            End If
            If m_udpFinder Is Nothing Then
                m_udpFinder = New UdpClient(2029)
            End If

        Catch ex As Exception

        End Try
        While m_bActive


            Try

                If m_udpFinder Is Nothing Then
                    m_udpFinder = New UdpClient(2029)
                End If
                ' Blocks until a datagram arrives on port 2029. epSender is overwritten with the
                ' sender's address.
                packetData = m_udpFinder.Receive(epSender)

                s = Encoding.GetEncoding(1256).GetString(packetData)
                If s.Contains(":") AndAlso s.Contains("Log") Then
                    ' Splits into at most two parts, so any further colons stay in the name. For
                    ' example, "Log:SRV.01" gives "SRV.01", and removing the dots leaves "SRV01".
                    sParts = s.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
                    If sParts.Length = 2 Then
                        sParts(1) = sParts(1).Replace(".", "")

                        SyncLock bw
                            If Not m_tcs.Contains(UCase(sParts(1))) Then
                                m_tcs.Add(UCase(sParts(1)))
                                ' Progress 20 carries the name in its original case, while the
                                ' collection stores it uppercased.
                                bw.ReportProgress(20, sParts(1))
                            End If
                            ' With m_bSearch False the loop ends after the first well-formed
                            ' packet, even when that name was already known.
                            If m_bSearch = False Then
                                m_bActive = False
                            End If
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                ' Closing and clearing the client lets a later tr_finder call bind port 2029
                ' again.
                If Not m_bActive Then
                    If m_udpFinder IsNot Nothing Then
                        m_udpFinder.Close()
                    End If
                    m_udpFinder = Nothing
                End If
            Catch ex As Exception

            End Try


        End While

    End Sub
    Private Sub timer_Tick(ByVal state As Object)
        Enable = False
    End Sub
End Class
