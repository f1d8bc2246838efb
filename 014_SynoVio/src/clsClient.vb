Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Public Class clsClient
    ''' <summary>
    ''' Thread object that runs tr_Client, the sender loop that drains m_qMsgs to the socket; it is
    ''' replaced with a fresh Thread in Enable when starting fails, because a .NET Thread object can
    ''' be started only once.
    ''' </summary>
    Dim m_trMsgs As New System.Threading.Thread(AddressOf tr_Client)
    ''' <summary>
    ''' Thread object that runs tr_ProccessCommand, which drains m_qCommands, builds whole lines
    ''' from the chunks and hands each line to CheckInputes.
    ''' </summary>
    Dim m_trProccess As New System.Threading.Thread(AddressOf tr_ProccessCommand)
    Private m_Client As System.Net.Sockets.TcpClient
    ''' <summary>
    ''' Outgoing text waiting to be written; filled by GiveMsg from any thread and emptied only by
    ''' tr_Client.
    ''' </summary>
    Private m_qMsgs As Queue
    Private m_qCommands As Queue
    ''' <summary>
    ''' Guards the "queue empty, so reset the event" step in tr_Client against GiveMsg, so a message
    ''' queued in between still leaves m_evtMsgs set.
    ''' </summary>
    Private m_mutex As Mutex
    Private m_mutexCommand As Mutex
    ''' <summary>
    ''' Set whenever a message is queued, and also set by Enable/Enable getter on shutdown so a
    ''' sender blocked in WaitOne wakes and sees the DisConnect state.
    ''' </summary>
    Private m_evtMsgs As ManualResetEvent
    Private m_evtCommand As ManualResetEvent

    ''' <summary>
    ''' Result of the single outstanding BeginRead; Enable only starts a new read when this is
    ''' Nothing or completed, so two reads never share the buffer.
    ''' </summary>
    Private m_arResult As IAsyncResult
    ''' <summary>
    ''' Login state machine: inGetUserName, then inGetPassowrd, then Autenticated; DisConnect,
    ''' Rejected and Unknown end the worker loops.
    ''' </summary>
    Private m_state As enmClientstate = enmClientstate.inGetUserName
    Private m_sUserName As String = ""
    Private m_sPassword As String = ""
    ''' <summary>
    ''' Text received since the last carriage return; chunks are appended here until a chunk holding
    ''' a CR completes the line.
    ''' </summary>
    Private m_sCommand As String = ""
    ''' <summary>
    ''' Send failures, each entry ending in "|", reported back by the ERRORS? command.
    ''' </summary>
    Private m_sErrors As String = ""
    Private m_dStartDate As Date = Nothing
    ''' <summary>
    ''' Failed username or password attempts; reset to 0 when the username is accepted, so the
    ''' password gets its own three tries.
    ''' </summary>
    Private m_nTry As Short = 0

    ''' <summary>
    ''' Shared receive buffer; New Byte(1024) gives 1025 elements, of which reads use the first
    ''' nbytes (1024).
    ''' </summary>
    Private bytes() As Byte = New [Byte](1024) {}
    Private nbytes As Integer = 1024
    Private data As String = Nothing
    Private stream As NetworkStream
    ''' <summary>
    ''' Counts successful writes modulo 50 so SendToClient can queue a timestamp after every 50th
    ''' one.
    ''' </summary>
    Private nSend As Short = 0

    Public m_iId As ULong = 0
    ''' <summary>
    ''' Remote address taken from the socket in WellCome; stays Nothing if parsing fails, and is the
    ''' key passed to the Clients login/logout/disconnect calls.
    ''' </summary>
    Public m_myip As System.Net.IPAddress = Nothing

    Private bBeginArchiveServer As Boolean = False
    Private bBeginRecordServer As Boolean = False
    Private strRecordServerName As String = "local"
    Private nRecordServerCount As Integer = 100

    Public ReadOnly Property Autenticated() As Boolean
        Get
            If (m_state = enmClientstate.Autenticated) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Producer side of the send queue: enqueue under m_mutex, then set the event so tr_Client
    ''' wakes; safe to call from the read callback, the processor thread or the sender itself.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        m_mutex.WaitOne()
        m_qMsgs.Enqueue(st)
        m_evtMsgs.Set()
        m_mutex.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Producer side of the command queue, same pattern as GiveMsg but with m_mutexCommand and
    ''' m_evtCommand, feeding tr_ProccessCommand.
    ''' </summary>
    Public Sub GiveCommand(ByVal st As String)
        m_mutexCommand.WaitOne()
        m_qCommands.Enqueue(st)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub

    Private Sub WellCome()
        Try
            Dim sIP As String = m_Client.Client.RemoteEndPoint.ToString
            sIP = sIP.Substring(0, sIP.IndexOf(":"))
            m_myip = System.Net.IPAddress.Parse(sIP)
        Catch ex As Exception
        End Try

        ' Output uses the framing shown in IntroduceCommands: "*" marks a notice, "***" a reply to
        ' a command and "$" the end of a message.
        GiveMsg("*----WellCome To SynoVioServer----$" + ControlChars.Lf + ControlChars.Cr)
        m_state = enmClientstate.inGetUserName
        GiveMsg("*Please Enter your UserName$" + ControlChars.Lf + ControlChars.Cr)
    End Sub
    Private Sub IntroduceHelp()
        GiveMsg("*Type ? And Press Enter for Help$" + ControlChars.Lf + ControlChars.Cr)
    End Sub
    Private Sub IntroduceCommands()
        GiveMsg("-------------------------- symbols Description --------------------------$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*   : Command$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*** : Reports (Answer of a command)$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("$   : End of masaage$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("----------------------------- Commands Description -----------------------------$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*CLIENTS LIST?        -> Get the list of Clients$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*RECORD SERVER LIST?  -> Get the list of Record Servers$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*CLIENTS COUNT?       -> Get Client count$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*CHANGE STATE!        -> Change the general setting or RecordServerList$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*TIME?                -> Get server time, last event time, service start time$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*ERRORS?              -> Get Connection errors$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*ABOUT?               -> Get JalbeRixServer Version$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*RESTART!             -> Restart the JalbeRixServer$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("*LOGOUT!              -> LogOut From JalbeRixServer$" + ControlChars.Lf + ControlChars.Cr)
        GiveMsg("--------------------------------------------------------------------------------$" + ControlChars.Lf + ControlChars.Cr)
    End Sub
    ''' <summary>
    ''' Timestamp line built from the short date plus unpadded hour, minute and second, e.g. 9:5:3;
    ''' also sent on each 50th write.
    ''' </summary>
    Private Sub IntroduceFormat()
        Me.GiveMsg("*" + Now.ToShortDateString() + " " + Now.Hour.ToString() + ":" + Now.Minute.ToString() + ":" + Now.Second.ToString() + "$" + ControlChars.Lf + ControlChars.Cr)
    End Sub


    ''' <summary>
    ''' Blocks the caller until both worker threads have ended, which happens only after the state
    ''' leaves the active states.
    ''' </summary>
    Public Sub Join()
        Me.m_trMsgs.Join()
        Me.m_trProccess.Join()
    End Sub
    Public ReadOnly Property Connected() As Boolean
        Get
            Return IIf(Not Me.m_Client Is Nothing, Me.m_Client.Connected, False)
        End Get
    End Property
    ''' <summary>
    ''' Getter has a side effect: if the socket is no longer connected it marks the client
    ''' disconnected, closes it and wakes both workers; it then reports whether the sender thread is
    ''' still running.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            If Not Me.m_Client.Connected Then
                Me.m_state = enmClientstate.DisConnect
                Me.Close()
                Me.m_evtMsgs.Set()
                Me.m_evtCommand.Set()
            End If
            Return Me.m_trMsgs.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            ' Enabling starts the sender, queues the greeting, arms the first socket read if none
            ' is pending and starts the command processor, in that order, so the greeting is sent
            ' before any input is handled.
            If Value Then
                Try
                    If Not Me.m_trMsgs.IsAlive Then
                        Me.m_trMsgs.Start()
                        Me.WellCome()
                        If Me.m_arResult Is Nothing OrElse Me.m_arResult.IsCompleted Then
                            Me.ar_Command()
                        End If
                        If Not Me.m_trProccess.IsAlive Then
                            Me.m_trProccess.Start()
                        End If
                    End If
                Catch ex As Exception
                    ' Retry path: a new sender Thread is created and started; a completed pending
                    ' read is rearmed; if this also fails the socket is closed.
                    Try
                        m_trMsgs = New System.Threading.Thread(AddressOf tr_Client)

                        m_trMsgs.Start()
                        Try
                            If Not Me.m_arResult Is Nothing AndAlso Me.m_arResult.IsCompleted Then
                                ar_Command()
                            End If
                        Catch ex1 As Exception
                            g_LogFile.AddLog(ex1.Message + " in Enable a Client (second)")
                        End Try
                    Catch ex1 As Exception
                        g_LogFile.AddLog(ex1.Message + " in Enable a Client (Last) , so close the connection ")
                        If Not m_Client Is Nothing AndAlso m_Client.Connected Then
                            m_Client.Close()
                        End If

                    End Try

                End Try
            Else
                ' Disabling marks the client disconnected, closes it and sets both events so
                ' threads blocked in WaitOne wake and leave their loops.
                Me.m_state = enmClientstate.DisConnect
                Me.Close()
                Me.m_evtMsgs.Set()
                Me.m_evtCommand.Set()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Writes the message using code page 1256; on an exception it retries while the socket is
    ''' connected, and returns False only once retries run out or the socket drops.
    ''' </summary>
    Private Function SendToClient(ByVal sMsg As String) As Boolean
        Dim nTry As Short = 0
        While (True)
            Try
                Dim msg As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes(sMsg)
                stream = Me.m_Client.GetStream()
                stream.Write(msg, 0, msg.Length)
                ' Example: when nSend goes from 49 to 50 it wraps to 0 and a timestamp is queued;
                ' that timestamp's own write counts toward the next 50.
                nSend = (nSend + 1) Mod 50
                If nSend = 0 Then
                    IntroduceFormat()
                End If
                Return True

            Catch ex As Exception
                ' nTry starts at 0 and a failure only stops once nTry exceeds 6, so at most 8
                ' writes are attempted (7 retries) before the error is logged and recorded in
                ' m_sErrors.
                If (nTry > 6 Or Not m_Client.Connected) Then
                    g_LogFile.AddLog(ex.Message + " in sending msg to client")
                    m_sErrors += ex.Message + " in sending :" + ControlChars.Lf + ControlChars.Cr + sMsg + "|"
                Else
                    g_LogFile.AddLog(ex.Message + " in sending msg to client so,retry")
                    nTry = nTry + 1
                    Continue While
                End If
                Return False
            End Try
            Exit While
        End While
    End Function

    ''' <summary>
    ''' Reports the client to g_TCPServer.Clients as logged out (after LOGOUT!) or disconnected,
    ''' then closes the socket; exceptions are ignored, so repeated calls from Enable, GetCommand
    ''' and tr_Client are harmless to the caller.
    ''' </summary>
    Public Sub Close()

        Try
            If Me.m_state = enmClientstate.LogOut Then
                g_TCPServer.Clients.LogOut(Me.m_myip)
            Else
                g_TCPServer.Clients.Disconnect(Me.m_myip)
            End If
            m_state = enmClientstate.DisConnect
            m_Client.Close()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Completes one socket read, echoes single keystrokes, queues the raw text as a command and
    ''' rearms the next read, forming a chain that keeps exactly one read pending.
    ''' </summary>
    Private Sub ar_CommandCallBack(ByVal ar As IAsyncResult)

        Try
            If Not Me.m_Client.Connected Then Return
            Dim byteread As Integer
            byteread = Me.m_Client.GetStream().EndRead(ar)

            ' A zero-byte read means the peer closed the connection, so the socket is closed and
            ' no further read is started.
            If byteread > 0 Then
                Dim sData As String = System.Text.Encoding.GetEncoding(1256).GetString(bytes, 0, byteread)
                ' Clears the buffer after decoding so leftover bytes from a longer earlier read
                ' are not seen in the next one.
                System.Array.Clear(bytes, 0, 1024)
                ' Echo only applies to one-byte reads (character-at-a-time terminals): CR is
                ' echoed as CR LF, ordinary keys are echoed while entering the username or
                ' commands, and password keys are echoed as "*".
                If byteread = 1 Then
                    If Asc(sData) = 13 Then
                        sData = sData + Chr(10)
                        GiveMsg(sData)
                    ElseIf m_state = enmClientstate.Autenticated Or m_state = enmClientstate.inGetUserName Then
                        GiveMsg(sData)
                    Else
                        GiveMsg("*")
                    End If
                End If
                ' Every read, echoed or not, is also passed to the processor, which assembles
                ' lines across reads.
                GiveCommand(sData)
            Else
                Me.m_Client.Close()
                Return
            End If
            Me.ar_Command()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts an asynchronous read into the shared buffer unless the client is already
    ''' disconnected; returns False if not started or if BeginRead throws.
    ''' </summary>
    Private Function ar_Command() As Boolean
        Me.nbytes = 1024
        Try
            If Not Me.m_state = enmClientstate.DisConnect Then
                Me.m_arResult = Me.m_Client.GetStream().BeginRead(bytes, 0, nbytes, AddressOf ar_CommandCallBack, Nothing)
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Normalises a line and runs the matching command, answering through GiveMsg; any exception is
    ''' swallowed and True is always returned, so a failing command never ends the session.
    ''' </summary>
    Private Function GetCommand(ByVal sS As String) As Boolean

        Try
            sS = sS.Replace(ControlChars.Cr, "")
            ' Uppercasing and removing every space makes matching lenient, e.g. "clients list?"
            ' becomes "CLIENTSLIST?", which is why the Case labels have no spaces.
            sS = UCase(sS).Replace(" ", "")

            Select Case sS
                Case "?"
                    IntroduceCommands()
                ' Either this character or "?" shows the help list.
                Case "¿"
                    IntroduceCommands()

                Case "ABOUT?"
                    Me.GiveMsg("***SynoVioServer version : " + g_strVersion + "$" + ControlChars.Lf + ControlChars.Cr)

                ' State is set to LogOut before Close so Close calls LogOut instead of Disconnect
                ' for this address.
                Case "LOGOUT!"
                    m_state = enmClientstate.LogOut
                    Me.Close()


                Case "CLIENTSLIST?"
                    ' Dots are replaced with dashes in the list text before sending.
                    Me.GiveMsg("***Clients list : " + ControlChars.Lf + ControlChars.Cr + g_TCPServer.Clients.GetFormatedList(enmClientstate.Unknown).Replace(".", "-") + "$" + ControlChars.Lf + ControlChars.Cr)

                Case "TIME?"
                    Me.GiveMsg("***Start time      : " + g_TCPServer.m_StartTime.ToShortDateString() + " " + g_TCPServer.m_StartTime.Hour.ToString() + ":" + g_TCPServer.m_StartTime.Minute.ToString() + ":" + g_TCPServer.m_StartTime.Second.ToString() + ControlChars.Lf + ControlChars.Cr + "***Current time    : " + Now.ToShortDateString() + " " + Now.Hour.ToString() + ":" + Now.Minute.ToString() + ":" + Now.Second.ToString() + ControlChars.Lf + ControlChars.Cr + "$" + ControlChars.Lf + ControlChars.Cr)

                ' Starts RestartService.exe from the current directory hidden and without the
                ' shell, then waits up to 1000*60*3 = 180000 ms (3 minutes); this thread blocks
                ' meanwhile, so later input from this client waits.
                Case "RESTART!"
                    Dim exePath As String = System.Environment.CurrentDirectory
                    Dim command As [String] = exePath + "\RestartService.exe "
                    Dim mProc As System.Diagnostics.Process = Nothing
                    Dim newProcessInfo As New System.Diagnostics.ProcessStartInfo(command)
                    newProcessInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Hidden
                    newProcessInfo.UseShellExecute = False
                    mProc = System.Diagnostics.Process.Start(newProcessInfo)
                    Dim B As Boolean = mProc.WaitForExit(1000 * 60 * 3)

                Case "ERRORS?"
                    If m_sErrors = "" Then
                        GiveMsg("***ERRORS : No Error$" + ControlChars.Lf + ControlChars.Cr)
                        Return True
                    End If

                    ' Every entry ends with "|", so the split has an extra empty last element:
                    ' "a|b|" gives three elements, the loop prints 1:a, 2:b and 3: with nothing
                    ' after it.
                    Dim sError() As String = m_sErrors.Split("|")
                    Dim i As Integer = 0
                    For i = LBound(sError) To UBound(sError)
                        GiveMsg((i + 1).ToString + ":" + sError(i) + ControlChars.Lf + ControlChars.Cr)
                    Next
                    ' The closing line carries the last split element, which after a trailing "|"
                    ' is the empty text after it.
                    GiveMsg("***ERRORs : " + ControlChars.Lf + ControlChars.Cr + sError(UBound(sError)) + "$" + ControlChars.Lf + ControlChars.Cr)

                Case "CLIENTSCOUNT?"
                    GiveMsg("***Active clients count : " + g_TCPServer.Clients.ClientsCount.ToString() + "$" + ControlChars.Lf + ControlChars.Cr)

                Case "RECORDSERVERLIST?"

                    ' Count is read under the shared list mutex and each item is fetched under its
                    ' own short lock, so GiveMsg is never called while holding it.
                    g_mutexRecordServerList.WaitOne()
                    Dim nCount As Integer = g_RecordServerList.Count
                    g_mutexRecordServerList.ReleaseMutex()

                    If nCount = 0 Then
                        GiveMsg("***No Record Server$" + ControlChars.Lf + ControlChars.Cr)
                    Else
                        GiveMsg("***Record Server List : $" + ControlChars.Lf + ControlChars.Cr)
                    End If

                    Dim i As Integer
                    For i = 0 To nCount - 1
                        g_mutexRecordServerList.WaitOne()
                        ' If another thread shrank the list after the count was taken, the loop
                        ' stops instead of indexing past the end.
                        If i >= g_RecordServerList.Count Then
                            g_mutexRecordServerList.ReleaseMutex()
                            Exit For
                        End If
                        Dim item As CNorvivexCo.CRecordServer.CValue = g_RecordServerList(i)
                        g_mutexRecordServerList.ReleaseMutex()
                        GiveMsg("***     " + item.strServerName + ControlChars.Lf + ControlChars.Cr)
                    Next

                Case "CHANGESTATE!"
                    g_SettingMng.UpdateSetting()

                Case Else

                    ' Text containing DISABLERECORDSERVER: gets no reply at all; any other
                    ' unmatched text gets the unknown-command message.
                    If sS.Contains("DISABLERECORDSERVER:") Then
                    Else
                        GiveMsg("***UNKNOWN COMMAND, Type ? And Press Enter for help$" + ControlChars.Lf + ControlChars.Cr)
                    End If
            End Select

        Catch ex As Exception
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Routes a complete line by login state: commands when authenticated, otherwise a password or
    ''' username check; returns False only when an exception escapes, which makes the processor
    ''' stop.
    ''' </summary>
    Private Function CheckInputes(ByVal sS As String) As Boolean
        Try
            Select Case m_state
                Case enmClientstate.Autenticated
                    Return GetCommand(sS)
                Case enmClientstate.inGetPassowrd
                    m_sPassword = sS
                    ' Compared case-insensitively against a fixed word; on success the client
                    ' becomes authenticated.
                    If m_sPassword.Length >= 1 AndAlso UCase(m_sPassword) = "NORVIVEX" Then
                        m_state = enmClientstate.Autenticated
                        ' Login registration and the timestamp/help intro happen only when
                        ' Clients.CheckIP reports the address as not already known.
                        If Not g_TCPServer.Clients.CheckIP(m_myip) Then
                            g_TCPServer.Clients.LogIn(m_myip)
                            IntroduceFormat()
                            IntroduceHelp()
                        End If
                    Else
                        ' Third consecutive failure (m_nTry reaching 3) sends a notice and closes
                        ' the socket; earlier failures report the attempt number and clear the
                        ' stored text.
                        m_nTry += 1
                        If m_nTry >= 3 Then
                            GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" + ControlChars.Lf + ControlChars.Cr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect password In " + m_nTry.ToString() + "$" + ControlChars.Lf + ControlChars.Cr)
                            m_sPassword = ""
                        End If
                    End If
                ' Same pattern for the username: accepting it moves to the password state and
                ' resets the attempt count.
                Case enmClientstate.inGetUserName

                    Me.m_sUserName = sS
                    If m_sUserName.Length >= 1 AndAlso UCase(m_sUserName) = "NORVIVEX" Then
                        m_state = enmClientstate.inGetPassowrd
                        m_nTry = 0
                        ' for the client that is not able to wait for server's pausing
                        Thread.Sleep(200)
                        GiveMsg("*Please Enter your Password$" + ControlChars.Lf + ControlChars.Cr)
                    Else
                        m_nTry += 1
                        If m_nTry >= 3 Then
                            GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" + ControlChars.Lf + ControlChars.Cr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect username In " + m_nTry.ToString() + "'th attemps$" + ControlChars.Lf + ControlChars.Cr)
                            m_sUserName = ""
                        End If
                    End If

            End Select
            Return True
        Catch ex As Exception
            g_LogFile.AddLog(ex.Message + " in check inputs")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Consumer loop for m_qCommands; keeps running until the state becomes DisConnect, Rejected or
    ''' Unknown.
    ''' </summary>
    Private Sub tr_ProccessCommand()
        Dim sCh As String = ""
        Do While (Not m_state = enmClientstate.DisConnect) And (Not m_state = enmClientstate.Rejected) And (Not m_state = enmClientstate.Unknown)
            Try
                m_mutexCommand.WaitOne()
                ' Reset happens under the mutex before waiting, and GiveCommand sets the event
                ' under the same mutex, so a command queued right after the release still wakes
                ' WaitOne.
                If m_qCommands.Count <= 0 Then
                    m_evtCommand.Reset()
                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()
                Else
                    m_mutexCommand.ReleaseMutex()
                End If
                ' Shutdown sets the event without queuing anything, so the state is rechecked
                ' before Dequeue.
                If m_state = enmClientstate.DisConnect Then Exit Do
                sCh = CType(m_qCommands.Dequeue(), String)

                ' A line ends at the first CR in a chunk; anything after it in that chunk is
                ' dropped, e.g. chunks "AB" and "OUT?" followed by CR LF build "ABOUT?".
                If sCh.Contains(ControlChars.Cr) Then
                    m_sCommand += sCh.Substring(0, sCh.IndexOf(ControlChars.Cr))

                    ' A failed check ends processing by moving to Unknown, which also satisfies
                    ' the loop exit.
                    If Not Me.CheckInputes(Me.m_sCommand) Then
                        m_state = enmClientstate.Unknown
                        Exit Do
                    Else
                        m_sCommand = ""
                    End If
                Else
                    m_sCommand += sCh
                End If
            Catch ex As Exception
                g_LogFile.AddLog(ex.Message + " in proccess commands")
            End Try

        Loop
    End Sub
    ''' <summary>
    ''' True only while logging in or authenticated; tr_Client uses it to decide whether to keep
    ''' sending.
    ''' </summary>
    Private Function CheckState() As Boolean
        Return (Me.m_state = enmClientstate.Autenticated Or Me.m_state = enmClientstate.inGetPassowrd Or Me.m_state = enmClientstate.inGetUserName)
    End Function
    ''' <summary>
    ''' Consumer loop for m_qMsgs: waits for queued text, writes it, and on leaving the loop marks
    ''' the client disconnected and calls Close.
    ''' </summary>
    Private Sub tr_Client()
        Dim sMsg As String = ""
        g_LogFile.AddLog(m_state.ToString + " in starting the thread")
        stream = Me.m_Client.GetStream()
        Do While (Not m_state = enmClientstate.DisConnect) And (Not m_state = enmClientstate.Rejected)
            Try
                m_mutex.WaitOne()
                ' Same reset-under-mutex handshake as the command loop, paired with GiveMsg.
                If m_qMsgs.Count <= 0 Then
                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If

                ' Woken by shutdown with an empty queue, so the state is checked before Dequeue.
                If m_state = enmClientstate.DisConnect Then Exit Do
                sMsg = CType(m_qMsgs.Dequeue(), String)

                ' A failed send alone does not end the loop; it ends only when the state is no
                ' longer active or the socket reports disconnected.
                If Not SendToClient(sMsg) Or Not CheckState() Then
                    If Not CheckState() OrElse (Not m_Client Is Nothing AndAlso Not m_Client.Connected) Then Exit Do
                End If

            Catch ex As Exception
                g_LogFile.AddLog(ex.Message + " in tr_client")
            End Try

        Loop

        Try
            g_LogFile.AddLog(" close connection in client thread " + m_state.ToString)
            m_state = enmClientstate.DisConnect
            Close()
        Catch ex As Exception
            g_LogFile.AddLog(ex.Message + " in close connection")
        End Try

    End Sub

    ''' <summary>
    ''' Only stores the socket and id and builds queues, events and mutexes; threads, greeting and
    ''' reads start when Enable is set to True.
    ''' </summary>
    Public Sub New(ByRef m As TcpClient, ByVal id As UInt64)
        Me.m_Client = m
        m_qMsgs = New Queue
        ' Synchronized wrappers make each Enqueue and Dequeue thread-safe; the mutexes only
        ' coordinate the empty check with the events.
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommands = New Queue
        m_qCommands = Queue.Synchronized(m_qCommands)
        ' Both events start unsignalled, so each worker blocks until the first item arrives or
        ' shutdown sets them.
        Me.m_evtMsgs = New ManualResetEvent(False)
        Me.m_evtCommand = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        Me.m_mutexCommand = New Mutex(False)
        Me.m_iId = id
        m_myip = Nothing
    End Sub
End Class
