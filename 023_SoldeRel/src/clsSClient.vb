Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

Public Class clsSClient
    ''' <summary>
    ''' Sender thread: drains m_qMsgs and writes each message to the socket.
    ''' </summary>
    Dim m_trMsgs As New System.Threading.Thread(AddressOf tr_Client)
    ''' <summary>
    ''' Processing thread: assembles received chunks into lines and runs them through CheckInputes.
    ''' </summary>
    Dim m_trProccess As New System.Threading.Thread(AddressOf tr_ProccessCommand)
    Dim m_Client As TcpClient
    ''' <summary>
    ''' Both queues are wrapped with Queue.Synchronized in the constructor; each is paired with a
    ''' mutex and a ManualResetEvent that signals it is non-empty.
    ''' </summary>
    Dim m_qMsgs As Queue
    Dim m_qCommands As Queue
    Dim m_mutex As Mutex
    Dim m_mutexCommand As Mutex
    Dim m_evtMsgs As ManualResetEvent
    Dim m_evtCommand As ManualResetEvent
    ''' <summary>
    ''' Pending BeginRead result; Enable checks it so a second read is not started while one is
    ''' outstanding.
    ''' </summary>
    Dim m_arResult As IAsyncResult
    Dim m_state As enmClientstate
    Dim m_sUserName As String = ""
    Dim m_sPassword As String = ""
    Dim m_sCommand As String = ""
    Dim m_sErrors As String = ""
    Dim m_dStartDate As New Date
    Dim m_nTry As Short = 0
    ''' <summary>
    ''' The array has 1025 elements; each read asks for at most 1024 bytes.
    ''' </summary>
    Dim bytes(1024) As Byte '1024 character
    Dim nbytes As Integer = 1024
    Dim data As String = Nothing
    Dim stream As NetworkStream
    ''' <summary>
    ''' Counts successful sends modulo 50 to trigger the periodic timestamp.
    ''' </summary>
    Dim nSend As Short = 0
    Public m_iId As ULong = 0
    Public m_myip As System.Net.IPAddress = Nothing
    Private bBeginArchiveServer As Boolean = False
    Private bBeginRecordServer As Boolean = False
    Private strRecordServerName As String = "local"
    Private nRecordServerCount As Integer = 100
    Public ReadOnly Property Autenticated() As Boolean
        Get
            If m_state = enmClientstate.Autenticated Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Enqueueing and setting the event under the same mutex that tr_Client holds while checking
    ''' the count and resetting the event means a wakeup cannot be lost between its check and its
    ''' wait.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        m_mutex.WaitOne()
        m_qMsgs.Enqueue(st)
        m_evtMsgs.Set()
        m_mutex.ReleaseMutex()
    End Sub
    Public Sub GiveCommand(ByVal st As String)
        m_mutexCommand.WaitOne()
        m_qCommands.Enqueue(st)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
    Private Sub WellCome()
        Try
            Dim strIP As String = m_Client.Client.RemoteEndPoint.ToString()
            strIP = strIP.Substring(0, strIP.IndexOf(":"))
            m_myip = System.Net.IPAddress.Parse(strIP)
        Catch e As Exception
        End Try
        ' Lines start with "*" and end with "$" followed by LF then CR, matching the legend
        ' IntroduceCommands sends.
        GiveMsg("*----WellCome To SoldeRel----$" & vbLf & vbCr)
        m_state = enmClientstate.inGetUserName
        GiveMsg("*Please Enter your UserName$" & vbLf & vbCr)

    End Sub
    Private Sub IntroduceHelp()
        GiveMsg("*Type ? And Press Enter for Help$" & vbLf & vbCr)
    End Sub
    Private Sub IntroduceCommands()
        GiveMsg("-------------------------- symbols Description --------------------------$" & vbLf & vbCr)
        GiveMsg("*   : Command$" & vbLf & vbCr)
        GiveMsg("*** : Reports (Answer of a command)$" & vbLf & vbCr)
        GiveMsg("$   : End of masaage$" & vbLf & vbCr)
        GiveMsg("----------------------------- Commands Description -----------------------------$" & vbLf & vbCr)
        GiveMsg("*CLIENTS LIST?    -> Get the list of Clients$" & vbLf & vbCr)
        GiveMsg("*CLIENTS COUNT?   -> Get Client count$" & vbLf & vbCr)
        GiveMsg("*TIME?            -> Get server time, last event time, service start time$" & vbLf & vbCr)
        GiveMsg("*ERRORS?          -> Get Connection errors$" & vbLf & vbCr)
        GiveMsg("*ABOUT?           -> Get JalbeRixServer Version$" & vbLf & vbCr)
        GiveMsg("*RESTART!         -> Restart the JalbeRixServer$" & vbLf & vbCr)
        GiveMsg("*LOGOUT!          -> LogOut From JalbeRixServer$" & vbLf & vbCr)
        GiveMsg("--------------------------------------------------------------------------------$" & vbLf & vbCr)

    End Sub
    Private Sub IntroduceFormat()
        ' Time parts are not zero-padded, so 9:05:03 is written as 9:5:3.
        GiveMsg("*" & Date.Now.ToShortDateString & " " & Date.Now.Hour.ToString & ":" & Date.Now.Minute.ToString & ":" & Date.Now.Second.ToString & "$" & vbLf & vbCr)
    End Sub
    Public Sub Join()
        m_trMsgs.Join()
        m_trProccess.Join()
    End Sub
    Public ReadOnly Property Connected() As Boolean
        Get
            Return IIf(Not m_Client Is Nothing, m_Client.Connected, False)
        End Get
    End Property
    Public Property Enable() As Boolean
        Get
            ' The getter has side effects: on a dropped socket it marks the state DisConnect,
            ' closes, and sets both events so both threads wake, see DisConnect and end.
            If m_Client.Connected = False Then
                m_state = enmClientstate.DisConnect
                Me.Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()
            End If
            Return m_trMsgs.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            ' Starts the sender thread, queues the greeting, starts the first read only if none is
            ' pending, then starts the processing thread. If starting fails, a new sender thread
            ' is tried and the read is re-armed; if that fails too, the socket is closed.
            If Value = True Then
                Dim ex As Exception
                Try
                    If Not m_trMsgs.IsAlive Then
                        m_trMsgs.Start()
                        Me.WellCome()
                        If Not m_arResult Is Nothing AndAlso m_arResult.IsCompleted = False Then
                        Else
                            Me.ar_Command()
                        End If
                        If Not m_trProccess.IsAlive Then
                            m_trProccess.Start()
                        End If
                    End If
                Catch ex1 As Exception
                    ex = ex1
                    Try
                        m_trMsgs = New System.Threading.Thread(AddressOf tr_Client)
                        m_trMsgs.Start()
                        Try
                            If m_arResult Is Nothing Then
                            ElseIf m_arResult.IsCompleted = False Then
                            Else
                                Me.ar_Command()
                            End If
                        Catch ex2 As Exception
                            g_LogManager.AddExceptionLog("Enable a Client (second)", ex1.Message, 1)
                        End Try
                    Catch ex3 As Exception

                        g_LogManager.AddExceptionLog("Enable a Client (Last) , so close the connection ", ex1.Message, 1)

                        If Not m_Client Is Nothing Then
                            If m_Client.Connected Then
                                m_Client.Close()
                            End If
                        End If
                    End Try

                End Try
            Else
                ' Same shutdown as the getter's dropped-connection path.
                m_state = enmClientstate.DisConnect
                Me.Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Encodes with code page 1256 and writes to the network stream. A failure is retried while
    ''' nTry is 0 to 6, so there are up to eight attempts. It gives up sooner once the socket
    ''' reports it is disconnected. A final failure appends the message to m_sErrors, ending with
    ''' "|", which ERRORS? later splits on.
    ''' </summary>
    Private Function SendToClient(ByVal sMsg As String) As Boolean
        Dim nTry As Short = 0

        Do

            Try
                Dim bSendMsg As Byte() = Encoding.GetEncoding(1256).GetBytes(sMsg)
                stream = m_Client.GetStream()
                stream.Write(bSendMsg, 0, bSendMsg.Length)
                ' Every 50th successful send queues a timestamp line. It is queued rather than
                ' written, so it goes out after the messages already waiting.
                nSend = (nSend + 1) Mod 50
                If nSend = 0 Then
                    IntroduceFormat()
                End If
                Return True
            Catch ex1 As Exception
                If nTry > 6 Or m_Client.Connected = False Then
                    g_LogManager.AddExceptionLog(ex1.Message & " in sending msg to client", ex1.Message, 1)
                    m_sErrors += "sending :" & vbLf & vbCr & sMsg & "|"
                Else
                    g_LogManager.AddExceptionLog("sending msg to client so,retry", ex1.Message, 1)
                    nTry += 1
                    Continue Do
                End If
                Return False
            End Try
            Exit Do
        Loop

    End Function
    ''' <summary>
    ''' Reports the session to the global client registry by IP address: LogOut if the user logged
    ''' out, otherwise Disconnect. It then marks DisConnect and closes the socket. Exceptions are
    ''' swallowed, so calling it from several paths does not throw.
    ''' </summary>
    Public Sub Close()
        Try
            If m_state = enmClientstate.LogOut Then
                g_TCPServer.Clients.LogOut(Me.m_myip)
            Else
                g_TCPServer.Clients.Disconnect(Me.m_myip)
            End If
            m_state = enmClientstate.DisConnect
            m_Client.Close()
        Catch ex1 As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completes one asynchronous read. Zero bytes means the peer closed, so the socket is closed
    ''' and no new read starts. Single-character reads are echoed: CR becomes CR+LF, and other
    ''' characters are echoed in the username and authenticated states but shown as "*" while the
    ''' password is typed. Each chunk is queued as command input, then the next read is started, so
    ''' at most one read is pending.
    ''' </summary>
    Private Sub ar_CommandCallBack(ByVal ar As IAsyncResult)
        Dim nbytes As Integer
        Try
            If m_Client.Connected = False Then
                Return
            End If
            nbytes = m_Client.GetStream.EndRead(ar)
            Dim strMsg As String
            If nbytes > 0 Then
                strMsg = Encoding.GetEncoding(1256).GetString(bytes, 0, nbytes)
                ' Clears the shared buffer before the next read reuses it.
                System.Array.Clear(bytes, 0, 1024)
                If nbytes = 1 Then

                    If Asc(strMsg) = 13 Then
                        strMsg = strMsg & vbLf
                        GiveMsg(strMsg)
                    Else

                        If m_state = enmClientstate.Autenticated Or m_state = enmClientstate.inGetUserName Then
                            GiveMsg(strMsg)
                        Else
                            GiveMsg("*")
                        End If

                    End If
                End If
                GiveCommand(strMsg)
            Else
                m_Client.Close()
                Return
            End If

            ar_Command()
        Catch ex1 As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Starts the next read into the shared buffer unless the client is DisConnect; returns False
    ''' then or when BeginRead throws.
    ''' </summary>
    Private Function ar_Command() As Boolean
        nbytes = 1024
        Try
            If Not m_state = enmClientstate.DisConnect Then

                m_arResult = m_Client.GetStream.BeginRead(bytes, 0, nbytes, AddressOf ar_CommandCallBack, Nothing)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes CRs, upper-cases and removes every space, so "clients list?" matches "CLIENTSLIST?".
    ''' Always returns True, so processing never stops on a command.
    ''' </summary>
    Private Function GetCommand(ByVal sS As String) As Boolean
        Try
            sS = sS.Replace(vbCr, "")
            sS = UCase(sS).Replace(" ", "")
            Select Case sS
                Case "?"c, "¿"c
                    Me.IntroduceCommands()
                Case "ABOUT?"
                    GiveMsg("***SoldeRel version : 1390/11/03$." & vbLf & vbCr)
                Case "LOGOUT!"
                    ' The state is set before Close so Close reports a logout instead of a
                    ' disconnect.
                    m_state = enmClientstate.LogOut
                    Me.Close()
                Case "CLIENTSLIST?"
                    ' Dots in the formatted list are shown as dashes.
                    GiveMsg("***Clients list : " & vbLf & vbCr & g_TCPServer.Clients.GetFormatedList(enmClientstate.Unknown).Replace(".", "-") & "$" & vbLf & vbCr)
                Case "TIME?"
                    GiveMsg("***Start time      : " & g_TCPServer.m_StartTime.ToShortDateString & " " & g_TCPServer.m_StartTime.Hour.ToString & ":" & g_TCPServer.m_StartTime.Minute.ToString & ":" & g_TCPServer.m_StartTime.Second.ToString & vbLf & vbCr &
                           "***Current time    : " & Date.Now.ToShortDateString & " " & Date.Now.Hour.ToString & ":" & Date.Now.Minute.ToString & ":" & Date.Now.Second.ToString & vbLf & vbCr & "$." & vbLf & vbCr)

                Case "RESTART!"
                    ' Runs a helper executable from the current directory hidden, and blocks this
                    ' processing thread for up to 1000 × 60 × 3 ms (three minutes) waiting for it.
                    Dim strCurrenetDirectory As String = System.Environment.CurrentDirectory
                    Dim strProgrameName As String = strCurrenetDirectory & "\RestartService.exe "
                    Dim pStartInfo As ProcessStartInfo
                    Dim restartProcess As Process = Nothing
                    pStartInfo = New ProcessStartInfo(strProgrameName)
                    pStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    pStartInfo.UseShellExecute = False
                    restartProcess = Diagnostics.Process.Start(pStartInfo)
                    restartProcess.WaitForExit(1000 * 60 * 3)
                Case "ERRORS?"
                    If m_sErrors = "" Then
                        GiveMsg("***ERRORS : No Error.$" & vbLf & vbCr)
                    Else
                        ' m_sErrors ends with "|", so "a|b|" splits into "a", "b", "". Each
                        ' element is listed with a number, then the last element is repeated in
                        ' the closing line.
                        Dim sList() As String = m_sErrors.Split(New Char() {"|"c})
                        Dim i As Integer
                        For i = LBound(sList) To UBound(sList)
                            GiveMsg((i + 1).ToString & ":" & sList(i) & vbLf & vbCr)
                        Next
                        GiveMsg("***ERRORs : " & vbLf & vbCr & sList(UBound(sList)) & "$" & vbLf & vbCr)

                    End If
                Case "CLIENTSCOUNT?"
                    GiveMsg("***Active clients count : " & g_TCPServer.Clients.ClientsCount.ToString & "$." & vbLf & vbCr)
                Case Else
                    ' Input containing this prefix gets no reply.
                    If sS.Contains("DISABLERECORDSERVER:") Then

                    Else
                        GiveMsg("***UNKNOWN COMMAND, Type ? And Press Enter for help$." & vbLf & vbCr)
                    End If

            End Select
        Catch ex1 As Exception
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Login state machine: username, then password, then commands. Each stage allows three
    ''' failures before the socket is closed. m_nTry is reset after a good username, so the password
    ''' gets its own three tries. Both inputs are compared case-insensitively with a fixed literal.
    ''' </summary>
    Private Function CheckInputes(ByVal sS As String) As Boolean
        Try

            Select Case m_state
                Case enmClientstate.inGetUserName
                    m_sUserName = sS
                    If m_sUserName.Length >= 1 AndAlso UCase(m_sUserName) = "NORVIVEX" Then
                        m_state = enmClientstate.inGetPassowrd
                        m_nTry = 0
                        System.Threading.Thread.Sleep(200)
                        GiveMsg("*Please Enter your Password$" & vbLf & vbCr)
                    Else
                        m_nTry += 1
                        If m_nTry >= 3 Then
                            GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect username In " & m_nTry.ToString & "'th attemps$" & vbLf & vbCr)
                            m_sUserName = ""
                        End If
                    End If
                Case enmClientstate.inGetPassowrd
                    m_sPassword = sS
                    If m_sPassword.Length >= 1 AndAlso UCase(m_sPassword) = "NORVIVEX" Then
                        m_state = enmClientstate.Autenticated
                        ' The login is registered, and the timestamp and help hint are sent, only
                        ' if this IP is not already in the registry. The state becomes
                        ' authenticated either way.
                        If Not g_TCPServer.Clients.CheckIP(m_myip) Then
                            g_TCPServer.Clients.LogIn(m_myip)
                            IntroduceFormat()
                            Me.IntroduceHelp()
                        End If
                    Else
                        m_nTry += 1
                        If m_nTry >= 3 Then
                            GiveMsg("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!$" & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect password In " & m_nTry.ToString & "$" & vbLf & vbCr)
                            m_sPassword = ""
                        End If
                    End If
                Case enmClientstate.Autenticated
                    Return GetCommand(sS)
            End Select
            Return True
        Catch ex1 As Exception
            g_LogManager.AddExceptionLog("check inputs", ex1.Message, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Collects chunks in m_sCommand until one contains a CR. The text before the first CR ends the
    ''' line; the rest of that chunk is dropped. Example: "AB" then "C" CR LF gives "ABC". The loop
    ''' ends on DisConnect, Rejected or Unknown, and Unknown is set when CheckInputes fails.
    ''' </summary>
    Private Sub tr_ProccessCommand()
        Dim sReceive As String = ""

        Do While Not m_state = enmClientstate.DisConnect And Not m_state = enmClientstate.Rejected And Not m_state = enmClientstate.Unknown
            Try
                ' commands queue filled?
                m_mutexCommand.WaitOne()
                ' The count check and event reset happen under the mutex, matching GiveCommand, so
                ' a command enqueued in between is not missed.
                If m_qCommands.Count <= 0 Then
                    m_evtCommand.Reset()
                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()
                Else
                    m_mutexCommand.ReleaseMutex()
                End If
                ' disconnected?
                If m_state = enmClientstate.DisConnect Then
                    Return
                End If
                sReceive = m_qCommands.Dequeue()
                If sReceive.Contains(vbCr) Then
                    m_sCommand &= sReceive.Substring(0, sReceive.IndexOf(vbCr))
                    If Not CheckInputes(m_sCommand) Then
                        m_state = enmClientstate.Unknown
                        Return
                    End If
                    m_sCommand = ""
                Else

                    m_sCommand &= sReceive
                End If

            Catch ex1 As Exception
                g_LogManager.AddExceptionLog("proccess commands", ex1.Message, 1)


            End Try
        Loop
    End Sub
    ''' <summary>
    ''' True only for the three states in which the session is alive.
    ''' </summary>
    Private Function CheckState() As Boolean
        If m_state = enmClientstate.Autenticated Or m_state = enmClientstate.inGetPassowrd Or m_state = enmClientstate.inGetUserName Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sender loop. It leaves through paia1 when the state becomes DisConnect, or when the state
    ''' has left the live states. It also leaves when a failed send coincides with a disconnected
    ''' socket. The cleanup marks DisConnect and calls Close.
    ''' </summary>
    Private Sub tr_Client()
        Dim sM As String = ""
        g_LogManager.AddReportLog(m_state.ToString & " in starting the thread", 1)
        stream = m_Client.GetStream()
        Do While Not m_state = enmClientstate.DisConnect And Not m_state = enmClientstate.Rejected
            Try
                m_mutex.WaitOne()
                If m_qMsgs.Count <= 0 Then

                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If
                If m_state = enmClientstate.DisConnect Then
                    GoTo paia1
                End If
                sM = m_qMsgs.Dequeue()                    ' can dequeue

                ' A failed send on a socket that still reports connected does not end the loop;
                ' that message is dropped and the next one is tried.
                If SendToClient(sM) = False Or Not CheckState() Then
                    If Not CheckState() OrElse (m_Client IsNot Nothing AndAlso Not m_Client.Connected) Then
                        GoTo paia1
                    End If
                End If

            Catch ex As Exception
                g_LogManager.AddExceptionLog("tcp thread : tr_client", ex.Message, 1)
            End Try
        Loop
paia1:
        Try
            g_LogManager.AddReportLog("close connection in client tcp thread " & m_state.ToString, 1)
            m_state = enmClientstate.DisConnect
            Close()
        Catch ex1 As Exception
            g_LogManager.AddExceptionLog("close connection", ex1.Message, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Starts in the username state with synchronized queues, unsignaled events and no IP address.
    ''' WellCome fills in the IP, and no thread runs until Enable is set True.
    ''' </summary>
    Public Sub New(ByRef m As TcpClient, ByVal id As ULong)
        m_state = enmClientstate.inGetUserName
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
        Me.m_myip = Nothing
    End Sub
End Class
