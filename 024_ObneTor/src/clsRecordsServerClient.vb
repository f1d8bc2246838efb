Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class clsRecordsServerClient
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread
    Private m_qMsgs As Queue
    Private m_qCommand As Queue
    Private m_qExpected As New Queue(Of String)
    Private m_mutex As Mutex
    Private m_evtMsgs As ManualResetEvent
    Private m_mutexCommand As New Mutex(False)
    Private m_evtCommand As New ManualResetEvent(False)
    Private m_timer As System.Threading.Timer
    ''' <summary>
    ''' One flag is shared by the connect, message and command loops. Disabling any one of them
    ''' stops all three, and enabling any one clears the stop for all.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private Const cResetMsg As String = "Reset TVSServer connection(in 10 second later)"
    Private Const cReconnectMsg As String = "Reconnect TVSServer connection(in 10 second later)"
    Private m_client As TcpClient
    Private m_sMsg As String = ""
    Private m_LogMgr As clsLogManager
    Private m_nResBytes As Long = 0
    Private m_nSentBytes As Long = 0
    Private m_dstarttime As DateTime = DateTime.MinValue
    Private m_objdstarttime As New Object
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime
                Try
                    ' MinValue means no login reply has been seen since start-up.
                    If m_dstarttime = DateTime.MinValue Then
                        Return "00:00:00"
                    Else
                        Dim ts = Now - m_dstarttime
                        If ts.Days > 0 Then
                            ' For example, 1 day 2 h 3 min 4 s gives "1day(s) and 02:03:04".
                            Return ts.Days.ToString + "day(s) and " + ts.Hours.ToString("00") + ":" + ts.Minutes.ToString("00") + ":" + ts.Seconds.ToString("00")
                        Else
                            Return ts.Hours.ToString("00") + ":" + ts.Minutes.ToString("00") + ":" + ts.Seconds.ToString("00")
                        End If
                    End If
                Catch ex As Exception
                    Return "Error:" + ex.Message
                End Try
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property nReceivedBytes() As Long
        Get
            Return m_nResBytes
        End Get
    End Property
    Public ReadOnly Property nSentBytes() As Long
        Get
            Return m_nSentBytes
        End Get
    End Property
    Private m_sServer As String
    Public Property IPEP() As IPEndPoint
        Get
            Return m_EP
        End Get
        Set(ByVal Value As IPEndPoint)
            m_EP = Value
        End Set
    End Property
    Default Public Property Server(ByVal bEncode As Boolean) As String
        Get
            If My.Computer.Network.IsAvailable = False Then
                Return UCase(My.Computer.Name)
            Else
                If bEncode = True Then
                    ' For example, "a.b.c" becomes "a$b$c". When no network is available, the
                    ' upper-case machine name is returned whatever bEncode is.
                    Return m_sServer.Replace(".", "$")
                Else
                    Return m_sServer
                End If

            End If
        End Get
        Set(ByVal Value As String)
            m_sServer = Value
        End Set
    End Property

    Public Property EnableConnection() As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False

                If Not m_trConnect.IsAlive Then
                    Try
                        ' A thread that has finished cannot be started again, so a failed Start is
                        ' followed by a fresh Thread for the same loop.
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_trConnect = New Thread(AddressOf tr_Connect)
                        Try
                            m_trConnect.Start()
                        Catch ex1 As Exception
                            m_LogMgr.Addlog(ex1.Message + " in restarting com client thread")
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                Try
                    ' Closing the client makes a Read that is blocked in Connect throw, which ends
                    ' that connection. Join then waits at most 1 s.
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try
                If m_trConnect.IsAlive Then
                    m_trConnect.Join(1000)
                End If
            End If

        End Set
    End Property
    Public Property EnableMsg() As Boolean
        Get
            Return m_trMsg.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False

                If Not m_trMsg.IsAlive Then
                    Try
                        m_trMsg.Start()
                    Catch ex As Exception
                        m_trMsg = New Thread(AddressOf tr_Msg)
                        Try
                            m_trMsg.Start()
                        Catch ex1 As Exception
                            m_LogMgr.Addlog(ex1.Message + " in restarting client thread")
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                ' The event wakes tr_Msg from its wait so it can see the stop flag.
                m_evtMsgs.Set()
                If Not m_timer Is Nothing Then
                    ' The status timer is created only in New, so once disposed it stays off even
                    ' if messages are enabled again.
                    m_timer.Dispose()
                End If
                m_trMsg.Join(1000)

            End If

        End Set
    End Property
    Public Property EnableCommands() As Boolean
        Get
            Return m_trCommand.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False

                If Not m_trCommand.IsAlive Then
                    Try
                        m_trCommand.Start()
                    Catch ex As Exception
                        m_trCommand = New Thread(AddressOf tr_Command)
                        Try
                            m_trCommand.Start()
                        Catch ex1 As Exception
                            m_LogMgr.Addlog(ex1.Message + " in restarting  Command client thread")
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                m_trCommand.Join(1000)

            End If
        End Set
    End Property

    Private m_Count As Integer = 0
    Public ReadOnly Property FaildCount()
        Get
            Return m_Count
        End Get
    End Property
    Public Sub Connect()
        Try
            g_main.m_dbglg.Addlog("clsRecordsServerClient: Connect")
            ClearCommands()

            ' A non-empty host name takes priority over IPEP, and m_sServer must not be Nothing
            ' here.
            If m_sServer.Length > 0 Then
                m_client = New TcpClient(m_sServer, port)
            Else
                m_client = New TcpClient(m_EP)
            End If
            Dim ns As NetworkStream = m_client.GetStream()

            ' The array bounds make this buffer 257 bytes. Each chunk is decoded on its own, which
            ' is safe for code page 1256 because it is a single-byte encoding, and message
            ' boundaries are rebuilt in DecodeMsg.
            Dim byteBuffer(256) As Byte
            Dim msg As String = ""
            m_Count = 0
            Dim srv = New clsTCPServerMgr
            While (True)

                Try

                    Dim nbytesRead = ns.Read(byteBuffer, 0, byteBuffer.Length)
                    ' A read of 0 bytes means the server closed the stream. This path ends without
                    ' sending the "DisConnected" notice that the exception path sends.
                    If nbytesRead = 0 Then Exit While
                    Interlocked.Add(m_nResBytes, nbytesRead)
                    msg = System.Text.Encoding.GetEncoding(1256).GetString(byteBuffer, 0, nbytesRead)
                    GiveMsg(msg)
                Catch ex As Exception
                    srv.GivMsg(Me.Server(True) & "=>", "", EncodeMsg(False, [Server](True)))
                    Exit While
                End Try


            End While

            Try
                m_client.Close()

            Catch ex As Exception

            End Try


        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message + " in Connect in client")
            Dim srvNotice As New clsTCPServerMgr
            srvNotice.GivMsg(Me.Server(True) & "=>", "", EncodeMsg(False, [Server](True)))
        End Try
    End Sub
    Public Sub GiveMsg(ByVal st As String)
        Try
            ' The queue is changed and the event is set under m_mutex, the same lock tr_Msg uses
            ' around its reset.
            SyncLock m_evtMsgs
                m_mutex.WaitOne()
                m_qMsgs.Enqueue(st)
                m_evtMsgs.Set()
                m_mutex.ReleaseMutex()
            End SyncLock
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message + " in GiveMsg in client")
        End Try
    End Sub
    Public m_Type As enmRecorderType
    Dim m_CommandMgr As clsCommandsMgr
    Dim m_EP As IPEndPoint
    Private Sub tr_Connect()
        While Not m_bStop

            Try
                g_main.m_dbglg.Addlog("clsRecordsServerClient: tr_Connect")
                Connect()
                m_Count = m_Count + 1
                If m_bStop Then
                    Exit Sub
                End If
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in connecting to NorvivexHelper")
            End Try
            Try
                ' Waits about 5 s (101 × 50 ms) between attempts and checks for a stop every 50
                ' ms.
                For i = 0 To 100
                    If m_bStop Then
                        Exit Sub
                    End If
                    Thread.Sleep(50)

                Next
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in connecting to com client WAITING")
            End Try
        End While
    End Sub

    Dim iCh As Integer = 0
    Dim com As New SqlClient.SqlConnection
    Dim comTimer As New SqlClient.SqlConnection
    Dim sql As New clsSQLConnection
    Dim m_comd As New SqlClient.SqlCommand
    Public Function UpdateLastCh(ByVal iId As Integer) As Boolean
        Try
            g_main.m_dbglg.Addlog("UpdateLastCh")
            com = sql.ConnectToDB(com, "NorvivexCo")
            m_comd.Connection = com
            ' Only rows already marked bTibalSend = 1 are acknowledged. iId is an Integer, so the
            ' text added to the statement is only digits and a sign.
            m_comd.CommandText = " UPDATE [dbo].[tblActiveCheck] SET [bNorvivexAck] = 1 Where [bTibalSend] = 1 And iId = " + iId.ToString
            m_comd.ExecuteNonQuery()
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message + " in UpdateLastCh")
        End Try
    End Function
    Private Function PackEvent(ByVal s As String, ByRef sPure As String) As clsSearchInfo
        'Parameterize msg
        Dim ss() As String = s.Split("|")
        Dim si As clsSearchInfo
        If ss.Length < 5 Then
            g_main.m_l.Addlog("PackEvent Nothing 1 ")
            Return Nothing
        End If


        If m_Type = enmRecorderType.NORDAREX Then
            If ss(0).Contains("DTMFDETECT") Or ss(0).Contains("PULSEDETECT") Or ss(0).Contains("CID") Then
                If Not ss(0).Contains("TIMEOUT") Then
                    If ss(4).Contains("n") OrElse ss(4).Contains("N") Then
                        ' Everything up to and including the first "n" or "N" is taken as the FSK
                        ' time prefix and removed from both the number and the raw text. For
                        ' example, "1230n5551234" gives sFSKtime "1230n" and number "5551234".
                        index = ss(4).IndexOfAny(fsk)
                        sFSKtime = ""
                        If index >= 0 AndAlso index < ss(4).Length Then
                            sFSKtime = ss(4).Substring(0, index + 1)
                            ss(4) = ss(4).Remove(0, index + 1)
                            sPure = sPure.Replace(sFSKtime, "")
                        End If
                        si = New clsSearchInfo(ss(4), ss(2), ss(3), Me.Server(True))
                        If g_Setting.m_bTAArchive Then
                            sFSKtime = sFSKtime.Replace(" ", "")
                            ' The clock is set from the part of ss(3) after its first ":", with
                            ' spaces removed. A field with no ":" leaves the clock unchanged.
                            Dim sT() As String = ss(3).Split(":")

                            If sT.Length > 1 Then
                                Dim clsTime As New clsSetTime
                                clsTime.SetSystemTime(sT(1).Replace(" ", ""))
                            End If
                        End If

                        If g_Setting.M_bEnableActiveChecker Then
                            ' Only the first active-check row whose chLastNum appears in the phone
                            ' number is acknowledged.
                            For iCh = 0 To g_Setting.tbActvieCheck.Rows.Count - 1
                                Try

                                    If si.m_sOriginalPhone.Contains(g_Setting.tbActvieCheck.Rows(iCh)("chLastNum").ToString) Then

                                        Try

                                            UpdateLastCh(CType(g_Setting.tbActvieCheck.Rows(iCh)("iId"), Integer))

                                            Exit For
                                        Catch ex As Exception

                                        End Try
                                    End If

                                Catch ex As Exception

                                End Try

                            Next
                        End If

                        Return si
                    Else
                        ' Numbers without an FSK prefix have every "t" and "p" removed, both in
                        ' the number and in the raw text passed back through sPure.
                        ss(4) = ss(4).Replace("t", "").Replace("p", "")
                        sPure = sPure.Replace("t", "").Replace("p", "")
                        Return New clsSearchInfo(ss(4), ss(2), ss(3), Me.Server(True))
                    End If

                End If
            End If
        Else
            ' Non-NORDAREX events need at least six fields, with the number in ss(5). An empty number
            ' yields Nothing.
            If ss.Length > 5 Then
                If ss(5).Length > 0 Then
                    ss(3) = ss(3).Replace("***", "")
                    si = New clsSearchInfo(ss(5), ss(0), ss(1), Me.Server(True))
                    ' DecodeMsg passes the returned object to OnlinePhoneBook.
                    ' The clock is set only when ss(3) contains "FSK" and ss(2) contains "Cid".
                    ' Both checks are case-sensitive.
                    If ss(3).Contains("FSK") AndAlso ss(2).Contains("Cid") Then


                        If g_Setting.m_bTAArchive Then
                            ss(3) = ss(3).Replace(" ", "")
                            Dim sT() As String = ss(3).Split(":")

                            If sT.Length > 1 Then
                                Dim clsTime As New clsSetTime
                                clsTime.SetSystemTime(sT(1).Replace(" ", ""))
                            End If
                        End If

                    End If
                    Return si
                End If
            End If
        End If
        g_main.m_l.Addlog("Pack Event Nothing 2")
        Return Nothing

    End Function
    Dim fsk() As Char = {"n"c, "N"c}
    Dim index As Integer = -1
    Dim sFSKtime As String = CStr(-1)
    Private Sub MyNormalize(ByRef smsg As String)
        Dim index = smsg.IndexOf(vbCrLf)
        ' Acts only while the text begins with CR LF and removes that pair per pass. A leading
        ' lone LF, or a CR not followed by LF, is left in place.
        While index = 0 And smsg.Length > 0
            If smsg(index) = Chr(10) Or smsg(index) = Chr(13) Then
                smsg = smsg.Remove(index, vbCrLf.Length)

            Else
                Exit While
            End If
            index = smsg.IndexOf(vbCrLf)
        End While
    End Sub
    Private Sub PackAnswer(ByVal s As String)
        Dim srv As New clsTCPServerMgr
        If s.Contains(sAnsDel) Then
            s = s + "."
            ' "." is appended before splitting into at most two parts on the answer delimiter. For
            ' NORDAREX, "12121#answer" gives id "12121" and text "answer.", and a non-numeric first
            ' part sends the whole text with no id.
            Dim sSplit() As String = s.Split(sAnsDel.ToCharArray, 2, StringSplitOptions.RemoveEmptyEntries)
            If sSplit.Length = 2 AndAlso IsNumeric(sSplit(0)) Then
                srv.GivMsg(Me.Server(True) & "=>", sSplit(0), sSplit(1))
            Else
                srv.GivMsg(Me.Server(True) & "=>", "", s)
            End If

        Else
            srv.GivMsg(Me.Server(True) & "=>", "", s & ".")
        End If

    End Sub
    Public Function FormatMsg(ByRef msg As String, ByVal size As Short) As String
        Dim s As String = ""
        ' The result is always size - 1 characters: it is padded with spaces or cut short.
        ' FormatMsg("0", 4) gives "0" plus two spaces, and size 17 keeps only the first 16
        ' characters of the prefix.
        For i As Short = 1 To size - 1
            If i <= msg.Length Then
                s = s + msg.Chars(CInt(i) - 1)
            Else
                s = s + " "
            End If
        Next
        Return s
    End Function
    Public Function EncodeMsg(ByVal bConnect As Boolean, ByVal sServer As String) As String
        Dim sChannel As String = FormatMsg("0", 4) + "|"
        Dim sCards As String = FormatMsg("0", 3) + "|"
        Dim sPrefix As String = FormatMsg("ConnectionChanged", 17) + "|"
        Dim sServerName As String = FormatMsg(sServer, 19) + "|"
        Dim sStatus As String = ""
        If bConnect Then
            sStatus = "Connected"
        Else
            sStatus = "DisConnected"
        End If
        sStatus = sStatus + "|"
        ' Layout: "**", card field, channel field, prefix, server name, state, then "." followed by
        ' LF and CR. The card and channel fields always hold "0".
        Return "**" + sCards + sChannel + sPrefix + sServerName + sStatus + "." + vbLf + vbCr

    End Function
    Private Sub DecodeMsg(ByVal sM As String)
        m_sMsg = m_sMsg + sM
        Dim nLastSep As Integer = -1
        Dim s As String = ""
        ' The buffer is split on every ".", and only the pieces before the last "." are handled.
        ' The last piece is either empty or an unfinished message that is still arriving, so it
        ' stays in m_sMsg for the next chunk. For example, "**a|b.*WellCome.par" handles "**a|b"
        ' and "*WellCome" and keeps "par".
        Dim ss() As String = m_sMsg.Split(".")
        Dim srv As New clsTCPServerMgr
        Dim myString As String

        For i = LBound(ss) To (UBound(ss) - 1)
            Try

                s = ss(i)
                ' myString keeps the "." terminator and is the raw text sent to clients. PackEvent
                ' takes it ByRef and may strip the FSK time prefix or the "t"/"p" characters from
                ' it before it is sent.
                myString = s + "."
                s = s.Normalize
                MyNormalize(s)

                If s Is Nothing Then Continue For
                If s.Length < 1 Then Continue For
                If s.StartsWith("**") Then
                    s = s.Remove(0, 2)
                    s = s.Replace("***", "")
                    si = PackEvent(s, myString)
                    srv.GivMsg(Me(True) + sServerdelimiter, "", myString)
                    If Not si Is Nothing Then
                        g_main.OnlinePhoneBook.GiveMsg(si)
                    End If
                ElseIf s.StartsWith("*") Then
                    If s.Contains("*Please Enter your UserName") Then
                        ClearCommands()
                        SendCommand("Norvivex")
                    ElseIf s.Contains("*Please Enter your Password") Then
                        ClearCommands()
                        SendCommand("Norvivex")
                    ElseIf s.Contains("WellCome") Then
                        SyncLock m_objdstarttime
                            m_bAlive = True
                            m_dstarttime = Now
                        End SyncLock
                        m_nResBytes = 0
                        m_nSentBytes = 0
                        srv.GivMsg(Me(True) + "=>", "", EncodeMsg(True, [Server](True)))
                    End If
                    srv.GivMsg(Me(True) + "=>", "", myString)
                Else
                    PackAnswer(s)

                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending events to clients")
            End Try
        Next
        Try

            ' This keeps only the text after the last "." (the unfinished message) and then drops
            ' everything up to the last "!". A change to either cut changes what carries over into
            ' the next call.
            nLastSep = m_sMsg.LastIndexOf(".")
            If nLastSep >= 0 Then
                m_sMsg = m_sMsg.Remove(0, nLastSep + 1)
            End If
            nLastSep = m_sMsg.LastIndexOf("!")
            If nLastSep >= 0 Then
                m_sMsg = m_sMsg.Remove(0, nLastSep + 1)
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub tr_Msg()
        Dim s As String = String.Empty
        Dim srv As New clsTCPServerMgr
        While (Not m_bStop)
            g_main.m_dbglg.Addlog("clsRecordsServerClient: tr_Msg")
            Try
                m_mutex.WaitOne()
                If m_qMsgs.Count <= 0 Then
                    ' The event is reset while the mutex is still held, and GiveMsg sets it under
                    ' the same mutex. A message queued between the count check and the wait
                    ' therefore still wakes this thread.
                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If
            Catch ex As Exception

                m_LogMgr.Addlog(ex.Message + " in sending msg to clients Wakeup")
            End Try

            Try

                If m_bStop Then
                    Exit Sub
                End If

                If m_qMsgs.Count <= 0 Then
                    GoTo Nextmsg
                End If

                ' If more than 100 messages are waiting, the whole backlog is thrown away rather
                ' than decoded.
                If m_qMsgs.Count > 100 Then
                    m_qMsgs.Clear()
                    GoTo Nextmsg
                End If

                s = CType(m_qMsgs.Dequeue, String)
                DecodeMsg(s)

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending msg to clients")

                Exit Sub

            End Try
Nextmsg:
        End While
    End Sub
    Private Sub Command()
        Dim by() As Byte

        Dim ns As NetworkStream

        Try
            ns = m_client.GetStream()
        Catch ex As Exception

            Exit Sub
        End Try

        Dim s As String = String.Empty
        Dim srv As New clsTCPServerMgr
        While (Not m_bStop)
            g_main.m_dbglg.Addlog("clsRecordsServerClient: tr_Msg-retry")
            Try
                m_mutexCommand.WaitOne()

                If m_qCommand.Count <= 0 Then
                    m_evtCommand.Reset()
                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()
                Else
                    m_mutexCommand.ReleaseMutex()
                End If
            Catch ex As Exception

                m_LogMgr.Addlog(ex.Message + " in connecting to com client Syncrinozation")
            End Try

            Try


                If m_bStop Then
                    Exit Sub
                End If
                If m_qCommand.Count <= 0 Then
                    GoTo Nextmsg
                End If


                ' The command is only peeked here. It leaves the queue only after Write succeeds,
                ' so if the write throws, it stays at the head for the next Command() run unless
                ' Connect clears the queue first.
                s = CType(m_qCommand.Peek, String)
                by = System.Text.Encoding.GetEncoding(1256).GetBytes(s)

                ns.Write(by, 0, by.Length)
                ' The login name sent in reply to the prompts is masked before the command is
                ' echoed to clients. The masking happens after the bytes have been written.
                s = s.Replace("Norvivex", "[****]")
                m_qCommand.Dequeue()
                srv.GivMsg(Me.Server(True) + "<-", "", (s + ".").Replace("<-", ""))
                Interlocked.Add(m_nSentBytes, by.Length)

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending Command to client")

                Exit Sub

            End Try
Nextmsg:
        End While
        Try
            ' This is sent only when the loop ends because of a stop, not when a write has failed.
            by = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            ns.Write(by, 0, by.Length)

        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message + " in sending Command to client")


        End Try
    End Sub
    Private Sub tr_Command()
        While (Not m_bStop)
            g_main.m_dbglg.Addlog("clsRecordsServerClient: tr_Command")
            Try

                Thread.Sleep(50)
                Command()
                If m_bStop Then
                    Exit Sub
                End If
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending Command to client tr_command")


            End Try

            ' After Command() returns, the loop waits about 5 s before getting a new stream from
            ' m_client.
            For i = 0 To 100
                If m_bStop Then
                    Exit Sub
                End If
                Thread.Sleep(50)

            Next

        End While
    End Sub
    Public Sub ClearCommands()
        m_mutexCommand.WaitOne()

        m_qCommand.Clear()

        m_mutexCommand.ReleaseMutex()

    End Sub
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        ' Every queued command ends with CR.
        m_qCommand.Enqueue(sS + vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
    Private Function AddCommand(ByVal sS As String) As clsCommand

        Dim cmd As clsCommand = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS + vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return cmd

    End Function
    Private Sub timer_Status(ByVal state As Object)

        ' m_Count is reset to 0 when a connection starts and goes up when Connect returns.
        ' "Cards?" is therefore only queued while a connection attempt is still running.
        If FaildCount = 0 Then
            SendCommand("Cards?")
        End If
    End Sub

    Public Sub New(ByRef m As clsLogManager, sServer As String, nType As enmRecorderType)


        ' NORDAREX servers use port 2001 and "#" for answers. Every other type keeps port 2020 and ":".
        If nType = enmRecorderType.NORDAREX Then
            port = 2001
            sAnsDel = "#"
        End If
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trMsg = New Thread(AddressOf tr_Msg)
        m_evtMsgs = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        m_qMsgs = New Queue
        ' Both queues are wrapped so that single calls such as Count and Dequeue are synchronized
        ' on their own. The mutexes order the check-then-wait steps.
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Thread(AddressOf tr_Command)
        Me.m_sServer = sServer
        m_LogMgr = m
        Me.m_Type = nType
        m_CommandMgr = New clsCommandsMgr
        ' The first status check fires after 60 s and then every 60 s.
        m_timer = New System.Threading.Timer(AddressOf timer_Status, Nothing, 60000, 60000)

    End Sub
    Public sAnsDel As String = ":" 'NORDAREX#12121#answer
    Private si As clsSearchInfo = Nothing
    Public port As Integer = 2020
    Private sServerdelimiter As String = "=>"
    Private Class clsCommand
        Private m_sCommand As String
        Private m_dSendTime As DateTime = Now

        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Private m_evt As ManualResetEvent
        Private m_sAnswer As String
        Public Const NoAnswer As String = "No Answer."
        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal Value As String)
                m_sAnswer = Value
            End Set
        End Property
        Public Property WaitHandle() As ManualResetEvent
            Get
                SyncLock m_evt
                    Try
                        Return m_evt
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End SyncLock
            End Get
            Set(ByVal Value As ManualResetEvent)
                m_evt = Value
            End Set
        End Property
        Public Property TimeOut() As Boolean
            Get
                Return m_bTimeOut
            End Get
            Set(ByVal Value As Boolean)
                m_bTimeOut = Value
            End Set
        End Property
        Public Property Canceled() As Boolean
            Get
                Return m_bCanceled
            End Get
            Set(ByVal Value As Boolean)
                m_bCanceled = True
            End Set
        End Property
        Public ReadOnly Property Command() As String
            Get
                Return m_sCommand
            End Get
        End Property
        Public ReadOnly Property SentTime() As DateTime
            Get

                Return m_dSendTime
            End Get
        End Property
        Public ReadOnly Property Answered() As Boolean

            Get
                ' An answer counts as given only once it differs from the NoAnswer text.
                Return IIf(m_sAnswer = NoAnswer, False, True)


            End Get
        End Property

        Public Sub New(ByVal sCommand As String)

            Me.m_sCommand = sCommand
            Me.m_bCanceled = False
            Me.m_bTimeOut = False
            Me.m_evt = New ManualResetEvent(False)
            m_evt.Reset()
            Me.m_sAnswer = NoAnswer
        End Sub
    End Class
    Private Class clsCommandsMgr
        Inherits ObjectModel.Collection(Of clsCommand)


        ''' <summary>
        ''' The first check is after 5 s, then every 2 s. A command older than 50 s is marked timed
        ''' out, its waiters are released and it is removed.
        ''' </summary>
        Private m_timerTimeOut As New System.Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)
        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim cmd As clsCommand = Nothing
            SyncLock Me
                Try
                    cmd = New clsCommand(Command)
                    Me.Add(cmd)
                Catch ex As Exception

                End Try
            End SyncLock
            Return cmd
        End Function
        Public Function CheckCommand(ByVal sCommand As String) As Boolean
            SyncLock Me
                Try
                    For i = 0 To Me.Count - 1
                        If Me(i).Command = sCommand Then
                            Return True
                        End If
                    Next
                    Return False
                Catch ex As Exception
                    Return False
                End Try
            End SyncLock
        End Function
        Private Function CheckAnswer(ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim sA As String = ""
            ' The command is upper-cased and its spaces removed, then mapped to a keyword that
            ' must appear in the answer, ignoring case. Any other command never matches and leaves
            ' only by timeout or cancel.
            Dim sUc As String = UCase(Trim(scommand)).Replace(" ", "")
            If sUc = "TIME?" Then
                sA = "TIME"
            ElseIf sUc = "SERVERSTATUS?" Then
                sA = "Status"
            ElseIf sUc = "CLIENTSLIST?" Then

                sA = "CLIENTS LIST"
            ElseIf sUc = "RECONNECT!" Then
                sA = "RECONNECT"
            ElseIf sUc = "RESET!" Then

                sA = "RESET"
            ElseIf sUc = "CARDSLIST?" Then

                sA = "CARDS LIST"
            ElseIf sUc = "ERRORS?" Then

                sA = "ERRORS"
            ElseIf sUc = "LOGOUT!" Then
                sA = ""
            ElseIf sUc = "ABOUT?" Then

                sA = "version"
            ElseIf sUc = "SERVERSTATUS?" Then
                sA = "status of TVSServer"
            ElseIf scommand.Contains("ONLINEINFO(") Then
                sA = "PhoneNumber"
            ElseIf scommand.Contains("CARDINFO(") Then

                sA = "CARD INFO"
            ElseIf scommand.Contains("SARTONLINEPLAY(") Then
                sA = "SARTONLINEPLAY"
            ElseIf scommand.Contains("STOPONLINEPLAY(") Then
                sA = "STOPONLINEPLAY"
            Else

                Return False
            End If

            If UCase(sanswer).Contains(UCase(sA)) Then
                Return True
            End If
            Return False
        End Function
        Public Sub Answer(ByVal sAnswer As String)
            If Me.Count > 0 Then

                SyncLock Me
                    Try
                        For i = 0 To Me.Count - 1
                            If i >= Me.Count Then Exit For
                            If Not Me.Item(i).TimeOut Then
                                If Not Me.Item(i).Canceled Then
                                    If CheckAnswer(Item(i).Command, sAnswer) Then
                                        If Not Item(i).Answered Then

                                            Item(i).Answer = sAnswer
                                            Item(i).WaitHandle.Set()

                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' The For bound is fixed when the loop starts, so after a removal the
                        ' index is stepped back and checked against the current Count.
                        For i = 0 To Me.Count - 1
                            If i >= Me.Count Then Exit For
                            If Me.Item(i).Answered Then
                                Me.RemoveAt(i)
                                i = i - 1
                            ElseIf i >= Me.Count Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
        Public Sub CanceledActually(ByVal sCommand As String)

            If Me.Count > 0 Then
                SyncLock Me
                    Try
' The scan restarts after each removal so that every entry with this command is cancelled.
TryAgain:

                        For i = 0 To Me.Count - 1
                            If Me(i).Command = sCommand Then
                                Me(i).Canceled = True
                                Me(i).WaitHandle.Set()
                                Me.RemoveAt(i)

                                GoTo TryAgain

                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock

            End If


        End Sub

        Private Sub timer_TimeOut(ByVal state As Object)
            g_main.m_dbglg.Addlog("clsRecordsServerClient: timer_TimeOut")

            Dim ts As New TimeSpan

            If Me.Count > 0 Then
                SyncLock Me

                    Try


                        For i = 0 To Me.Count - 1
                            ts = Now.Subtract(Item(i).SentTime)
                            If ts.TotalSeconds > 50 And Not Item(i).TimeOut Then

                                Item(i).TimeOut() = True
                                Item(i).WaitHandle.Set()
                            End If
                        Next
                        For i = 0 To Me.Count - 1
                            If i < Me.Count Then
                                If Me(i).TimeOut Then

                                    Me(i).WaitHandle.Set()
                                    Me.RemoveAt(i)
                                    i = i - 1

                                End If
                            ElseIf i >= Me.Count Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If

        End Sub
        Public Sub ClearCommands()
            If Me.Count > 0 Then
                SyncLock Me
                    Try

                        Me.Clear()

                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
    End Class

End Class
