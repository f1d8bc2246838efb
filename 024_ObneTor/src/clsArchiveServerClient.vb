' Keeps a TCP connection to a server on port 2021 and runs three worker threads over it: a connect
' thread reads bytes, a message thread decodes them, and a command thread writes queued commands.
' The connect thread decodes received bytes with code page 1256 and hands each chunk to a queue
' drained by the message thread. The message thread splits that text on "$" and answers login
' prompts by queuing commands. The command thread writes those commands to the same stream, so it
' can only work once Connect has created the client. One shared stop flag ends all three loops,
' and each queue is guarded by a mutex paired with a manual-reset event.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Net

Public Class clsArchiveServerClient
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread
    ''' <summary>
    ''' Chunks of received text, filled by GiveMsg and drained by tr_Msg; the constructor wraps it
    ''' with Queue.Synchronized.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Outgoing command strings, each ending in CR, drained in order by Command.
    ''' </summary>
    Private m_qCommand As Queue

    Private m_qExpected As New Queue(Of String)

    ''' <summary>
    ''' Held together with m_evtMsgs so that tr_Msg's empty check and event reset cannot interleave
    ''' with an enqueue and lose a wake-up.
    ''' </summary>
    Private m_mutex As Mutex
    Private m_evtMsgs As ManualResetEvent
    Private m_mutexCommand As New Mutex(False)
    Private m_evtCommand As New ManualResetEvent(False)

    Private m_timer As Threading.Timer

    ''' <summary>
    ''' Shared by all three worker loops, so switching any Enable property off stops every thread,
    ''' and switching any on clears it for all.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private m_client As TcpClient
    Private m_sMsg As String = ""
    Private m_LogMgr As clsLogManager
    ''' <summary>
    ''' Byte counters updated with Interlocked.Add from the worker threads; the welcome banner sets
    ''' both back to zero.
    ''' </summary>
    Private m_nResBytes As Int64 = 0
    Private m_nSentBytes As Int64 = 0
    Private m_dstarttime As DateTime = Nothing
    Private m_objdstarttime As New Object
    Private m_sServer As String
    Private m_CommandMgr As clsCommandsMgr


    ''' <summary>
    ''' Incremented by tr_Connect each time Connect returns, and set to 0 once a connection reaches
    ''' its read loop or the link is switched off.
    ''' </summary>
    Private m_Count As Int32 = 0
    Private m_EP As IPEndPoint


    Private m_bConnected As Boolean = False

    Private Const cResetMsg As String = "Reset TVSServer connection(in 10 second later)"
    Private Const cReconnectMsg As String = "Reconnect TVSServer connection(in 10 second later)"

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return m_bConnected
        End Get

    End Property
    ''' <summary>
    ''' Formats the time since the last welcome banner; for example, 1 day, 2 h, 3 min and 4 s gives
    ''' "1day(s) and 02:03:04", and under a day it gives "02:03:04".
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get

            Try
                SyncLock m_objdstarttime
                    ' A DateTime compared with Nothing is its default value, which stays in place
                    ' until a welcome banner arrives, so "00:00:00" is shown.
                    If m_dstarttime = Nothing Then
                        Return "00:00:00"
                    End If
                    Dim ts As TimeSpan
                    ts = Now() - m_dstarttime
                    If ts.Days > 0 Then
                        Return ts.Days.ToString + "day(s) and " + ts.Hours.ToString("00") + ":" + ts.Minutes.ToString("00") + ":" + ts.Seconds.ToString("00")
                    Else
                        Return ts.Hours.ToString("00") + ":" + ts.Minutes.ToString("00") + ":" + ts.Seconds.ToString("00")
                    End If
                End SyncLock
            Catch ex As Exception
                Return "Error:" + ex.Message
            End Try

        End Get

    End Property
    Public ReadOnly Property nReceivedBytes() As Int64
        Get
            Return m_nResBytes
        End Get

    End Property
    Public ReadOnly Property nSentBytes() As Int64
        Get
            Return m_nSentBytes
        End Get

    End Property
    ''' <summary>
    ''' Reading the property reports whether the connect thread is running; writing it starts or
    ''' stops that thread.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False


                If Not m_trConnect.IsAlive Then
                    Try
                        ' A Thread object that has already run cannot be started again, so a
                        ' failed Start is answered by building a fresh thread on tr_Connect.
                        m_trConnect.Start()
                    Catch ex As Exception

                        Me.m_trConnect = New Thread(AddressOf Me.tr_Connect)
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

                    ' Closing the client makes the blocking Read in Connect fail or return, which
                    ' lets the connect thread notice the stop flag.
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try

                ' The wait for the thread is capped at 1 second, so the setter can return while
                ' the thread is still finishing.
                If m_trConnect.IsAlive Then m_trConnect.Join(1000)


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
                        Me.m_trMsg = New Thread(AddressOf Me.tr_Msg)
                        Try
                            m_trMsg.Start()
                        Catch ex1 As Exception
                            m_LogMgr.Addlog(ex1.Message + " in restarting client thread")
                        End Try

                    End Try

                End If
            Else

                m_bStop = True
                ' Signalling the event wakes tr_Msg if it is parked on an empty queue, so it can
                ' see the stop flag and return.
                m_evtMsgs.Set()
                ' The status timer is disposed together with the message thread and is not
                ' recreated when the thread is enabled again.
                If Not m_timer Is Nothing Then m_timer.Dispose()

                m_trMsg.Join(1000)
            End If
        End Set
    End Property


    Public Property IPEP() As IPEndPoint
        Get
            Return m_EP
        End Get
        Set(ByVal Value As IPEndPoint)
            m_EP = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return Me.m_sServer
        End Get
        Set(ByVal Value As String)
            Me.m_sServer = Value

        End Set
    End Property
    ''' <summary>
    ''' Same start and restart pattern as EnableConnection, applied to the command thread.
    ''' </summary>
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
                        Me.m_trCommand = New Thread(AddressOf Me.tr_Command)
                        Try
                            m_trCommand.Start()
                        Catch ex1 As Exception
                            m_LogMgr.Addlog(ex1.Message + " in restarting  Command client thread")
                        End Try

                    End Try

                End If
            Else

                m_bStop = True
                ' Wakes the command loop so it leaves the wait, sees the stop flag and sends its
                ' reset string before exiting.
                m_evtCommand.Set()

                m_CommandMgr.ClearCommands()

                m_trCommand.Join(1000)
            End If
        End Set
    End Property

    Public ReadOnly Property FaildCount()
        Get
            Return m_Count
        End Get
    End Property
    ''' <summary>
    ''' Runs on the connect thread and blocks until the connection drops; only ArgumentNullException
    ''' and SocketException are caught here, and any other exception reaches tr_Connect's log.
    ''' </summary>
    Public Sub Connect()
        Try


            'Store our server port
            Dim port As Int32 = 2021
            ' Commands left over from an earlier connection are discarded before a new session
            ' begins.
            ClearCommands()
            If My.Computer.Network.IsAvailable Then
                ' The host is the upper-cased local machine name, or "LOCALHOST" when no network
                ' is available, so the IPEP endpoint is used only if that name is empty.
                Me.m_sServer = UCase(My.Computer.Name)
            Else
                Me.m_sServer = "LOCALHOST"
            End If

            'Connect our server
            If Me.m_sServer.Length > 0 Then
                m_client = New TcpClient(Me.m_sServer, port)
            Else
                m_client = New TcpClient(Me.m_EP)
            End If




            'Create NetworkStream to read data from our server
            Dim ns As NetworkStream = m_client.GetStream

            ' Marks the socket as open; the login prompts in DecodeMsg can later change this flag.
            m_bConnected = True

            ' VB array bounds are inclusive, so the buffer holds 257 bytes and each Read returns
            ' at most that many.
            Dim data(256) As Byte
            Dim bytesRead As Int32
            Dim responseData As String = String.Empty
            m_Count = 0
            Dim mytcpsrvmgr As New clsTCPServerMgr
            While (True)

                Try

                    bytesRead = ns.Read(data, 0, data.Length)

                    ' A read of zero bytes means the server closed the stream, so the loop ends
                    ' and the client is closed.
                    If bytesRead = 0 Then
                        GoTo end1
                    End If

                    Interlocked.Add(m_nResBytes, bytesRead)

                    ' A chunk can end partway through a message; DecodeMsg reassembles messages by
                    ' buffering text up to the last "$".
                    responseData = Encoding.GetEncoding(1256).GetString(data, 0, bytesRead)



                    GiveMsg(responseData)

                Catch ex As Exception

                    GoTo end1

                End Try
            End While
end1:

            Try
                m_client.Close()
            Catch ex As Exception

            End Try

        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try
    End Sub

    ''' <summary>
    ''' Producer side of the message queue, called for each received chunk; Set is made under the
    ''' mutex so a waiting tr_Msg cannot miss it.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        Try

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
    ''' <summary>
    ''' After each connection ends it waits 1000 × 100 ms, about 100 s, before reconnecting,
    ''' checking the stop flag every 100 ms so a stop takes effect quickly.
    ''' </summary>
    Private Sub tr_Connect()
        While Not m_bStop
            Try
                Connect()
                ' Connect returns only once the session is over or has failed, so the link is
                ' marked down and the attempt is counted.
                m_bConnected = False
                m_Count = m_Count + 1
                If m_bStop Then
                    Return
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in connecting to NorvivexHelper")

            End Try


            Try
                For i As Int32 = 1 To 1000

                    If m_bStop Then
                        Exit Sub
                    End If
                    Thread.Sleep(100)

                Next


            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in connecting to com client WAITING")

            End Try

        End While
    End Sub

    ''' <summary>
    ''' Splits an event on "|" and needs at least 4 fields; only when there are 6 or more fields and
    ''' field 5 is non-empty does it act.
    ''' </summary>
    Private Sub PackEvent(ByVal s As String)
        Dim sevents(), sT() As String
        sevents = s.Split(New Char() {"|"})
        If sevents.Length < 4 Then
            Exit Sub
        End If
        If sevents.Length > 5 Then

            If sevents(5).Length > 0 Then
                sevents(3) = sevents(3).Replace("***", "")
                ' Field 5 and fields 0 and 1, together with the current server name, go to the
                ' online phone book.
                Dim sif As New clsSearchInfo(sevents(5), sevents(0), sevents(1), Me.Server)
                g_main.OnlinePhoneBook.GiveMsg(sif)
                ' With the archive setting on, a field 3 containing "FSK" and a field 2 containing
                ' "Cid" have their spaces removed, and the second colon-separated piece of field 3
                ' is passed to SetSystemTime.
                If sevents(3).Contains("FSK") AndAlso sevents(2).Contains("Cid") Then
                    If g_Setting.m_bTAArchive Then
                        sevents(3) = sevents(3).Replace(" ", "")
                        sT = sevents(3).Split(New Char() {":"})
                        If sT.Length > 1 Then

                            Dim clsTime As New clsSetTime
                            clsTime.SetSystemTime(sT(1).Replace(" ", ""))


                        End If
                    End If

                End If


            End If
        End If


    End Sub
    ''' <summary>
    ''' Acts only when a U+FEFF character is found at index 0; it removes the character at that
    ''' index only when it is LF or CR and otherwise stops, and the counter caps the loop at about
    ''' 1000 passes.
    ''' </summary>
    Private Sub MyNormalize(ByRef smsg As String)
        Dim ii As Int32 = -1

        ii = smsg.IndexOf(CStr(ChrW(&HFEFF)))
        Dim i As Integer = 0
        Do While ii = 0 And smsg.Length > 0
            If smsg(ii) = ChrW(&HA) Or smsg(ii) = ChrW(&HD) Then
                smsg = smsg.Remove(ii, 1)
            Else
                Exit Do
            End If
            ii = smsg.IndexOf(CStr(ChrW(&HFEFF)))
            i = i + 1
            If i > 1000 Then
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Returns exactly size-1 characters, padding with spaces or cutting off the end; for example,
    ''' ("0", 4) gives "0" plus two spaces, and "ConnectionChanged" with size 17 becomes
    ''' "ConnectionChange".
    ''' </summary>
    Public Function FormatMsg(ByRef msg As String, ByVal size As Int16) As String
        Dim sp As String = ""
        Dim ii As Int16
        For ii = 1 To size - 1
            If ii <= msg.Length Then
                sp = sp + msg(ii - 1)
            Else
                sp = sp + " "
            End If
        Next
        Return sp
    End Function


    ''' <summary>
    ''' Builds a fixed-width status line in which the card field is 2 characters, the channel field
    ''' 3 and the name 16, each followed by "|".
    ''' </summary>
    Public Function EncodeMsg(ByVal bConnect As Boolean, ByVal sServer As String) As String
        Dim sChannel, sCards, sPrefix, sserv, sstatus As String
        sChannel = FormatMsg("0", 4) + "|"
        sCards = FormatMsg("0", 3) + "|"
        sPrefix = FormatMsg("ConnectionChanged", 17) + "|"
        sserv = sServer


        sserv = FormatMsg(sserv, 19) + "|"
        sstatus = ""
        If bConnect Then
            sstatus = "Connected"
        Else
            sstatus = "DisConnected"
        End If
        sstatus = sstatus + "|"
        ' The layout is "**", card field, channel field, name, server (18 characters), status,
        ' then ".", LF and CR. Each field except the leading "**" ends with "|".
        Return "**" + sCards + sChannel + sPrefix + sserv + sstatus + "." + vbLf + vbCr
    End Function
    ''' <summary>
    ''' Appends the chunk to the m_sMsg buffer and handles each "$"-terminated piece; the text after
    ''' the last "$" is kept for the next call, so with a buffer of "a$b$c" it handles "a" and "b"
    ''' and keeps "c".
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)

        m_sMsg = m_sMsg + sM


        Dim nLastSep As Int32 = 0
        Dim spack As String
        Dim sall() As String = m_sMsg.Split(New Char() {"$"})
        ' The last element of the split is left out because it has no terminating "$" yet and may
        ' be incomplete.
        For iii As Int32 = LBound(sall) To UBound(sall) - 1
            Try
                spack = sall(iii)
                spack = spack.Normalize
                MyNormalize(spack)
                If spack Is Nothing Then Continue For
                If spack.Length < 1 Then Continue For
                ' Packets starting with "**" are matched first so they are not taken as
                ' single-star replies; no action is taken for them here.
                If spack.StartsWith("**") Then
                ElseIf spack.StartsWith("*") Then 'answer to command from NorvivexHelper
                    If spack.Contains("*Please Enter your UserName") Then
                        ' The username prompt starts a fresh login: pending commands are dropped,
                        ' the login string is queued and the link counts as not connected until
                        ' the password prompt.
                        ClearCommands()
                        SendCommand("Norvivex")
                        m_bConnected = False
                    ElseIf spack.Contains("*Please Enter your Password") Then
                        ClearCommands()
                        SendCommand("Norvivex")
                        m_bConnected = True
                    ElseIf spack.Contains("*----WellCome To SynoVioServer----") Then
                        ' The welcome banner starts the session clock read by TimeElapsed; it is
                        ' set under the same lock that TimeElapsed takes.
                        SyncLock m_objdstarttime
                            m_bAlive = True
                            m_dstarttime = Now()
                        End SyncLock
                        m_nResBytes = 0
                        m_nSentBytes = 0
                    ElseIf UCase(spack).Contains("SORRY") Then
                        m_bConnected = False
                        SendCommand("Norvivex")
                    End If
                End If


            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending events to clients")

            End Try
        Next
        Try
            ' Discards everything up to and including the last "$"; when there is no "$", the
            ' whole buffer is kept and grows until one arrives.
            nLastSep = m_sMsg.LastIndexOf("$")
            If nLastSep >= 0 Then
                m_sMsg = m_sMsg.Remove(0, nLastSep + 1)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Consumer of m_qMsgs; it parks on m_evtMsgs when the queue is empty and handles one chunk per
    ''' pass.
    ''' </summary>
    Private Sub tr_Msg()
        Dim sMsg As String = String.Empty
        Dim tcp As New clsTCPServerMgr
        While Not m_bStop
            g_main.m_dbglg.Addlog("tr_Msg-Main TCP Thread")
            Try

                m_mutex.WaitOne()
                If m_qMsgs.Count <= 0 Then
                    ' The event is reset before the mutex is released, so an enqueue that follows
                    ' will set it again and the wait below returns.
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
                    Return
                End If
                If m_qMsgs.Count <= 0 Then Continue While
                ' A backlog of more than 20 chunks is dropped without decoding, which also leaves
                ' any partial text in m_sMsg to be joined with later data.
                If m_qMsgs.Count > 20 Then
                    m_qMsgs.Clear()
                    Continue While
                End If
                sMsg = CStr(m_qMsgs.Dequeue)

                DecodeMsg(sMsg)


            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending msg to clients")

                ' Any decoding failure ends the message thread; it runs again only when EnableMsg
                ' is set to True.
                Return
            End Try
        End While

    End Sub
    ''' <summary>
    ''' Writes queued commands to the current client's stream until stopped; if there is no usable
    ''' client yet, it returns at once and tr_Command tries again later.
    ''' </summary>
    Private Sub Command()
        Dim data As Byte()
        Dim ns As NetworkStream = Nothing
        Dim sCommand As String = String.Empty
        Try
            ns = Me.m_client.GetStream

        Catch ex As Exception
            Return

        End Try
        While Not m_bStop
            Try
                ' Same check-reset-wait pattern as tr_Msg, using the command mutex and event.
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
                    Return
                End If
                If m_qCommand.Count <= 0 Then Continue While
                ' Peek rather than Dequeue, so a command whose Write throws stays queued and is
                ' sent on a later call.
                sCommand = CStr(m_qCommand.Peek)

                ' Commands are encoded with the same code page 1256 used for received data.
                data = System.Text.Encoding.GetEncoding(1256).GetBytes(sCommand)

                ns.Write(data, 0, data.Length)
                sCommand = sCommand.Replace("Norvivex", "[****]")

                If m_qCommand.Count > 50 Then
                    m_qCommand.Clear()
                End If
                m_qCommand.Dequeue()

                ' Only bytes of commands that were written are added to the sent counter.
                Interlocked.Add(m_nSentBytes, data.Length)

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending Command to client")

                Return

            End Try
        End While
        ' Reached only when the loop ends through the stop flag, and it sends a reset string to
        ' the server before returning.
        Try
            data = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")

            ns.Write(data, 0, data.Length)

        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message + " in sending Command to client")

        End Try


    End Sub
    ''' <summary>
    ''' Retries Command about every 5 s (101 waits of 50 ms) after it returns, which covers the time
    ''' before Connect has opened a client.
    ''' </summary>
    Private Sub tr_Command()
        While Not m_bStop
            g_main.m_dbglg.Addlog("tr_Command-2 Main TCP Thread")
            Try
                Thread.Sleep(50)
                Command()
                If m_bStop Then
                    Return
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message + " in sending Command to client tr_command")

            End Try

            For i As Int32 = 0 To 100
                If m_bStop Then
                    Return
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
    ''' <summary>
    ''' Every command is terminated with a carriage return before it is queued; the event is set
    ''' while the mutex is held.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)

        m_mutexCommand.WaitOne()

        m_qCommand.Enqueue(sS + Chr(13))
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Records the command in the manager, which tracks answers and timeouts, and also queues it
    ''' for sending; the returned object carries the wait handle for its reply.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim cmd As clsCommand = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()

        m_qCommand.Enqueue(sS + Chr(13))
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return cmd
    End Function
    Private Sub timer_Status(ByVal state As Object)
        If Me.FaildCount = 0 Then
        End If

    End Sub

    ''' <summary>
    ''' The threads are created unstarted and run only when the Enable properties are set; the
    ''' status timer first fires after 10 s and then every 5 s.
    ''' </summary>
    Public Sub New(ByRef m As clsLogManager)
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trMsg = New Thread(AddressOf tr_Msg)
        m_evtMsgs = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Thread(AddressOf tr_Command)
        m_LogMgr = m
        m_CommandMgr = New clsCommandsMgr
        m_timer = New Threading.Timer(AddressOf timer_Status, Nothing, 10000, 5000)
    End Sub


    ''' <summary>
    ''' Pending commands waiting for replies; every member locks the collection itself so the
    ''' timeout timer and the callers do not change it at the same time.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits ObjectModel.Collection(Of clsCommand)

        Private m_timerTimeOut As Threading.Timer

        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim cmd As clsCommand = Nothing
            SyncLock Me
                Try
                    cmd = New clsCommand(Command)
                    Add(cmd)
                Catch ex As Exception

                End Try
            End SyncLock
            Return cmd
        End Function

        ''' <summary>
        ''' An exact, case-sensitive match on the stored command text.
        ''' </summary>
        Public Function CheckCommand(ByVal sCommand As String) As Boolean
            SyncLock Me
                Try
                    Dim ii As Int32
                    For ii = 0 To Count - 1
                        If Item(ii).Command = sCommand Then
                            Return True
                        End If
                    Next
                    Return False
                Catch ex As Exception
                    Return False
                End Try

            End SyncLock

        End Function

        ''' <summary>
        ''' Maps a command to the keyword its reply must contain; fixed commands are compared
        ''' upper-cased with spaces removed, so "Time ?" becomes "TIME?" and matches any reply
        ''' containing "time" in any case.
        ''' </summary>
        Private Function CheckAnswer(ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim sans As String = ""
            Dim s As String = UCase(Trim(scommand)).Replace(" ", "")
            If s = "TIME?" Then
                sans = "TIME"
            ElseIf s = "SERVERSTATUS?" Then
                sans = "Status"

            ElseIf s = "CLIENTSLIST?" Then
                sans = "CLIENTS LIST"
            ElseIf s = "RECONNECT!" Then
                sans = "RECONNECT"
            ElseIf s = "RESET!" Then
                sans = "RESET"
            ElseIf s = "CARDSLIST?" Then
                sans = "CARDS LIST"
            ElseIf s = "ERRORS?" Then
                sans = "ERRORS"
            ElseIf s = "LOGOUT!" Then
                ' An empty keyword is contained in every string, so any reply counts as the answer
                ' to LOGOUT!.
                sans = ""
            ElseIf s = "ABOUT?" Then
                sans = "version"
            ElseIf s = "SERVERSTATUS?" Then
                sans = "status of TVSServer"
            ElseIf (scommand.Contains("ONLINEINFO(")) Then
                sans = "PhoneNumber"
            ElseIf (scommand.Contains("CARDINFO(")) Then
                sans = "CARD INFO"
            ElseIf scommand.Contains("SARTONLINEPLAY(") Then
                sans = "SARTONLINEPLAY"
            ElseIf scommand.Contains("STOPONLINEPLAY(") Then
                sans = "STOPONLINEPLAY"
            Else
                Return False
            End If
            If UCase(sanswer).Contains(UCase(sans)) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' First records the reply on every pending command it answers and signals its handle, then
        ''' removes the answered items.
        ''' </summary>
        Public Sub Answer(ByVal sAnswer As String)
            If Count > 0 Then
                SyncLock Me
                    Try
                        Dim ii As Int32
                        For ii = 0 To Count - 1
                            ' The For bound is fixed when the loop starts, so this guard stops
                            ' indexing once removals have shrunk the list.
                            If ii < Count Then
                                If Not Item(ii).TimeOut AndAlso Not Item(ii).Canceled Then
                                    If (CheckAnswer(Item(ii).Command, sAnswer)) Then
                                        If Not Item(ii).Answered Then
                                            Item(ii).Answer = sAnswer
                                            Item(ii).WaitHandle.Set()
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        For ii = 0 To Count - 1
                            If ii < Count Then
                                If Item(ii).Answered Then
                                    RemoveAt(ii)
                                    ' Stepping back after RemoveAt rechecks the item that moved
                                    ' into the freed index.
                                    ii = ii - 1
                                End If
                            Else
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Cancels and removes every item with exactly this command text.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)
            If Count > 0 Then
                SyncLock Me
                    Try
                        Dim ii As Int32
lb:
                        For ii = 0 To Count - 1
                            If Item(ii).Command = sCommand Then
                                Item(ii).Canceled = True
                                Item(ii).WaitHandle.Set()
                                RemoveAt(ii)
                                ' After each removal the scan starts again from index 0, because
                                ' the indices have shifted.
                                GoTo lb
                            End If
                        Next

                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Runs every 2 s after an initial 5 s; a command more than 50 s old is flagged, signalled
        ''' and removed, so at the latest about 52 s after sending.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim ts As New TimeSpan
            g_main.m_dbglg.Addlog("timer_TimeOut-Main TCP")
            If Count > 0 Then
                SyncLock Me
                    Try
                        Dim ii As Int32
                        For ii = 0 To Count - 1
                            ts = Now - Item(ii).SentTime

                            If ts.TotalSeconds > 50 And Not Item(ii).TimeOut Then
                                Item(ii).TimeOut = True

                                Item(ii).WaitHandle.Set()

                            End If
                        Next

                        For ii = 0 To Count - 1
                            If ii < Count Then
                                If Item(ii).TimeOut Then
                                    Item(ii).WaitHandle.Set()

                                    RemoveAt(ii)
                                    ii = ii - 1

                                End If
                            Else
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub


        ''' <summary>
        ''' Empties the list without setting any wait handle.
        ''' </summary>
        Public Sub ClearCommands()
            If Count > 0 Then
                SyncLock Me
                    Try

                        Clear()

                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
        Public Sub New()
            m_timerTimeOut = New Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000) '2 s

        End Sub
    End Class

    ''' <summary>
    ''' One sent command with its send time, reply and wait handle; the handle is set when a reply
    ''' arrives, when the command times out or when it is cancelled.
    ''' </summary>
    Private Class clsCommand
        Private m_sCommand As String
        ''' <summary>
        ''' The time is taken when the object is built, which AddCommand does just before queuing,
        ''' so timeouts count from then.
        ''' </summary>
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
                ' Locks on the event object itself, so this getter throws if the handle has been
                ' set to Nothing.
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
                ' Assigning any value records True, so a command, once cancelled, stays cancelled.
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
                ' NoAnswer acts as the "not yet answered" marker, so a reply whose text is exactly
                ' "No Answer." would still count as unanswered.
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property


        Public Sub New(ByVal sCommand As String)
            m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New ManualResetEvent(False)
            m_evt.Reset()
            ' Begins in the unanswered state that Answered tests for.
            m_sAnswer = NoAnswer

        End Sub
    End Class

End Class
