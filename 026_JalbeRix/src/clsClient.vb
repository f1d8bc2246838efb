Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Math
Imports System.Threading
''' <summary>
''' Serves one connected TCP client through a small state machine (user name, then password, then
''' authenticated). Asynchronous socket reads feed a command queue that tr_ProccessCommand drains.
''' Replies go on a message queue that tr_Client writes back to the socket. Each queue is paired
''' with a mutex and a ManualResetEvent. Setting m_state to DisConnect and signalling both events is
''' how the two loops are told to stop.
''' </summary>
Public Class clsClient
#Region "Declaration"
    ''' <summary>
    ''' Runs tr_Client. The recovery path in Enable can replace it with a new Thread, because a
    ''' started Thread object cannot be started again.
    ''' </summary>
    Private m_trMsgs As Thread
    Private m_trProccess As Thread
    Private m_Client As TcpClient
    ''' <summary>
    ''' Both queues are wrapped with Queue.Synchronized in New. Each is also guarded by its own
    ''' mutex so that the consumer's empty-check and event reset happen atomically with respect to
    ''' producers.
    ''' </summary>
    Private m_qMsgs As Queue
    Private m_qCommands As Queue
    Private m_mutex As Mutex
    Private m_mutexCommand As Mutex
    ''' <summary>
    ''' Producers set this event while holding the matching mutex. The consumer resets it only while
    ''' holding that mutex and seeing an empty queue, so an enqueue that lands after the reset still
    ''' wakes the consumer.
    ''' </summary>
    Private m_evtMsgs As ManualResetEvent
    Private m_evtCommand As ManualResetEvent
    ''' <summary>
    ''' Result of the most recent BeginRead. Enable checks it so that a second read is not started
    ''' while one is still pending.
    ''' </summary>
    Private m_arResult As IAsyncResult
    ''' <summary>
    ''' Drives both worker loops and the meaning of incoming text. DisConnect ends both loops,
    ''' Rejected ends both, and Unknown ends only the command loop.
    ''' </summary>
    Private m_state As enmClientstate

    Private m_sUserName As String = ""
    Private m_sPassword As String = ""
    ''' <summary>
    ''' Accumulates received fragments until a carriage return completes a command.
    ''' </summary>
    Private m_sCommand As String = ""
    ''' <summary>
    ''' Pipe-terminated list of send failures, appended by SendToClient and printed by the ERRORS?
    ''' command.
    ''' </summary>
    Private m_sErrors As String = ""
    Private m_dStartDate As New Date
    ''' <summary>
    ''' Failed-attempt counter for the current login stage. It is reset to 0 when the user name is
    ''' accepted, so each stage allows three tries.
    ''' </summary>
    Private m_nTry As Int16 = 0
    ''' <summary>
    ''' New [Byte](1024) creates 1025 elements (indices 0 to 1024). Reads request at most 1024
    ''' bytes, so the last element is never filled by a read.
    ''' </summary>
    Dim bytes As Byte() = New [Byte](1024) {}
    Dim nbytes As Integer = 1024
    Dim data As [String] = Nothing
    Dim stream As NetworkStream
    ''' <summary>
    ''' Counts successful sends modulo 50 to decide when a timestamp line is queued.
    ''' </summary>
    Dim nSend As Int16 = 0

    Public m_iId As UInt64 = 0
    ''' <summary>
    ''' Filled in by WellCome from the remote endpoint. It is the key used when reporting log in,
    ''' log out and disconnect to the server's client list.
    ''' </summary>
    Public m_myip As IPAddress
    Public m_NorvivexCo As New CNorvivexCo
#End Region

#Region "Property"
    'True if Client is Autenticated
    ReadOnly Property Autenticated() As Boolean
        Get
            If m_state = enmClientstate.Autenticated Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>Add string to message queue,So Threading will send them to client
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        ' Callable from any thread, including the reader callback and tr_Client itself (via
        ' IntroduceFormat). Enqueue and Set happen under m_mutex so that tr_Client's
        ' check-reset-wait sequence cannot miss the new item.
        Me.m_mutex.WaitOne()
        Me.m_qMsgs.Enqueue(st)
        Me.m_evtMsgs.Set()
        Me.m_mutex.ReleaseMutex()
    End Sub

    ''' <summary>Add string to Command queue,So Threading will proccess them
    ''' </summary>
    Public Sub GiveCommand(ByVal st As String)
        ' Same protocol as GiveMsg, but for the command queue consumed by tr_ProccessCommand.
        Me.m_mutexCommand.WaitOne()
        Me.m_qCommands.Enqueue(st)
        Me.m_evtCommand.Set()
        Me.m_mutexCommand.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Introduce Client to server
    ''' </summary>
    Private Sub WellCome()
        Try
            Dim s As String = Me.m_Client.Client.RemoteEndPoint.ToString
            s = s.Substring(0, s.IndexOf(":"))
            Me.m_myip = IPAddress.Parse(s)
        Catch ex As Exception

        End Try

        ' Messages are framed with a leading "*" and a trailing "$" followed by LF CR, matching
        ' the symbols that IntroduceCommands describes.
        GiveMsg("*----WellCome To JalbeRixServer----$" & vbLf & vbCr)
        Me.m_state = enmClientstate.inGetUserName
        GiveMsg("*Please Enter your UserName$" & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Just Introduce help Command
    ''' </summary>
    Private Sub IntroduceHelp()
        GiveMsg("*Type ? And Press Enter for Help$" & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Introduce all Commands
    ''' </summary>
    Private Sub IntroduceCommands()
        GiveMsg("-------------------------- symbols Description --------------------------$" & vbLf & vbCr)
        GiveMsg("*   : Command$" & vbLf & vbCr)
        GiveMsg("*** : Reports (Answer of a command)$" & vbLf & vbCr)
        GiveMsg("$   : End of masaage$" & vbLf & vbCr)

        GiveMsg("----------------------------- Commands Description -----------------------------$" & vbLf & vbCr)
        GiveMsg("*CHANGE STATE!        -> Change the general setting or RecordServerList$" & vbLf & vbCr)
        GiveMsg("*CLIENTS LIST?        -> Get the list of Clients$" & vbLf & vbCr)
        GiveMsg("*RECORD SERVER LIST?  -> Get the list of Record Servers$" & vbLf & vbCr)
        GiveMsg("*CLIENTS COUNT?       -> Get Client count$" & vbLf & vbCr)
        GiveMsg("*TIME?                -> Get server time, last event time, service start time$" & vbLf & vbCr)
        GiveMsg("*ERRORS?              -> Get Connection errors$" & vbLf & vbCr)
        GiveMsg("*ABOUT?               -> Get JalbeRixServer Version$" & vbLf & vbCr)
        GiveMsg("*RESTART!             -> Restart the JalbeRixServer$" & vbLf & vbCr)
        GiveMsg("*LOGOUT!              -> LogOut From JalbeRixServer$" & vbLf & vbCr)
        GiveMsg("--------------------------------------------------------------------------------$" & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Just Introduce Datr and Time format
    ''' </summary>
    Private Sub IntroduceFormat()
        ' Time parts are not zero-padded, so 9:05:03 is sent as "9:5:3".
        GiveMsg("*" & Now.ToShortDateString & " " & Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString & "$" & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Join started thread
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Sub Join()
        ' Blocks until both worker threads leave their loops, which requires m_state to reach a
        ' stopping state and the events to be signalled.
        m_trMsgs.Join()
        m_trProccess.Join()
    End Sub

    'True if socket is connected
    ReadOnly Property Connected() As Boolean
        Get
            Return CType(IIf(Not m_Client Is Nothing, Me.m_Client.Connected, False), Boolean)
        End Get
    End Property

    ''' <summary>
    ''' Set True because first we must have client and the we can enable threading
    ''' </summary>
    Property Enable() As Boolean
        Get
            ' The getter has side effects. When the socket has dropped, it marks DisConnect,
            ' closes, and signals both events so that the blocked worker threads wake, see
            ' DisConnect and exit. It returns whether the sender thread is still alive.
            If Not Me.m_Client.Connected Then
                m_state = enmClientstate.DisConnect
                Me.Close()
                Me.m_evtMsgs.Set()
                Me.m_evtCommand.Set()
            End If
            Return Me.m_trMsgs.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            ' Start order: the sender thread first, so the greeting queued by WellCome is written
            ' out. Then one asynchronous read is started, only if none is pending. The command
            ' processor starts last.
            If Value Then
                Try
                    If Not Me.m_trMsgs.IsAlive Then
                        Me.m_trMsgs.Start()
                        WellCome()
                        If Me.m_arResult Is Nothing OrElse Me.m_arResult.IsCompleted Then
                            ar_Command()
                        End If
                        If Not Me.m_trProccess.IsAlive Then
                            Me.m_trProccess.Start()
                        End If
                    End If
                Catch ex As Exception
                    ' Reached when Start throws, for example on a Thread that was already started.
                    ' A fresh sender thread is created and started, and a new read is started only
                    ' if the previous one has completed. The client is closed if that recovery
                    ' also fails.
                    Try
                        Me.m_trMsgs = New Thread(AddressOf Me.tr_Client)
                        Me.m_trMsgs.Start()
                        Try
                            If Not Me.m_arResult Is Nothing AndAlso Me.m_arResult.IsCompleted Then
                                ar_Command()
                            End If
                        Catch exx As Exception
                            g_LogFile.AddLog("ex : " & exx.Message & " in Enable a Client (second)")
                        End Try
                    Catch exxx As Exception
                        g_LogFile.AddLog("ex : " & exxx.Message & " in Enable a Client (Last) , so close the connection ")
                        If Not Me.m_Client Is Nothing AndAlso Me.m_Client.Connected Then
                            Me.m_Client.Close()
                        End If
                    End Try
                End Try
            Else
                ' Setting False performs the same teardown as the getter's disconnected branch.
                m_state = enmClientstate.DisConnect
                Me.Close()
                Me.m_evtMsgs.Set()
                Me.m_evtCommand.Set()

            End If
        End Set
    End Property

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' send string to client
    ''' </summary>
    Private Function SendToClient(ByVal sMsg As String) As Boolean
        ' Retry counter. Failed writes are retried while the socket reports connected.
        Dim i As Int16 = 0
        While True
            Try
                ' Text is encoded with code page 1256. The same code page is used to decode input
                ' in ar_CommandCallBack.
                Dim msg() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes(sMsg)
                stream = Me.m_Client.GetStream()
                stream.Write(msg, 0, msg.Length)

                ' Every 50th successful send queues a timestamp through IntroduceFormat. Because
                ' that only enqueues, this same thread sends it on a later pass.
                nSend = (nSend + 1) Mod 50
                If nSend = 0 Then
                    IntroduceFormat()
                End If
                Return True
            Catch ex As Exception
                ' Gives up once i exceeds 6 (eight attempts in all, i from 0 to 7) or the socket
                ' is no longer connected. The failure is recorded in m_sErrors with a "|"
                ' terminator, and False is returned.
                If i > 6 Or Not Me.m_Client.Connected Then
                    g_LogFile.AddLog("es : " & ex.Message & " in sending msg to client")
                    Me.m_sErrors &= ex.Message & " in sending :" & vbLf & vbCr & sMsg & "|"
                Else
                    g_LogFile.AddLog("ex : " & ex.Message & " in sending msg to client so,retry")
                    i += 1
                    Continue While
                End If
                Return False
            End Try
            Exit While
        End While
    End Function

    ''' <summary>
    ''' Called from Enable, tr_Client, LOGOUT! and teardown, so it can run more than once.
    ''' Exceptions are swallowed. A LogOut state is reported as a log out and any other state as a
    ''' disconnect, both keyed by m_myip.
    ''' </summary>
    Sub Close()
        Try
            If Me.m_state = enmClientstate.LogOut Then
                g_TCPServer.Clients.LogOut(Me.m_myip)
            Else
                g_TCPServer.Clients.Disconnect(Me.m_myip)
            End If
            Me.m_state = enmClientstate.DisConnect
            Me.m_Client.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the String from socket and continue the reading
    ''' </summary>
    Private Sub ar_CommandCallBack(ByVal ar As IAsyncResult)
        Dim i As Integer
        Dim sRead As String
        Try
            ' Runs on a thread-pool thread once the BeginRead started by ar_Command completes.
            If Not Me.m_Client.Connected Then Exit Sub
            ' EndRead returning 0 means the peer closed the connection. The else branch then
            ' closes the socket without starting another read.
            i = Me.m_Client.GetStream.EndRead(ar)

            If i > 0 Then
                sRead = System.Text.Encoding.GetEncoding(1256).GetString(bytes, 0, i)
                ' The buffer is cleared after decoding so stale bytes from a longer earlier read
                ' cannot reappear.
                Array.Clear(bytes, 0, 1024)
                ' A one-byte read is treated as a typed keystroke and echoed back. A carriage
                ' return is echoed with LF appended. Other characters are echoed in the user-name
                ' and authenticated states and replaced by "*" otherwise, so typing "a" during the
                ' password stage echoes "*".
                If i = 1 Then
                    If Asc(sRead) = 13 Then
                        sRead &= vbLf
                        GiveMsg(sRead)
                    Else
                        If Me.m_state = enmClientstate.Autenticated Or Me.m_state = enmClientstate.inGetUserName Then
                            GiveMsg(sRead)
                        Else
                            GiveMsg("*")
                        End If
                    End If

                End If
                ' Every chunk, echoed or not, goes to the command queue, where tr_ProccessCommand
                ' assembles full lines.
                GiveCommand(sRead)
            Else
                Me.m_Client.Close()
                Exit Sub
            End If
            ' Re-arms the read, so the chain BeginRead, callback, BeginRead keeps exactly one read
            ' outstanding until disconnect.
            Me.ar_Command()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Begin to read String From socket
    ''' </summary>
    Private Function ar_Command() As Boolean
        ' Capped at 1024, which fits the 1025-element buffer.
        nbytes = 1024
        Try
            ' Once the state is DisConnect no new read is started, which ends the read chain.
            If Not Me.m_state = enmClientstate.DisConnect Then
                Me.m_arResult = Me.m_Client.GetStream.BeginRead(bytes, 0, nbytes, New AsyncCallback(AddressOf Me.ar_CommandCallBack), Nothing)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Dim bBeginArchiveServer As Boolean = False
    Dim bBeginRecordServer As Boolean = False
    Private strRecordServerName As String = "local"
    Dim nRecordServerCount As Integer = 100

    Private Function GetCommand(ByVal sS As String) As Boolean
        Try
            ' Normalises input by removing CR, uppercasing and deleting every space, so "clients
            ' list ?" and "CLIENTS LIST?" both become "CLIENTSLIST?".
            sS = sS.Replace(vbCr, "")
            sS = UCase(sS).Replace(" ", "")
            Select Case sS
                Case "?"
                    IntroduceCommands()
                Case "¿"
                    IntroduceCommands()
                Case "ABOUT?"
                    Me.GiveMsg("***JalbeRixServer version : 1390/11/13$" & vbLf & vbCr)
                Case "LOGOUT!"
                    ' The state is set to LogOut before Close so that Close reports a log out
                    ' rather than a disconnect.
                    Me.m_state = enmClientstate.LogOut
                    Me.Close()
                Case "CLIENTSLIST?"
                    Me.GiveMsg("***Clients list : " & vbLf & vbCr & g_TCPServer.Clients.GetFormatedList(enmClientstate.Unknown).Replace(".", "-") & "$" & vbLf & vbCr)
                Case "TIME?"
                    Me.GiveMsg("***Start time      : " & g_TCPServer.m_StartTime.ToShortDateString & " " & _
                            g_TCPServer.m_StartTime.Hour.ToString & ":" & g_TCPServer.m_StartTime.Minute.ToString & ":" & g_TCPServer.m_StartTime.Second.ToString & vbLf & vbCr & _
                            "***Current time    : " & Now.ToShortDateString & " " & _
                            Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString & vbLf & vbCr & "$" & vbLf & vbCr)
                Case "RESTART!"
                    Dim strProcessPath As String
                    strProcessPath = Environment.CurrentDirectory
                    Dim p As Process
                    Dim start As String
                    ' Starts RestartService.exe from the current directory, hidden. The command
                    ' thread blocks while waiting, so later commands from this client queue up
                    ' until it returns.
                    start = strProcessPath & "\RestartService.exe "
                    p = Nothing ' Initializes the variable to NULL 
                    Dim startInfo As New System.Diagnostics.ProcessStartInfo(start)
                    startInfo.WindowStyle = ProcessWindowStyle.Hidden
                    startInfo.UseShellExecute = False
                    p = Process.Start(startInfo)
                    p.WaitForExit(180000) ' Waits the time-out period (3 minutes) for the process to exit 

                Case "ERRORS?"
                    If Me.m_sErrors = "" Then
                        Me.GiveMsg("***ERRORS : No Error$" & vbLf & vbCr)
                    Else
                        ' m_sErrors ends with "|", so Split yields a trailing element. For "a|b|"
                        ' the loop sends "1:a" and "2:b". After the For loop i equals UBound(s),
                        ' so the final message carries the text after the last "|".
                        Dim s As String() = Me.m_sErrors.Split("|"c)
                        Dim i As Integer = 0
                        For i = LBound(s) To UBound(s) - 1
                            Me.GiveMsg(i + 1 & ":" & s(i) & vbLf & vbCr)
                        Next
                        Me.GiveMsg("***ERRORs : " & vbLf & vbCr & s(i) & "$" & vbLf & vbCr)
                    End If
                Case "CLIENTSCOUNT?"
                    Me.GiveMsg("***Active clients count : " & g_TCPServer.Clients.ClientsCount & "$" & vbLf & vbCr)

                Case "CHANGESTATE!"

                    ' Nothing is sent back to the client for this command, whether or not Connect
                    ' succeeds.
                    If Me.m_NorvivexCo.Connect Then
                        Me.m_NorvivexCo.UpdateCartablList()
                        Me.m_NorvivexCo.UpdateBlackListTelPhonelList()
                        Me.m_NorvivexCo.Disconnect()
                    End If
                Case Else
                    ' Input containing this prefix is accepted with no reply. Anything else
                    ' unmatched gets the unknown-command message.
                    If sS.Contains("DISABLERECORDSERVER:") Then

                    Else
                        Me.GiveMsg("***UNKNOWN COMMAND, Type ? And Press Enter for help$" & vbLf & vbCr)
                    End If

            End Select
        Catch ex As Exception
            g_LogFile.AddLog("ex : " & ex.Message & " in get command")
            ' Any "$" in the exception text is replaced because "$" marks the end of a message.
            Me.GiveMsg("***COMMAND ERROR : " & ex.Message.Replace("$", " ") & "$" & vbLf & vbCr)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Check Which command Send
    ''' </summary>
    Private Function CheckInputes(ByVal sS As String) As Boolean
        Try
            ' Input means different things by state: a command once authenticated, otherwise the
            ' password or the user name. Other states ignore the input.
            Select Case Me.m_state
                Case enmClientstate.Autenticated
                    Return GetCommand(sS)
                Case enmClientstate.inGetPassowrd
                    Me.m_sPassword = sS
                    ' Compared case-insensitively against a fixed value. On success the server's
                    ' client counter is incremented, LogIn is reported when CheckIP returns False,
                    ' and a timestamp and help hint are queued.
                    If Me.m_sPassword.Length >= 1 AndAlso UCase(Me.m_sPassword) = "NORVIVEX" Then
                        Me.m_state = enmClientstate.Autenticated
                        g_TCPServer.Clients.m_nClientCounter += 1
                        If Not g_TCPServer.Clients.CheckIP(Me.m_myip) Then ' is not ok
                            g_TCPServer.Clients.LogIn(Me.m_myip)
                        End If
                        Me.IntroduceFormat()
                        Me.IntroduceHelp()
                    Else
                        Me.m_nTry += 1
                        ' The third consecutive failure in this stage closes the socket. Earlier
                        ' failures clear the entered value and report the attempt number.
                        If Me.m_nTry >= 3 Then
                            Me.GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" & vbLf & vbCr)
                            Me.m_Client.Close()
                        Else
                            Me.GiveMsg("*!! Sorry ,Incorrect password In " & Me.m_nTry.ToString & "$" & vbLf & vbCr)
                            Me.m_sPassword = ""
                        End If
                    End If
                Case enmClientstate.inGetUserName
                    Me.m_sUserName = sS
                    If Me.m_sUserName.Length >= 1 AndAlso UCase(Me.m_sUserName) = "NORVIVEX" Then
                        ' Moving to the password stage resets m_nTry, so failed user-name attempts
                        ' do not count against the password.
                        Me.m_state = enmClientstate.inGetPassowrd
                        Me.m_nTry = 0
                        System.Threading.Thread.Sleep(200)
                        Me.GiveMsg("*Please Enter your Password$" & vbLf & vbCr)
                    Else
                        Me.m_nTry += 1
                        If Me.m_nTry >= 3 Then
                            Me.GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" & vbLf & vbCr)
                            Me.m_Client.Close()
                        Else
                            Me.GiveMsg("*!! Sorry ,Incorrect username In " & Me.m_nTry.ToString & "'th attemps$" & vbLf & vbCr)
                            Me.m_sUserName = ""
                        End If
                    End If
            End Select
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex : " & ex.Message & " in check inputs")
            ' Returning False makes tr_ProccessCommand set the state to Unknown and stop.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Wait on Commands and proccess them by Calling CheckInput
    ''' </summary>
    Private Sub tr_ProccessCommand()
        Dim s As String = ""
        Do While Not Me.m_state = enmClientstate.DisConnect And Not Me.m_state = enmClientstate.Rejected And Not Me.m_state = enmClientstate.Unknown
            Try
                ' Holding the mutex, the loop resets the event only if the queue is empty,
                ' releases the mutex, then waits. A GiveCommand that runs after the release sets
                ' the event again, so the wait returns.
                Me.m_mutexCommand.WaitOne()
                If Me.m_qCommands.Count <= 0 Then
                    Me.m_evtCommand.Reset()
                    Me.m_mutexCommand.ReleaseMutex()
                    Me.m_evtCommand.WaitOne()
                Else
                    Me.m_mutexCommand.ReleaseMutex()
                End If

                ' Teardown sets the event after marking DisConnect, which lands here and ends the
                ' thread.
                If Me.m_state = enmClientstate.DisConnect Then Exit Sub
                s = CStr(Me.m_qCommands.Dequeue)
                ' Chunks without a carriage return are appended to m_sCommand. The first CR ends
                ' the command with the text before it, so "TI" followed by "ME?" and a CR runs
                ' "TIME?".
                If s.Contains(Chr(13)) Then
                    m_sCommand &= s.Substring(0, s.IndexOf(Chr(13)))
                    If Not CheckInputes(m_sCommand) Then
                        Me.m_state = enmClientstate.Unknown
                        Exit Sub
                    End If
                    Me.m_sCommand = ""
                Else
                    Me.m_sCommand &= s
                End If
            Catch ex As Exception
                g_LogFile.AddLog("ex : " & ex.Message & " in proccess commands")
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Check that if state of client is in Autentication states
    ''' So we just can send msgs to them
    ''' </summary>
    Private Function CheckState() As Boolean
        ' Used by tr_Client to decide whether to keep sending.
        Return Me.m_state = enmClientstate.Autenticated Or Me.m_state = enmClientstate.inGetPassowrd Or Me.m_state = enmClientstate.inGetUserName
    End Function

    ''' <summary>
    ''' Thread That Send Messages to Client
    ''' </summary>
    Private Sub tr_Client()
        Dim s As String = ""
        g_LogFile.AddLog(Me.m_state.ToString & " in starting the thread")
        stream = Me.m_Client.GetStream()
        ' Unlike the command loop, this loop does not stop on Unknown.
        While Not Me.m_state = enmClientstate.DisConnect And Not Me.m_state = enmClientstate.Rejected
            Try
                Me.m_mutex.WaitOne()
                If Me.m_qMsgs.Count <= 0 Then
                    Me.m_evtMsgs.Reset()
                    Me.m_mutex.ReleaseMutex()
                    Me.m_evtMsgs.WaitOne()
                Else
                    Me.m_mutex.ReleaseMutex()
                End If
                If Me.m_state = enmClientstate.DisConnect Then Exit While

                s = CStr(Me.m_qMsgs.Dequeue)
                ' A failed send or a state outside the three login and authenticated states ends
                ' the loop. The exception is a client still in one of those states whose socket is
                ' connected (or absent), which keeps the loop running.
                If Not SendToClient(s) Or Not CheckState() Then
                    If Not (CheckState() AndAlso (m_Client Is Nothing OrElse Me.m_Client.Connected)) Then
                        Exit While
                    End If
                End If
            Catch ex As Exception
                g_LogFile.AddLog("ex : " & ex.Message & " in tr_client")
            End Try

        End While
        Try
            g_LogFile.AddLog(" close connection in client thread " & Me.m_state.ToString)
            ' Leaving the sender loop always marks DisConnect and closes, so ar_Command stops
            ' issuing reads afterwards.
            Me.m_state = enmClientstate.DisConnect
            Me.Close()
        Catch ex As Exception
            g_LogFile.AddLog("ex : " & ex.Message & " in close connection")
        End Try
    End Sub

#End Region

#Region "New"

    ''' <summary>
    ''' Initialize new client with its socket
    ''' </summary>
    Sub New(ByRef m As TcpClient, ByVal id As UInt64)
        ' Both threads are created but not started; setting Enable to True starts them. The state
        ' begins at the user-name stage, and both mutexes start unowned.
        Me.m_trMsgs = New Thread(AddressOf Me.tr_Client)
        Me.m_trProccess = New Thread(AddressOf Me.tr_ProccessCommand)
        Me.m_state = enmClientstate.inGetUserName
        Me.m_Client = m
        Me.m_qMsgs = New Queue
        Me.m_qMsgs = Queue.Synchronized(Me.m_qMsgs)
        Me.m_qCommands = New Queue
        Me.m_qCommands = Queue.Synchronized(Me.m_qCommands)
        Me.m_evtMsgs = New System.Threading.ManualResetEvent(False)
        Me.m_evtCommand = New System.Threading.ManualResetEvent(False)
        Me.m_mutex = New Mutex(False)
        Me.m_mutexCommand = New Mutex(False)
        Me.m_iId = id
        Me.m_myip = Nothing
    End Sub

#End Region

End Class
