' Runs a text-based TCP session with a server on three background threads and reports its progress
' to a ucPhysicalLayerSetting control. The connect thread opens the socket, reads raw chunks and
' queues them through GiveMsg. The message thread drains that queue, splits the text into
' '.'-terminated messages, answers the login prompts and passes replies to clsCommandsMgr. The
' command thread writes queued command lines to the same socket. Query properties such as Time
' register a clsCommand, queue its text and wait briefly for the matching reply. All three loops
' share the m_bStop flag, so Connect(String) starts them together and DisConnect stops them
' together.
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports System.String
Imports System.Threading
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Public Class clsClient
    ''' <summary>
    ''' Thread running tr_Connect, which opens the socket, reads it until the session ends and then
    ''' retries after a pause.
    ''' </summary>
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread
    ''' <summary>
    ''' Raw received text chunks in arrival order. The connect thread fills it through GiveMsg and
    ''' tr_Msg drains it; m_mutex and m_evtMsgs guard the check-then-wait step.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Outgoing command lines, each already ending in CR, waiting for Command to write them.
    ''' m_mutexCommand and m_evtCommand guard and signal it.
    ''' </summary>
    Private m_qCommand As Queue
    Private m_qExpected As New Queue(Of String)
    Private m_mutex As Mutex
    Private m_evtMsgs As ManualResetEvent
    Private m_mutexCommand As New Mutex(False)
    Private m_evtCommand As New ManualResetEvent(False)
    Private m_timer As Timer
    ''' <summary>
    ''' One stop flag read by all three thread loops. Setting any Enable property to False sets it,
    ''' which ends every loop; setting any of them to True clears it.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private m_client As TcpClient
    ''' <summary>
    ''' Holds the text after the last '.' between DecodeMsg calls, so a message split across two
    ''' socket reads is joined before it is decoded.
    ''' </summary>
    Private m_sMsg As String = ""
    ''' <summary>
    ''' Byte counters are changed with Interlocked from the connect and command threads. DecodeMsg
    ''' sets both back to zero when the server's welcome notice arrives.
    ''' </summary>
    Private m_nResBytes As Long = 0
    Private m_nSentBytes As Long = 0
    ''' <summary>
    ''' Stays at DateTime.MinValue until the welcome notice is decoded, so TimeElapsed reports
    ''' "00:00:00" before a session has really started.
    ''' </summary>
    Private m_dstarttime As DateTime = DateTime.MinValue
    Private m_objdstarttime As Object = New Object
    Private m_sServer As String
    Private m_CommandMgr As clsCommandsMgr
    ''' <summary>
    ''' Counts connection attempts since the last successful socket open. Connect sets it to 0 once
    ''' the TcpClient exists, and tr_Connect adds one after each attempt returns, so repeated
    ''' refused connections report 1, 2, 3 and so on.
    ''' </summary>
    Private m_Count As Integer = 0
    Private m_dConnectTime As Date
    Private m_nPort As Integer
    Private m_ParentForm As ucPhysicalLayerSetting
    ''' <summary>
    ''' Time since the welcome notice, formatted HH:mm:ss, with a day prefix once a full day has
    ''' passed. For example, a span of 1 day, 2 h, 3 min and 4 s gives "1day(s) and 02:03:04".
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            Dim TimeElapsedRet As String

            ' Reads under m_objdstarttime, so the start time and its formatting are taken
            ' together.
            SyncLock Me.m_objdstarttime
                Try
                    If Me.m_dstarttime = DateTime.MinValue Then
                        TimeElapsedRet = "00:00:00"
                    Else
                        Dim span As TimeSpan = Now - Me.m_dstarttime
                        If span.Days > 0 Then
                            TimeElapsedRet = span.Days.ToString & "day(s) and " & span.Hours.ToString("00") & ":" & span.Minutes.ToString("00") & ":" & span.Seconds.ToString("00")
                        Else
                            TimeElapsedRet = span.Hours.ToString("00") & ":" & span.Minutes.ToString("00") & ":" & span.Seconds.ToString("00")
                        End If
                    End If

                Catch ex As Exception
                    TimeElapsedRet = "Error:" & ex.Message
                End Try
            End SyncLock

            Return TimeElapsedRet
        End Get
    End Property

    ''' <summary>
    ''' Bytes read from the socket since the last welcome notice. The value is read without
    ''' Interlocked.
    ''' </summary>
    Public ReadOnly Property nReceivedBytes() As Long
        Get
            nReceivedBytes = m_nResBytes
        End Get
    End Property
    Public ReadOnly Property nSentBytes() As Long
        Get
            nSentBytes = m_nSentBytes
        End Get
    End Property

    ''' <summary>
    ''' Reading the property reports whether the connect thread is running.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Get
            EnableConnection = m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then  'If Active is enabled then the client should be created and connected
                Me.m_bStop = False

                If m_trConnect.IsAlive = False Then
                    Try
                        ' A Thread that has already run to completion cannot be started again and
                        ' throws here, so the catch creates a fresh Thread over tr_Connect and
                        ' starts that one instead.
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_trConnect = New Thread(AddressOf tr_Connect)
                        Try
                            m_trConnect.Start()
                        Catch ex3 As Exception
                        End Try
                    End Try
                End If

            Else 'If Active is stopped then the client should be closed 
                Me.m_bStop = True

                Try
                    ' Closing the client makes the blocking Read in Connect throw, which ends the
                    ' session so tr_Connect can see m_bStop and exit. Join then waits at most 1 s
                    ' for it.
                    m_client.Close()
                    Me.m_Count = 0
                Catch ex As Exception

                End Try
                If m_trConnect.IsAlive = True Then
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
    End Property

    Public Property EnableMsg() As Boolean
        Get
            EnableMsg = m_trMsg.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.m_bStop = False

                If m_trMsg.IsAlive = False Then
                    Try
                        m_trMsg.Start()
                    Catch ex As Exception
                        m_trMsg = New Thread(AddressOf tr_Msg)
                        Try
                            m_trMsg.Start()
                        Catch ex3 As Exception
                        End Try
                    End Try
                End If

            Else
                Me.m_bStop = True
                ' Setting the event wakes tr_Msg if it is blocked waiting for data, so it rechecks
                ' m_bStop and returns.
                m_evtMsgs.Set()
                If Not (m_timer Is Nothing) Then
                    m_timer.Dispose()
                End If
                If EnableMsg = True Then
                    m_trMsg.Join(1000)
                End If

            End If
        End Set
    End Property


    Public Property Server() As String
        Get
            Server = m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set


    End Property

    Public Property EnableCommands() As Boolean
        Get
            EnableCommands = m_trCommand.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.m_bStop = False

                If m_trCommand.IsAlive = False Then
                    Try
                        m_trCommand.Start()
                    Catch ex As Exception
                        m_trCommand = New Thread(AddressOf tr_Command)
                        Try
                            m_trCommand.Start()
                        Catch ex3 As Exception
                        End Try
                    End Try
                End If

            Else
                Me.m_bStop = True
                ' Wakes the command thread so it can see m_bStop. Pending manager entries are
                ' dropped without signalling them, so a waiting query property still returns after
                ' its own 2-second wait.
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If EnableCommands = True Then
                    m_trCommand.Join(1000)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every query property follows the same pattern. AddCommand registers the text with
    ''' m_CommandMgr and queues it for sending, then the caller blocks up to 2 s on the command's
    ''' WaitHandle. Answer then holds the matched reply, or the "No Answer." sentinel if none came
    ''' in time. "UnKnown" is returned only when registration returns Nothing or throws. An "ABOUT?"
    ''' reply is recognised by containing "version".
    ''' </summary>
    Public ReadOnly Property About() As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("ABOUT?")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, False)
                    About = cmd.Answer
                Else
                    About = "UnKnown"
                End If

            Catch ex As Exception
                About = "UnKnown"
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Each read sends a command. For example, the arguments COM1, None, 9600, None, One, 8 give
    ''' "SETPORT(COM1,None,9600,None,One,8)!". Any reply containing "SET PORT" is taken as its
    ''' answer.
    ''' </summary>
    Public ReadOnly Property SetPortSetting(ByVal sComPort As String, ByVal sHandShake As String, ByVal sBaudRate As String, ByVal sParity As String, ByVal sStopBits As String, ByVal sDataBit As String) As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("SETPORT(" & sComPort & "," & sHandShake & "," & sBaudRate & "," & sParity & "," & sStopBits & "," & sDataBit & ")!")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, False)
                    SetPortSetting = cmd.Answer
                Else
                    SetPortSetting = "UnKnown"
                End If

            Catch ex As Exception
                SetPortSetting = "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The reply is recognised by the text "DataBit  :", with two spaces, anywhere in it, compared
    ''' case-insensitively.
    ''' </summary>
    Public ReadOnly Property GetPortSetting() As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("PORTSETTING?")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, False)
                    GetPortSetting = cmd.Answer
                Else
                    GetPortSetting = "UnKnown"
                End If

            Catch ex As Exception
                GetPortSetting = "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' sIP is placed between the parentheses exactly as given, and no '!' is appended.
    ''' </summary>
    Public ReadOnly Property GetLogs(ByVal sIP As String) As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("GETLOGS(" & sIP & ")")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, False)
                    GetLogs = cmd.Answer
                Else
                    GetLogs = "UnKnown"
                End If

            Catch ex As Exception
                GetLogs = "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Any reply containing "time", compared case-insensitively, is accepted as the answer to
    ''' "TIME?".
    ''' </summary>
    Public ReadOnly Property Time() As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("TIME?")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, False)
                    Time = cmd.Answer
                Else
                    Time = "UnKnown"
                End If

            Catch ex As Exception
                Time = "UnKnown"
            End Try
        End Get

    End Property
    ''' <summary>
    ''' Matched by a reply containing "CLIENTS LIST". This one waits with exitContext set to True.
    ''' </summary>
    Public ReadOnly Property ClientsList() As String
        Get
            Dim cmd As clsCommand
            Try
                cmd = AddCommand("CLIENTS LIST?")
                If Not cmd Is Nothing Then
                    cmd.WaitHandle.WaitOne(2000, True)
                    ClientsList = cmd.Answer
                Else
                    ClientsList = "UnKnown"
                End If

            Catch ex As Exception
                ClientsList = "UnKnown"
            End Try
        End Get

    End Property
    ''' <summary>
    ''' Runs one whole session on the calling thread and returns only when the session ends: when
    ''' the peer closes, when a read fails, or when the connection could not be opened.
    ''' </summary>
    Public Sub Connect()
        Try
            Dim stream As NetworkStream
            Dim data() As [Byte]
            ' Lines queued for an earlier connection are dropped, so they are not written on the
            ' new one.
            ClearCommands()
            ' The constructor resolves the host and connects synchronously. A refused or
            ' unreachable host raises a SocketException, which the outer handler logs, so the
            ' caller just sees the method return.
            m_client = New TcpClient(m_sServer, m_nPort)
            stream = m_client.GetStream()

            ' A VB array declared with bound 256 has 257 elements, so each read takes up to 257
            ' bytes.
            data = New [Byte](256) {}

            Dim responseData As [String] = [String].Empty

            Me.m_Count = 0

            While True
                Try
                    ' Read blocks until data arrives. It returns 0 when the peer closes the
                    ' connection and throws when the socket is closed locally; both cases leave
                    ' the loop.
                    Dim nBytes As Integer = stream.Read(data, 0, data.Length)

                    If nBytes = 0 Then
                        Exit While
                    End If

                    Interlocked.Add(Me.m_nResBytes, nBytes)
                    ' Each chunk is decoded with code page 1256 on its own and queued as is.
                    ' Message boundaries are found later, in DecodeMsg.
                    responseData = ASCIIEncoding.GetEncoding(1256).GetString(data, 0, nBytes)
                    Me.GiveMsg(responseData)
                Catch
                    Exit While
                End Try
            End While

            Try
                m_client.Close()
            Catch

            End Try
        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try
    End Sub
    ''' <summary>
    ''' Enqueue and Set happen while m_mutex is held. tr_Msg holds the same mutex while it checks
    ''' the count and resets the event, so a chunk queued just after that check still leaves the
    ''' event set and the consumer wakes. Exceptions are swallowed.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        Try
            SyncLock Me.m_evtMsgs
                Me.m_mutex.WaitOne()
                Me.m_qMsgs.Enqueue(st)
                Me.m_evtMsgs.Set()
                Me.m_mutex.ReleaseMutex()
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reconnect loop. Each pass reports Connecting, runs one blocking session through Connect,
    ''' counts it, reports Disconnected, then reports Connecting again. It pauses about 5 s (101
    ''' sleeps of 50 ms) before retrying, polling m_bStop every 50 ms during the pause.
    ''' </summary>
    Private Sub tr_Connect()
        Do While Me.m_bStop = False
            Try
                ConnectionStateChanged(enmConnectionState.Connectiong, m_Count)
                Connect()
                Me.m_Count += 1
                If m_bStop = True Then
                    Exit Do
                End If
                ConnectionStateChanged(enmConnectionState.DisConnected, m_Count)
            Catch ex As Exception
                ConnectionStateChanged(enmConnectionState.DisConnected, m_Count)
            End Try
            Try
                ConnectionStateChanged(enmConnectionState.Connectiong, m_Count)
                For t As Integer = 0 To 100
                    If m_bStop = True Then
                        Exit Do
                    End If
                    Thread.Sleep(50)
                Next
            Catch ex As Exception
            End Try
        Loop
    End Sub
    Private Sub PackEvent(ByVal s As String, ByVal sServer As String)
        Dim sFields As String() = s.Split("|")
        If sFields.Length < 4 Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Works in place through ByRef. For example, LF CR "TIME 10" becomes "TIME 10", and an empty
    ''' string or one with no CR or LF returns unchanged.
    ''' </summary>
    Private Sub MyNormalize(ByRef smsg As String)
        Dim n As Integer = smsg.IndexOfAny(New Char() {Chr(10), Chr(13)})
        ' Leading LF and CR characters are removed one at a time (the server ends each message with
        ' LF CR, so the next message starts with them). The loop stops at the first other character.
        While n = 0 And smsg.Length > 0
            If smsg.Chars(n) = Chr(10) Or smsg.Chars(n) = Chr(13) Then
                smsg = smsg.Remove(n, 1)
            Else
                Exit Sub
            End If
            n = smsg.IndexOfAny(New Char() {Chr(10), Chr(13)})
        End While
    End Sub
    ''' <summary>
    ''' Exceptions from the manager are swallowed, so a reply that fails to match cannot end tr_Msg.
    ''' </summary>
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)
        Try
            m_CommandMgr.Answer(sServer, s)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends the new chunk to m_sMsg and splits on '.'. Every piece but the last is a complete
    ''' message, and the last is an unterminated tail kept for the next call. Example: a tail "TIME
    ''' 10:20" plus the chunk ":30.*WellCome.ABO" gives the pieces "TIME 10:20:30", "*WellCome" and
    ''' "ABO"; the first two are handled and m_sMsg becomes "ABO".
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim MsgType As enmMsgType = enmMsgType.Unknown
        m_sMsg &= sM
        Dim sRet As String = "", n As Integer = -1, sNewAccount As String = ""
        Dim bDisableInsertIntoQueue As Boolean = True
        Dim sMsgs() As String = m_sMsg.Split(".")


        Dim x As Integer
        ' The upper bound leaves out the tail. With no '.' yet, Split returns one element and the
        ' loop body never runs.
        For x = LBound(sMsgs) To UBound(sMsgs) - 1
            Try
                MsgType = enmMsgType.Unknown
                sRet = sMsgs(x)
                ' Unicode normalization, then removal of the CR and LF characters that lead each
                ' piece after the previous '.'.
                sRet = sRet.Normalize()
                Me.MyNormalize(sRet)
                MyNormalize(sNewAccount)
                bDisableInsertIntoQueue = True
                If sRet Is Nothing Then
                    Continue For
                End If
                ' Empty pieces, such as the one between "..", are skipped without a MsgReceived
                ' call.
                If sRet.Length < 1 Then
                    Continue For
                End If

                ' "*" & Chr(42) is "**". Two leading asterisks mark an event, one marks a server
                ' notice, and anything else is treated as a reply to a command.
                If sRet.StartsWith("*" & Chr(42)) Then
                    sRet = sRet.Remove(0, 2)
                    sRet = sRet.Replace("***", "")
                    MsgType = enmMsgType.Event
                    PackEvent(sRet, sNewAccount)

                ElseIf sRet.StartsWith("*") Then
                    ' Login handshake. Each prompt is answered with the credential held in
                    ' clsMain, and ClearCommands runs first so the credential is the next line the
                    ' command thread writes, ahead of anything queued earlier.
                    If sRet.Contains("*Please Enter your UserName") Then
                        Me.ClearCommands()
                        Me.SendCommand(TCTCPConnection.clsMain.g_UserName)
                    ElseIf sRet.Contains("*Please Enter your Password") Then
                        Me.ClearCommands()
                        Me.SendCommand(TCTCPConnection.clsMain.g_Password)
                    ElseIf sRet.Contains("WellCome") Then

                        ' The welcome notice starts a new session: the connect time and
                        ' TimeElapsed start are set to now. Adding the negative of each counter
                        ' sets it to zero; for example, 1500 + -1500 gives 0.
                        Me.ConnectionStateChanged(enmConnectionState.Connectiong, 1)
                        Me.m_dConnectTime = Now
                        Me.m_dstarttime = Now
                        Interlocked.Add(Me.m_nResBytes, -Me.m_nResBytes)
                        Interlocked.Add(Me.m_nSentBytes, -Me.m_nSentBytes)

                    ElseIf sRet.Contains("For LogOut you can send LOGOUT! Command") Then
                        ' Only this notice reports Connected; the welcome alone leaves the state
                        ' at Connecting.
                        Me.ConnectionStateChanged(enmConnectionState.Connected, 1)

                    End If
                Else
                    ' Any other text is offered to the pending commands as a possible answer and
                    ' reported as a Report.
                    PackAnswer(sNewAccount, sRet)
                    MsgType = enmMsgType.Report
                End If
            Catch
            End Try
            ' Every non-empty piece reaches the control, prompts and notices included, with the
            ' type chosen above. Notices stay Unknown.
            MsgReceived(sRet, MsgType)
        Next

        Try
            ' Keeps only the text after the last '.'. When the buffer has no '.', it is kept whole
            ' until one arrives.
            n = m_sMsg.LastIndexOf(".")
            If n >= 0 Then
                m_sMsg = m_sMsg.Remove(0, n + 1)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Consumer loop for m_qMsgs. Under m_mutex it resets m_evtMsgs only when the queue is empty,
    ''' releases the mutex and blocks until GiveMsg or EnableMsg = False sets the event. After
    ''' waking it rechecks m_bStop and the queue and decodes one chunk per pass, so chunks are
    ''' decoded in arrival order. An exception from DecodeMsg ends the thread.
    ''' </summary>
    Private Sub tr_Msg()
        Dim st As String = String.Empty
        Do While Me.m_bStop = False
            Try
                Me.m_mutex.WaitOne()
                If Me.m_qMsgs.Count <= 0 Then
                    Me.m_evtMsgs.Reset()
                    Me.m_mutex.ReleaseMutex()
                    Me.m_evtMsgs.WaitOne()
                Else
                    Me.m_mutex.ReleaseMutex()
                End If

            Catch
            End Try
            Try
                If Me.m_bStop = True Then
                    Exit Sub
                End If
                If Me.m_qMsgs.Count <= 0 Then
                    Continue Do
                End If
                st = CStr(Me.m_qMsgs.Dequeue)
                Me.DecodeMsg(st)
            Catch
                Exit Sub
            End Try


        Loop

    End Sub
    ''' <summary>
    ''' BeginInvoke posts the call to the control's UI thread and returns at once, so worker threads
    ''' never wait on the UI. Failures, such as a control whose handle does not exist, are
    ''' swallowed.
    ''' </summary>
    Private Sub ConnectionStateChanged(ByVal state As enmConnectionState, Optional ByVal iCount As Integer = 1)
        Try
            m_ParentForm.BeginInvoke(m_ParentForm._dlgConnectionStateChanged, state, iCount)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
        Try
            m_ParentForm.BeginInvoke(m_ParentForm._dlgMsgReceived, sRes, type)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The connection is closed first, which sets m_bStop and ends the blocking read. The message
    ''' and command threads are then woken and joined, each for at most 1 s.
    ''' </summary>
    Public Sub DisConnect()
        Me.EnableConnection = False
        EnableMsg = False
        EnableCommands = False
    End Sub

    ''' <summary>
    ''' Starts the three threads, using the server and port given to the constructor or the Server
    ''' property. Returns "" on success or the exception message.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String

        Try

            EnableConnection() = True
            EnableMsg = True
            EnableCommands() = True
            Connect = ""
        Catch ex As Exception
            Connect = ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Writes queued lines for the lifetime of one stream. If m_client has no open connection yet,
    ''' GetStream throws and the call ends, and tr_Command tries again later. Waiting uses the same
    ''' reset-under-mutex scheme as tr_Msg, with m_mutexCommand and m_evtCommand.
    ''' </summary>
    Private Sub Command()
        Dim data As [Byte]()
        Dim stream As NetworkStream = Nothing
        Dim commandText As [String]
        Try
            stream = m_client.GetStream()
        Catch ex As Exception
            Exit Sub
        End Try
        commandText = [String].Empty
        Do While Me.m_bStop = False
            Try
                Me.m_mutexCommand.WaitOne()
                If Me.m_qCommand.Count <= 0 Then
                    Me.m_evtCommand.Reset()
                    Me.m_mutexCommand.ReleaseMutex()
                    Me.m_evtCommand.WaitOne()
                Else
                    Me.m_mutexCommand.ReleaseMutex()
                End If

            Catch
            End Try

            Try
                If Me.m_bStop = True Then
                    Exit Sub
                End If
                If Me.m_qCommand.Count <= 0 Then
                    Continue Do
                End If
                ' The line is peeked, written and only then dequeued, so a Write that throws
                ' leaves it at the head of the queue.
                commandText = CStr(Me.m_qCommand.Peek)
                data = ASCIIEncoding.GetEncoding(1256).GetBytes(commandText)

                stream.Write(data, 0, data.Length)
                commandText = commandText.Replace(TCTCPConnection.clsMain.g_Password, "[****]")
                m_qCommand.Dequeue()
                ' Adds the encoded length; for example, "TIME?" plus CR counts as 6 bytes.
                Interlocked.Add(Me.m_nSentBytes, data.Length)

            Catch
                Exit Sub
            End Try

        Loop
        Try
            ' Reached only when m_bStop ends the loop. "#0#RESET!" is then written before
            ' returning, while an exception exit skips it.
            data = ASCIIEncoding.GetEncoding(1256).GetBytes("#0#" & "RESET!")
            stream.Write(data, 0, data.Length)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sleeps 50 ms, then runs Command until it returns, either because there was no stream yet or
    ''' because a write failed. It then waits about 5 s, polled every 50 ms, before trying again.
    ''' </summary>
    Private Sub tr_Command()
        Do While Me.m_bStop = False
            Try
                Thread.Sleep(50)
                Command()
                If Me.m_bStop = True Then
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            For t As Integer = 0 To 100
                If m_bStop = True Then
                    Exit Sub
                End If
                Thread.Sleep(50)
            Next
        Loop
    End Sub
    ''' <summary>
    ''' Empties only the outgoing line queue. Entries registered in m_CommandMgr stay until they are
    ''' answered or time out.
    ''' </summary>
    Public Sub ClearCommands()
        m_mutexCommand.WaitOne()
        Me.m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Queues a CR-terminated line without registering a clsCommand, so no reply is tracked; the
    ''' login credentials are sent this way.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        Me.m_qCommand.Enqueue(sS & vbCr)
        Me.m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' The entry is registered before its text is queued, so a fast reply always finds it. The
    ''' manager stores the text without the CR, which is the form CheckAnswer compares. If
    ''' registration fails, the text is still sent and Nothing is returned.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim cmd As clsCommand = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return cmd
    End Function
    ''' <summary>
    ''' Creates the threads without starting them. Queue.Synchronized makes each Enqueue, Dequeue
    ''' and Count call thread-safe on its own, while the mutexes make the check-then-wait steps
    ''' atomic.
    ''' </summary>
    Public Sub New(ByVal nPort As Integer, ByVal sServer As String, ByRef parent As ucPhysicalLayerSetting)

        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trMsg = New Thread(AddressOf tr_Msg)
        m_evtMsgs = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Thread(AddressOf tr_Command)
        m_sServer = sServer
        m_nPort = nPort
        m_CommandMgr = New clsCommandsMgr()
        m_ParentForm = parent
    End Sub

    ''' <summary>
    ''' Registry of commands awaiting replies. The methods that touch it lock on the collection
    ''' itself. Answer signals the entries a reply matches and removes the answered ones, and a
    ''' timer removes entries older than 50 s.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits Collection(Of clsCommand)
        ''' <summary>
        ''' Fires on a thread-pool thread first after 5 s and then every 2 s, running timer_TimeOut
        ''' for as long as the manager exists.
        ''' </summary>
        Private m_timerTimeOut As New Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)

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
                    CheckCommand = False
                    For n As Integer = 0 To Me.Count - 1
                        If Me.Item(n).Command = sCommand Then
                            CheckCommand = True
                        End If
                    Next
                Catch ex As Exception
                    CheckCommand = False
                End Try
            End SyncLock
        End Function

        Private Function CheckArchiveServerAnswers(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim scom As String = ""
            Dim sKey As String = UCase(Microsoft.VisualBasic.Trim(scommand)).Replace(" ", "")
            Select Case sKey
                Case "TIME?"
                    scom = "TIME"
                Case "CLIENTSLIST?"
                    scom = "CLIENTS LIST"
                Case "ERRORS?"
                    scom = "ERRORS"
                Case "LOGOUT!"
                    scom = ""
                Case "ABOUT?"
                    scom = "version"
                Case "SERVERSSTATUS?"
                    scom = "SERVERS STATUS"
                Case "TIMEADJUSTING?"
                    scom = " Archive Server :"
                Case "SERVERSTATUS?"
                    scom = "status of TVSServer"

                Case Else
                    If scommand.Contains("ONLINEINFO(") = True Then
                        scom = "PhoneNumber"
                    ElseIf scommand.Contains("CARDINFO(") = True Then
                        scom = "CARD INFO"
                    ElseIf scommand.Contains("SARTONLINEPLAY(") = True Then
                        scom = "SARTONLINEPLAY"
                    ElseIf scommand.Contains("SETSAVEMODE(") = True Then
                        scom = "save mode"
                    ElseIf scommand.Contains("GETSAVEMODE(") = True Then
                        scom = "GETSAVEMODE"
                    ElseIf scommand.Contains("GETLOGS(") = True Then
                        scom = "GETLOGS"
                    Else
                        CheckArchiveServerAnswers = False
                        Exit Function
                    End If
            End Select
            If UCase(sanswer).Contains(UCase(scom)) = True Then
                CheckArchiveServerAnswers = True
            Else
                CheckArchiveServerAnswers = False
            End If
        End Function
        ''' <summary>
        ''' Maps a registered command text to a keyword its reply must contain, compared
        ''' case-insensitively. Commands with no mapping never match. For example, "ABOUT?" expects
        ''' "version", and both "CLIENTSLIST?" and "CLIENTS LIST?" expect "CLIENTS LIST".
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim scom As String = scommand
            Dim sAnswerKey As String = ""
            ' CR and LF are removed so the Select Case compares the bare command text.
            scom = scom.Replace(Chr(10), "").Replace(Chr(13), "")
            Select Case scom
                Case "TIME?"
                    sAnswerKey = "TIME"
                Case "CLIENTSLIST?", "CLIENTS LIST?"
                    sAnswerKey = "CLIENTS LIST"
                Case "LOGOUT!"
                    sAnswerKey = ""
                Case "ABOUT?"
                    sAnswerKey = "version"
                Case "PORTSETTING?"
                    sAnswerKey = "DataBit  :"
                Case Else
                    If scom.Contains("SETPORT") Then
                        sAnswerKey = "SET PORT"
                    ElseIf scom.Contains("GETLOGS(") Then
                        ' The physical layer answers GETLOGS(ip) with "LOGS OF ip : ...".
                        sAnswerKey = "LOGS OF"
                    Else
                        CheckAnswer = False
                        Exit Function
                    End If

            End Select
            If UCase(sanswer).Contains(UCase(sAnswerKey)) = True Then
                CheckAnswer = True
            Else
                CheckAnswer = False
            End If
        End Function

        ''' <summary>
        ''' The first pass fills every live entry the reply matches and sets its handle, so one
        ''' reply can satisfy several pending commands of the same kind, such as two concurrent
        ''' "TIME?" queries. The second pass removes the answered entries.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Me.Count <= 0 Then
                Exit Sub
            End If
            SyncLock Me
                Try
                    For n As Integer = 0 To Me.Count - 1
                        ' Timed-out, cancelled and already answered entries are skipped, so a
                        ' later reply cannot overwrite an answer already handed to a waiter.
                        If n < Me.Count AndAlso (Not Me.Item(n).TimeOut) AndAlso (Not Me.Item(n).Canceled) AndAlso CheckAnswer(sServer, Me.Item(n).Command, sAnswer) = True AndAlso (Not Me.Item(n).Answered) Then
                            Me.Item(n).Answer = sAnswer
                            Me.Item(n).WaitHandle.Set()
                        End If
                    Next
                    For n As Integer = 0 To Me.Count - 1
                        ' The loop's end bound was fixed when the loop began, so n < Me.Count
                        ' guards against the shrinking list. Stepping n back after RemoveAt makes
                        ' the next pass look at the item that moved into slot n.
                        If n < Me.Count AndAlso Me.Item(n).Answered Then
                            Me.RemoveAt(n)
                            n = n - 1
                        ElseIf n >= Me.Count Then
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

        Public Sub CanceledActually(ByVal sCommand As String)
            If Me.Count <= 0 Then
                Exit Sub
            End If
            SyncLock Me
                Try
10:                 For n As Integer = 0 To Me.Count - 1
                        If Me.Item(n).Command = sCommand Then
                            Me.Item(n).Canceled = True
                            Me.Item(n).WaitHandle.Set()
                            Me.RemoveAt(n)
                            GoTo 10
                        End If
                    Next
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Marks entries older than 50 s as timed out and sets their handles, which releases anyone
        ''' still waiting, then removes them using the same step-back pattern as Answer. Callers
        ''' wait only 2 s, so this mostly clears entries that never got a reply.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)

            Dim sp As TimeSpan = Nothing
            If Me.Count <= 0 Then
                Exit Sub
            End If
            SyncLock Me
                Try
                    For m As Integer = 0 To Me.Count - 1
                        sp = Now - Me.Item(m).SentTime
                        If sp.TotalSeconds > 50 And Not Me.Item(m).TimeOut Then
                            Me.Item(m).TimeOut = True
                            Me.Item(m).WaitHandle.Set()
                        End If
                    Next
                    For m As Integer = 0 To Me.Count - 1
                        If m < Me.Count Then
                            If Me.Item(m).TimeOut Then

                                Me.Item(m).WaitHandle.Set()
                                Me.RemoveAt(m)
                                m = m - 1
                            End If
                        ElseIf m >= Me.Count Then
                            Exit For


                        End If
                    Next
                Catch
                End Try

            End SyncLock
        End Sub

        ''' <summary>
        ''' Drops every entry without setting its WaitHandle.
        ''' </summary>
        Public Sub ClearCommands()
            If Me.Count <= 0 Then
                Exit Sub
            End If
            SyncLock Me
                Try
                    Me.Clear()
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub



    End Class
#Region "Command"

    ''' <summary>
    ''' One command awaiting a reply. SentTime is the moment the object was created, which is also
    ''' when AddCommand queues its text.
    ''' </summary>
    Private Class clsCommand
        Private m_sCommand As String
        Private m_dSendTime As Date = Now
        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Private m_evt As ManualResetEvent
        Private m_sAnswer As String
        Public Const NoAnswer As String = "No Answer."
        Public Property Answer() As String
            Get
                Answer = m_sAnswer
            End Get
            Set(ByVal Value As String)
                m_sAnswer = Value
            End Set
        End Property

        ''' <summary>
        ''' A ManualResetEvent stays signalled once set, so a caller that starts waiting after the
        ''' reply has arrived returns at once.
        ''' </summary>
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
        ''' <summary>
        ''' Set by the manager's timer after 50 s. Timed-out entries are no longer offered replies
        ''' and are then removed.
        ''' </summary>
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
                Command = m_sCommand
            End Get
        End Property

        Public ReadOnly Property SentTime() As Date
            Get
                SentTime = m_dSendTime
            End Get
        End Property

        ''' <summary>
        ''' False while the answer still equals the NoAnswer sentinel given in the constructor; any
        ''' stored reply makes it True.
        ''' </summary>
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property
        Public Sub New(ByVal sCommand As String)
            m_sCommand = sCommand
            Me.m_bCanceled = False
            Me.m_bTimeOut = False
            m_evt = New ManualResetEvent(False)
            m_evt.Reset()
            m_sAnswer = NoAnswer
        End Sub
    End Class

#End Region
End Class
