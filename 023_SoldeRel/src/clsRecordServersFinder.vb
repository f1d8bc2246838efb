''' <summary>
''' Discovers servers announced by UDP broadcast and registers each new name in the database
''' general-setting table and in the shared global physical-layer list, opening a TCP client for it.
''' A lowest-priority background thread, started by the constructor, receives datagrams and parses
''' messages of the form "PhysicalLayer:name."; if no network is available it registers the local
''' computer name once and ends. CheckPhysicalLayer is the common step: it returns True for a name
''' already in the list or table, and otherwise adds it and returns False. Setting Enable to True
''' reopens the database connection and restarts a finished thread; setting it False closes the
''' connection and the socket so the receive loop can end.
''' </summary>
Public Class clsRecordServersFinder
    Private m_udpFinder As System.Net.Sockets.UdpClient
    Private m_bActive As Boolean = True
    Private m_trFinder As New System.Threading.Thread(AddressOf tr_finder)
    Private m_DBMng As CDatabaseManager
    Public Property Enable() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                If m_DBMng Is Nothing Then
                    m_DBMng = New CDatabaseManager
                    m_DBMng.OpenConnection()
                End If
                m_bActive = True
                ' ThreadState is a flag set, and a stopped Thread object cannot be started again,
                ' so a fresh one is created.
                If (m_trFinder.ThreadState And Threading.ThreadState.Stopped) <> 0 Then
                    m_trFinder = New System.Threading.Thread(AddressOf tr_finder)
                End If
                ' A thread blocked in Receive or Sleep reports WaitSleepJoin rather than Running,
                ' so Start can reach a live thread; the empty Catch absorbs the exception Start
                ' raises then.
                If m_trFinder.ThreadState <> Threading.ThreadState.Running Then

                    Try
                        m_trFinder.Priority = Threading.ThreadPriority.Lowest
                        m_trFinder.Start()
                    Catch ex As Exception

                    End Try

                End If
            Else
                If Not m_DBMng Is Nothing Then
                    m_DBMng.CloseConnection()
                    m_DBMng = Nothing
                End If

                m_bActive = False
                Try
                    If Not m_udpFinder Is Nothing Then
                        ' Closing the socket makes a blocked Receive throw; the loop swallows that
                        ' and then sees m_bActive False.
                        m_udpFinder.Close()
                        m_udpFinder = Nothing

                    End If
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    Private Sub tr_finder()
        Dim remoteIPEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 2020)

        Dim SC_IsConnected As Boolean
        SC_IsConnected = False
        Dim recv As Byte() = Nothing
        Dim SC_strMsg As String = ""
        Dim sMsgs() As String = Nothing
        Dim strPhysicalLayer As String
        Dim ex As Exception
        Dim strRecordServerName As String
        Dim nCount As Integer
        Dim exReceive As Exception
        ' Without a network only the local machine name is registered, and the thread ends after
        ' this one check.
        If My.Computer.Network.IsAvailable = False Then
            strRecordServerName = UCase(My.Computer.Name)
            If Not CheckPhysicalLayer(strRecordServerName) Then
                g_LogManager.AddSuccessfullyLog("Founded Record Server : " + strRecordServerName, 1)
            End If
        Else
            Try
                If m_udpFinder Is Nothing Then
                    m_udpFinder = New System.Net.Sockets.UdpClient(2023) ' server broadcast port
                End If
            Catch ex
            End Try
            If m_udpFinder Is Nothing Then Exit Sub
            Do While m_bActive = True
                Try

                    ' Blocks until a datagram arrives and overwrites remoteIPEndPoint with the
                    ' sender, so its initial port filters nothing.
                    recv = m_udpFinder.Receive(remoteIPEndPoint)

                    SC_strMsg = System.Text.Encoding.GetEncoding(1256).GetString(recv)
                    If SC_strMsg.Contains(":") Then
                        If SC_strMsg.Contains("PhysicalLayer") Then
                            ' Example: "PhysicalLayer:SRV1." splits into "PhysicalLayer" and
                            ' "SRV1.", and the trailing dot is stripped to give "SRV1"; text
                            ' without a final dot is ignored.
                            sMsgs = SC_strMsg.Split(New Char() {":"c})
                            strPhysicalLayer = sMsgs(1)
                            If strPhysicalLayer(strPhysicalLayer.Length - 1) = "." Then
                                strPhysicalLayer = strPhysicalLayer.Remove(strPhysicalLayer.Length - 1, 1)
                                If Not CheckPhysicalLayer(strPhysicalLayer) Then
                                    g_LogManager.AddSuccessfullyLog("Founded PhysicalLayer : " + strPhysicalLayer, 1)
                                Else
                                    ' For a name already known, waits up to 601 × 500 ms (about
                                    ' five minutes), checking m_bActive every half second so
                                    ' disabling still ends the loop promptly.
                                    For nCount = 0 To 600
                                        If Me.m_bActive = False Then Exit For
                                        System.Threading.Thread.Sleep(500)
                                    Next
                                End If
                            End If
                        End If
                    End If
                Catch exReceive
                End Try
            Loop
        End If

    End Sub
    Public Sub New()
        m_DBMng = New CDatabaseManager
        m_DBMng.OpenConnection()
        m_trFinder.Priority = Threading.ThreadPriority.Lowest
        m_trFinder.Start()
    End Sub
    Private Function CheckPhysicalLayer(ByVal strPhysicalLayer As String) As Boolean
        Dim n As Integer

        ' The mutex is held for each single read, not across the whole scan.
        g_mutexPhysicalLayerList.WaitOne()
        n = g_PhysicalLayerList.Count
        g_mutexPhysicalLayerList.ReleaseMutex()
        For nD = 0 To n - 1
            g_mutexPhysicalLayerList.WaitOne()
            Dim PL As TPhysicalLayer = CType(g_PhysicalLayerList.Item(nD), TPhysicalLayer)
            g_mutexPhysicalLayerList.ReleaseMutex()
            ' Case-sensitive comparison against each entry's server name.
            If String.Compare(PL.Info.strTcpServerName, strPhysicalLayer) = 0 Then
                Return True
            End If
        Next
        If Me.m_DBMng.CheckGeneralSettingTable(strPhysicalLayer) Then
            Return True
        Else
            ' A new entry is marked active with a pulse rate of 20, written to the table first,
            ' then given an enabled client and appended to the shared list.
            Dim PL As New TPhysicalLayer
            PL.Info = New CDatabaseManager.CGeneralSettingTable.CValue
            PL.Info.strTcpServerName = strPhysicalLayer
            PL.Info.nIsActive = TIsActive.Active
            PL.Info.nPalseRate = 20

            Me.m_DBMng.AddRowInGeneralSettingTable(PL.Info)
            PL.TcpClient = New clsClient(PL.Info.strTcpServerName)
            PL.TcpClient.EnableCommands = True
            PL.TcpClient.EnableConnection = True
            g_mutexPhysicalLayerList.WaitOne()
            g_PhysicalLayerList.Add(PL)
            g_mutexPhysicalLayerList.ReleaseMutex()
            Return False
        End If
    End Function

End Class
