Imports System.io
Imports System.Threading
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Remoting

''' <summary>
''' Runs one accepted TCP connection as a line-based text session. Asynchronous socket reads feed
''' raw text into a command queue. A processing thread joins that text into
''' carriage-return-terminated lines. A sending thread empties an outgoing message queue onto the
''' socket. Each session goes from a username prompt to a password prompt to authenticated, where
''' built-in query commands are answered and other input goes to an optional delegate. Each queue
''' has its own mutex and a manual-reset event: the producer sets the event, and the consumer resets
''' it and waits when it finds the queue empty.
''' </summary>
Public Class clsClient
    ''' <summary>
    ''' Both thread objects are created with the instance but start only when Enable is set True;
    ''' the recovery path in Enable replaces m_trMsgs with a new Thread because a .NET thread cannot
    ''' be started twice.
    ''' </summary>
    Private m_trMsgs As New Thread(AddressOf tr_Client) '  thread will route the message
    Private m_trProccess As New Thread(AddressOf tr_ProccessCommand) '  thread will process the commands
    Private m_Client As TcpClient ' main connection
    ''' <summary>
    ''' The constructor wraps both queues with Queue.Synchronized; the mutexes still matter because
    ''' they make "count is zero, reset event" atomic with "enqueue, set event", so a wake-up cannot
    ''' slip between the check and the wait.
    ''' </summary>
    Private m_qMsgs As Queue 'Queue of messages
    Private m_qCommands As Queue 'Queue of commands
    Private m_mutex As Mutex 'mutex of messages queue
    Private m_mutexCommand As Mutex 'mutex of commands queue
    ''' <summary>
    ''' Manual-reset events stay signalled until the consumer resets them, so one Set releases a
    ''' waiting consumer even if several messages arrive first.
    ''' </summary>
    Private m_evtMsgs As ManualResetEvent 'event of messages queue
    Private m_evtCommand As ManualResetEvent 'event of command queue
    ''' <summary>
    ''' Holds the pending BeginRead; Enable posts a new read only when none exists or the last one
    ''' completed, so two reads never share the buffer at once.
    ''' </summary>
    Private m_arResult As IAsyncResult 'read from remoted
    ''' <summary>
    ''' Both worker loops and the input dispatcher branch on this value, so every thread reads and
    ''' writes it.
    ''' </summary>
    Private m_state As enmClientstate = enmClientstate.inGetUserName 'state of the statues of connection
    Private m_sUserName As String = "" 'Username
    Private m_sPassword As String = "" 'password
    Private m_sCommand As String = "" 'command
    Private m_sErrors As String = "" 'send errors
    Private m_dStartDate As Date = Nothing
    ''' <summary>
    ''' Counts failed attempts at the current prompt; it is reset to 0 when the username is
    ''' accepted, so username and password each allow three tries.
    ''' </summary>
    Private m_nTry As Short = 0
    Private m_bOnlinePlay As Boolean = False
    ''' <summary>
    ''' Declared with upper bound 1024, so the array holds 1025 bytes, while reads fill at most the
    ''' first 1024.
    ''' </summary>
    Private bytes() As Byte = New [Byte](1024) {} 'Buffer for reading data 
    Private nbytes As Integer = 1024 'length of buffer
    Private data As String = Nothing
    Private stream As NetworkStream
    ''' <summary>
    ''' Counts successful sends modulo 50, so every 50th send triggers a timestamp block.
    ''' </summary>
    Private nSend As Short = 0
    Public m_iId As ULong = 0 '  client id
    Public m_myip As IPAddress = Nothing
    ''' <summary>
    ''' Backed by a global value, so every client shares it; setting an empty string leaves the
    ''' current name unchanged.
    ''' </summary>
    Public Property ProgramName() As String
        Get
            Return g_ProgramName

        End Get
        Set(ByVal Value As String)
            If Value.Length > 0 Then g_ProgramName = Value
        End Set
    End Property
    ''' <summary>
    ''' Shared global help text, sent in full when a client types "?"; empty values are ignored.
    ''' </summary>
    Public Property Help() As String
        Get
            Return g_Help

        End Get
        Set(ByVal Value As String)
            If Value.Length > 0 Then g_Help = Value
        End Set
    End Property

    '  gives message to sending queue
    Public Sub GiveMsg(ByVal st As String)
        ' Any thread may call this; holding the mutex across Enqueue and Set pairs with the
        ' consumer's check-and-reset in tr_Client.
        m_mutex.WaitOne()
        m_qMsgs.Enqueue(st)
        m_evtMsgs.Set()
        m_mutex.ReleaseMutex()
    End Sub

    '  gives message to proccessing commands queue
    Public Sub GiveCommand(ByVal st As String)
        ' Feeds tr_ProccessCommand with raw chunks, which may be partial lines or single
        ' keystrokes.
        m_mutexCommand.WaitOne()
        m_qCommands.Enqueue(st)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub

    '  put WellCome ,call for the user enter his name
    Private Sub WellCome()
        Try
            ' The peer address is taken by cutting the endpoint text at its first colon, so
            ' "a.b.c.d:4021" becomes "a.b.c.d"; if parsing fails, m_myip stays Nothing.
            Dim ip As String = m_Client.Client.RemoteEndPoint.ToString
            ip = ip.Substring(0, ip.IndexOf(":"))
            m_myip = IPAddress.Parse(ip)
        Catch ex As Exception
        End Try
        GiveMsg("*----WellCome To " & ProgramName & "----." & vbLf & vbCr)

        ' Every new session starts at the username prompt regardless of the earlier state.
        m_state = enmClientstate.inGetUserName

        GiveMsg("*Please Enter your UserName." & vbLf & vbCr)

    End Sub
    '  put Introduce Help
    Private Sub IntroduceHelp()
        GiveMsg("*Type ? And Press Enter for Help." & vbLf & vbCr)
    End Sub
    Private Sub WellComeAutenticated()
        GiveMsg("*For LogOut you can send LOGOUT! Command." & vbLf & vbCr)
    End Sub

    '  prints help
    Private Sub IntroduceCommands()
        GiveMsg(Help)
    End Sub


    '  formats messgae
    Public Function FormatMsg(ByRef msg As String, ByVal size As Short) As String
        Dim st As String = ""
        Dim i As Short
        For i = 1 To size - 1
            If i <= msg.Length Then
                st &= msg(i - 1)
            Else
                st &= " "
            End If
        Next
        Return st
    End Function

    Private Sub IntroduceFormat()
        ' Queued after login and, through SendToClient, after every 50th send; the block is the
        ' current time followed by the event format text.
        GiveMsg("*" & Now.ToShortDateString & " " & Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString & vbLf & vbCr & m_sEventFormat & "." & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Starts empty and can only be changed through the private EventFormat property.
    ''' </summary>
    Private m_sEventFormat As String = "" '  event format
    Private Property EventFormat() As String
        Get
            Return m_sEventFormat
        End Get
        Set(ByVal Value As String)
            m_sEventFormat = Value
        End Set
    End Property
    Public Property Version() As String
        Get
            Return g_Version
        End Get
        Set(ByVal value As String)
            g_Version = value
        End Set
    End Property
    Public ReadOnly Property Logs() As String
        Get
            Return m_sLogs
        End Get
    End Property
    Private m_sLogs As String = ""

    Public ReadOnly Property Autenticated() As Boolean
        Get
            If m_state = enmClientstate.Autenticated Then Return True Else Return False
        End Get
    End Property

    Public Sub Join()
        ' Blocks until both worker threads end; call it only after Enable has started them.
        m_trMsgs.Join()
        m_trProccess.Join()
    End Sub
    '  checks if client is connected
    Public ReadOnly Property Connected() As Boolean
        Get
            ' Reports False when no TcpClient was supplied instead of dereferencing Nothing.
            Return IIf(m_Client Is Nothing = False, m_Client.Connected, False)
        End Get
    End Property
    Public Property Enable() As Boolean
        Get
            ' Reading this property has a side effect: if the socket has dropped, it tears the
            ' session down and wakes both workers before reporting whether the sending thread is
            ' alive.
            If m_Client.Connected = False Then
                m_state = enmClientstate.DisConnect
                Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()
            End If

            Return m_trMsgs.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Try
                    ' Startup order is: sending thread first so it can drain the queue, then the
                    ' welcome text, then the first read, then the processing thread that consumes
                    ' what the reads deliver.
                    If m_trMsgs.IsAlive = False Then
                        m_trMsgs.Start()
                        WellCome()
                        If m_arResult Is Nothing OrElse m_arResult.IsCompleted Then
                            ar_Command()
                        End If
                        If m_trProccess.IsAlive = False Then m_trProccess.Start()

                    End If
                Catch ex As Exception
                    Try
                        If g_LogMgr Is Nothing = False Then g_LogMgr.AddLog(ex.Message & " in Enable a Client (first)", TC_LogMgr.clsMain.enmLogType.Errors)
                        ' If startup fails, a fresh sending thread is started, and a read is
                        ' re-posted only if the previous one completed.
                        m_trMsgs = New Thread(AddressOf tr_Client)
                        m_trMsgs.Start()
                        Try
                            If m_arResult Is Nothing = False AndAlso m_arResult.IsCompleted Then
                                ar_Command()
                            End If
                        Catch exx2 As Exception
                            If g_LogMgr Is Nothing = False Then g_LogMgr.AddLog(exx2.Message & " in Enable a Client (second)", TC_LogMgr.clsMain.enmLogType.Errors)
                        End Try

                    Catch exx3 As Exception
                        If g_LogMgr Is Nothing = False Then g_LogMgr.AddLog(exx3.Message & " in Enable a Client (Last) , so close the connection ", TC_LogMgr.clsMain.enmLogType.Errors)
                        ' Last resort: if even the restart fails, the socket is closed and the
                        ' session is abandoned.
                        If m_Client Is Nothing = False Then
                            If m_Client.Connected Then
                                m_Client.Close()
                            End If
                        End If
                    End Try
                End Try
            Else
                ' The state is set before the events are signalled, so both workers see DisConnect
                ' right after waking with an empty queue and exit.
                m_state = enmClientstate.DisConnect
                Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()

            End If
        End Set
    End Property
    '  sends  to client
    Public Function SendToClient(ByVal sMsg As String) As Boolean
        Dim nTry As Short = 0
DoSend:
        Try
            ' Text goes out as code page 1256 bytes with a blocking write. On failure it retries
            ' while nTry is at most 6, so up to 8 attempts in total, but gives up at once if the
            ' socket reports disconnected.
            Dim msg As Byte() = Encoding.GetEncoding(1256).GetBytes(sMsg)

            stream = m_Client.GetStream()
            stream.Write(msg, 0, msg.Length)

            nSend = (nSend + 1) Mod 50
            ' This queues more messages from the sending thread itself, which tr_Client then sends
            ' on later passes.
            If nSend = 0 Then IntroduceFormat()
            SendToClient = True


        Catch ex As Exception

            If nTry > 6 Or (m_Client.Connected = False) Then
                g_LogMgr.AddLog(ex.Message & " in sending msg to client", TC_LogMgr.clsMain.enmLogType.Errors)
                ' Each failure is stored with a trailing "|", which is the separator the ERRORS?
                ' command splits on.
                m_sErrors &= ex.Message & " in sending :" & vbLf & vbCr & sMsg & "|"
            Else
                g_LogMgr.AddLog(ex.Message & " in sending msg to client so,retry", TC_LogMgr.clsMain.enmLogType.Errors)
                nTry += 1
                GoTo DoSend
            End If

            SendToClient = False

        End Try

    End Function
    Public Sub Close()
        Try
            ' The server's client list is told either LogOut or DisConnect for this IP, depending
            ' on whether the user typed LOGOUT!; all errors are swallowed, so several paths can
            ' call Close repeatedly.
            If m_state = enmClientstate.LogOut Then
                g_TCPServer.Clients.LogOut(m_myip)
            Else
                g_TCPServer.Clients.DisConnect(m_myip)
            End If
            m_state = enmClientstate.DisConnect
            m_Client.Close()
        Catch ex As Exception
        End Try

    End Sub
    '  on remoting gives event
    Private Sub ar_CommandCallBack(ByVal ar As IAsyncResult)

        Dim nRead As Integer
        Dim sData As String
        Try
            ' This runs on a thread-pool thread when a read finishes; EndRead returns the byte
            ' count, and 0 means the peer closed the stream.
            If m_Client.Connected = False Then
                Exit Sub
            End If
            nRead = m_Client.GetStream.EndRead(ar)
            If nRead > 0 Then
                sData = Encoding.GetEncoding(1256).GetString(bytes, 0, nRead)
                ' A one-byte read is treated as an interactive keystroke and echoed back: a
                ' carriage return gets a line feed added, and while the password is being entered
                ' a "*" is echoed instead of the character. Multi-byte chunks are not echoed.
                If nRead = 1 Then

                    If Asc(sData) = 13 Then
                        sData &= vbLf
                        GiveMsg(sData)
                    Else
                        If m_state = enmClientstate.inGetPassowrd Then
                            GiveMsg("*")
                        Else
                            GiveMsg(sData)
                        End If
                    End If
                    GiveCommand(sData)
                Else

                    GiveCommand(Encoding.GetEncoding(1256).GetString(bytes, 0, nRead))
                End If
            Else
                m_Client.Close()
                Exit Sub
            End If
            ' Clearing the buffer and posting the next read keeps a chain of reads going until a
            ' zero-byte read or an exception ends it.
            Array.Clear(bytes, 0, 1024)
            ar_Command()
        Catch ex As Exception
        End Try
    End Sub
    '  waits the read from remoting
    Private Function ar_Command() As Boolean
        nbytes = 1024
        Try
            ' No read is posted once the session is DisConnect, which stops the read chain.
            If Not m_state = enmClientstate.DisConnect Then
                m_arResult = m_Client.GetStream().BeginRead(bytes, 0, nbytes, AddressOf ar_CommandCallBack, Nothing)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Overridable so derived clients can add commands. Matching ignores case, and the help command
    ''' also accepts the Arabic question mark. Every path returns True, so the processing loop never
    ''' stops because of a command.
    ''' </summary>
    Public Overridable Function GetCommand(ByVal sS As String) As Boolean
        Try

            Dim sCommand As String = UCase(sS)

            If sCommand = "?" Or sCommand = "؟" Then
                IntroduceCommands()
                Return True
            End If
            If sCommand = "ABOUT?" Then
                GiveMsg(ProgramName & " Version : " & Version & vbLf & vbCr & " use arabic(windows) encoder(1256)." & vbLf & vbCr)

                Return True
            End If

            If sCommand = "LOGOUT!" Then
                m_state = enmClientstate.LogOut
                Close()

                Return True
            End If
            If sCommand = "CLIENTSLIST?" Then
                ' Dots in the client list become dashes, so the only "." left is the one added at
                ' the end.
                GiveMsg(ProgramName & " CLIENTS LIST : " & vbLf & vbCr & g_TCPServer.Clients.GetFormatedList(enmClientstate.Unknown).Replace(".", "-") & "." & vbLf & vbCr)
                Return True
            End If
            If sCommand = "TIME?" Then
                GiveMsg(ProgramName & " START TIME      : " & g_TCPServer.m_StartTime.ToShortDateString.Replace(".", "/") & " " & g_TCPServer.m_StartTime.Hour.ToString & ":" & g_TCPServer.m_StartTime.Minute.ToString & ":" & g_TCPServer.m_StartTime.Second.ToString & vbLf & vbCr & _
                 " CURRENT TIME    : " & Now.ToShortDateString.Replace(".", "/") & " " & Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString & "." & vbLf & vbCr)

                Return True
            End If
            If sCommand = "ERRORS?" Then
                If m_sErrors = "" Then
                    GiveMsg("ERRORS : No Error." & vbLf & vbCr)
                Else
                    ' Because each entry ends with "|", the last split element is empty; for
                    ' "a|b|" the loop sends "1:a", "2:b" and "3:", then the header with that empty
                    ' final element.
                    Dim sError() As String = m_sErrors.Split("|")
                    Dim i As Integer = 0
                    For i = LBound(sError) To UBound(sError)
                        GiveMsg((i + 1).ToString & ":" & sError(i) & vbLf & vbCr)

                    Next
                    GiveMsg("ERRORs : " & vbLf & vbCr & sError(UBound(sError)) & "." & vbLf & vbCr)
                End If
                Return True
            End If
            If sCommand = "CLIENTSCOUNT?" Then
                GiveMsg(ProgramName & " ACTIVE CLIENTS COUNT : " & g_TCPServer.Clients.ClientsCount.ToString & "." & vbLf & vbCr)
                Return True
            End If

            Try
                ' Unmatched input goes to the delegate as the original, non-uppercased text
                ' together with this client; if the delegate throws, the unknown-command reply is
                ' sent instead.
                If m_fnUnHandledCommands Is Nothing = False Then

                    m_fnUnHandledCommands.DynamicInvoke(New Object() {sS, Me})
                    GetCommand = True
                    Exit Function
                End If
            Catch
            End Try

            GiveMsg(ProgramName & " UNKNOWN COMMAND, Type ? And Press Enter for help." & vbLf & vbCr)
            GetCommand = True
        Catch ex As Exception
            GoTo Retry
        End Try
        Exit Function
Retry:
        Return True

    End Function

    ''' <summary>
    ''' Routes each completed line by session state. Credentials are compared case-insensitively
    ''' with globals, and empty input always fails. Returning False makes the processing thread
    ''' stop.
    ''' </summary>
    Private Function CheckInputes(ByVal sS As String) As Boolean
        Try
            Select Case m_state
                Case enmClientstate.Autenticated
                    Return GetCommand(sS)
                Case enmClientstate.inGetPassowrd
                    m_sPassword = sS
                    If m_sPassword.Length >= 1 AndAlso UCase(m_sPassword) = UCase(g_Password) Then
                        m_state = enmClientstate.Autenticated
                        ' The IP is added to the server's client list only if it is not already
                        ' there.
                        If g_TCPServer.Clients.CheckIP(m_myip) = False Then

                            g_TCPServer.Clients.LogIn(m_myip)
                        End If
                        IntroduceFormat()
                        IntroduceHelp()
                        WellComeAutenticated()
                    Else
                        m_nTry += 1
                        ' On the third failure, the notice is sent directly rather than queued, so
                        ' it is written before the socket is closed on the next line.
                        If m_nTry >= 3 Then
                            SendToClient("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!." & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect password In " & m_nTry.ToString & "." & vbLf & vbCr)
                            m_sPassword = ""
                        End If
                    End If
                Case enmClientstate.inGetUserName
                    m_sUserName = sS
                    If m_sUserName.Length >= 1 AndAlso UCase(m_sUserName) = UCase(g_UserName) Then
                        m_state = enmClientstate.inGetPassowrd
                        ' Resetting the counter here gives the password prompt its own three
                        ' attempts.
                        m_nTry = 0
                        Thread.Sleep(200)
                        GiveMsg("*Please Enter your Password." & vbLf & vbCr)
                    Else
                        m_nTry += 1
                        If m_nTry >= 3 Then
                            SendToClient("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!." & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect username In " & m_nTry.ToString & "'th attemps." & vbLf & vbCr)
                            m_sUserName = ""
                        End If
                    End If
            End Select
            Return True
        Catch ex As Exception
            g_LogMgr.AddLog(ex.Message & " in check inputs", TC_LogMgr.clsMain.enmLogType.Errors)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Collects chunks in m_sCommand until a chunk contains a carriage return, then keeps only the
    ''' text before the first CR. For example, "LOG" then "OUT!\r\n" yields "LOGOUT!", and anything
    ''' after that CR in the same chunk is dropped.
    ''' </summary>
    Private Sub tr_ProccessCommand()
        Dim sCommand As String = ""

        ' Unknown is set only here, when CheckInputes fails, and it ends only this loop; the
        ' sending thread keeps running.
        Do Until m_state = enmClientstate.DisConnect Or m_state = enmClientstate.Rejected Or m_state = enmClientstate.Unknown
            Try
                m_mutexCommand.WaitOne()
                If m_qCommands.Count <= 0 Then
                    ' The event is reset while the mutex is held and waited on after release, so
                    ' GiveCommand can enqueue and set it while this thread sleeps.
                    m_evtCommand.Reset()
                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()
                Else
                    m_mutexCommand.ReleaseMutex()
                End If
                ' Enable False and the Enable getter set the event with an empty queue, so this
                ' check stops a Dequeue on an empty queue.
                If m_state = enmClientstate.DisConnect Then
                    Exit Sub
                End If
                sCommand = m_qCommands.Dequeue
                If sCommand.Contains(vbCr) Then
                    m_sCommand &= sCommand
                    m_sCommand = m_sCommand.Remove(m_sCommand.IndexOf(vbCr))
                    If CheckInputes(m_sCommand) = False Then
                        m_state = enmClientstate.Unknown
                        Exit Sub
                    End If
                    m_sCommand = ""
                Else
                    m_sCommand &= sCommand
                End If
            Catch ex As Exception
                g_LogMgr.AddLog(ex.Message & " in proccess commands", TC_LogMgr.clsMain.enmLogType.Errors)
            End Try
        Loop
    End Sub
    Private Function CheckState() As Boolean
        ' True only in the three live session states; LogOut, DisConnect, Rejected and Unknown all
        ' count as ended.
        Return m_state = enmClientstate.Autenticated Or m_state = enmClientstate.inGetPassowrd Or m_state = enmClientstate.inGetUserName

    End Function
    ''' <summary>
    ''' Sends queued messages one by one. The exit condition reduces to: the state is no longer
    ''' live, or a send failed and the socket reports disconnected.
    ''' </summary>
    Private Sub tr_Client()
        Dim sMsg As String = ""
        Try
            stream = m_Client.GetStream()
        Catch ex As Exception
            m_state = enmClientstate.DisConnect

        End Try
        Do Until m_state = enmClientstate.DisConnect Or m_state = enmClientstate.Rejected
            Try

                m_mutex.WaitOne()

                If m_qMsgs.Count <= 0 Then
                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If
                ' Checked right after waking, because shutdown paths signal the event with no
                ' message queued.
                If m_state = enmClientstate.DisConnect Then
                    Exit Do
                End If
                sMsg = m_qMsgs.Dequeue


                If (SendToClient(sMsg) = False Or CheckState() = False) AndAlso (CheckState() = False OrElse (m_Client Is Nothing = False AndAlso m_Client.Connected = False)) Then
                    Exit Do
                End If


            Catch ex As Exception
                g_LogMgr.AddLog(ex.Message & " in tr_client", TC_LogMgr.clsMain.enmLogType.Errors)
            End Try

        Loop
        Try
            ' Whichever way the loop ends, the session is marked DisConnect and Close reports it
            ' to the server's client list.
            m_state = enmClientstate.DisConnect
            Close()
        Catch ex As Exception
            g_LogMgr.AddLog(ex.Message & " in close connection", TC_LogMgr.clsMain.enmLogType.Errors)

        End Try

    End Sub

    ''' <summary>
    ''' Called late-bound with two arguments, the raw command string and this clsClient, so its
    ''' signature must accept them in that order.
    ''' </summary>
    Public m_fnUnHandledCommands As [Delegate] = Nothing ' this delegate will called to handle unknow commands
    ''' <summary>
    ''' Prepares the queues, unsignalled events and unowned mutexes. No thread runs and no read is
    ''' posted until Enable is set True, and m_myip stays Nothing until WellCome parses it.
    ''' </summary>
    Public Sub New(ByRef m As TcpClient, ByVal id As ULong)
        m_Client = m
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommands = New Queue
        m_qCommands = Queue.Synchronized(m_qCommands)
        m_evtMsgs = New ManualResetEvent(False)
        m_evtCommand = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        m_mutexCommand = New Mutex(False)
        m_iId = id
        m_myip = Nothing
    End Sub
End Class
