Option Strict Off
Option Explicit On
Imports System.Math
Imports System
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports ObneTor.mdlmain
''' <summary>
''' Serves one connected terminal session over a TcpClient. Incoming bytes are read asynchronously
''' and queued as command fragments. One thread turns the fragments into lines and drives the login
''' and command handling. A second thread drains the outgoing message queue to the socket. The two
''' queues, their events and m_state are shared by the socket callback and both threads.
''' </summary>
Public Class clsClient


    Private m_trMsgs As System.Threading.Thread
    Private m_trProccess As System.Threading.Thread

    Private m_Client As TcpClient

    ''' <summary>
    ''' Outgoing text waiting for tr_Client. It is filled by GiveMsg from any thread and wrapped
    ''' with Queue.Synchronized in New.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Raw received fragments waiting for tr_ProccessCommand. They are filled by ar_CommandCallBack
    ''' through GiveCommand.
    ''' </summary>
    Private m_qCommands As Queue
    ''' <summary>
    ''' Guards the check-empty-then-Reset step in tr_Client against GiveMsg, so an Enqueue plus Set
    ''' cannot land between the emptiness test and the Reset and be missed.
    ''' </summary>
    Private m_mutex As Mutex
    Private m_mutexCommand As Mutex
    ''' <summary>
    ''' Manual-reset signal that wakes tr_Client when messages arrive or when the session is being
    ''' closed.
    ''' </summary>
    Private m_evtMsgs As ManualResetEvent
    Private m_evtCommand As ManualResetEvent
    ''' <summary>
    ''' Handle of the pending BeginRead. Enable checks it so that a second read is not issued over
    ''' the shared bytes buffer while one is outstanding.
    ''' </summary>
    Private m_arResult As IAsyncResult

    Private m_state As enmClientstate
    Private m_sUserName As String = ""
    Private m_sPassword As String = ""
    ''' <summary>
    ''' Holds the partial input line across received fragments until a carriage return completes it.
    ''' </summary>
    Private m_sCommand As String = ""
    ''' <summary>
    ''' Send failures, each entry ending with "|", which is the separator ERRORS? splits on.
    ''' </summary>
    Private m_sErrors As String = ""
    Private m_dStartDate As New Date
    ''' <summary>
    ''' Failed-attempt counter for the current login step. It is reset when the user name is
    ''' accepted, so the password gets its own three attempts.
    ''' </summary>
    Private m_nTry As Short = 0
    Private m_bOnlinePlay As Boolean = False

    ''' <summary>
    ''' Receive buffer shared by BeginRead and its callback. The callback clears it after decoding
    ''' each chunk.
    ''' </summary>
    Private bytes(1024) As Byte
    Private nbytes As Integer = 1024
    Private data As String = Nothing
    Private stream As NetworkStream

    ''' <summary>
    ''' Counts successful sends modulo 50, so the column header is re-queued after every fiftieth
    ''' message.
    ''' </summary>
    Private nSend As Short = 0
    Public m_iId As ULong = 0
    Public m_myip As System.Net.IPAddress
    ''' <summary>
    ''' Online-play start and stop requests made by this client, one line each, appended in
    ''' RecordServer.
    ''' </summary>
    Private m_sLogs As String = ""
    Public ReadOnly Property Logs() As String
        Get
            Return m_sLogs
        End Get
    End Property


    Public ReadOnly Property Autenticated() As Boolean
        Get
            If m_state = enmClientstate.Autenticated Then
                Return True
            End If
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Queues text for tr_Client to send. The Enqueue and Set happen inside the same mutex that
    ''' tr_Client holds while it tests the queue and resets the event.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        m_mutex.WaitOne()
        m_qMsgs.Enqueue(st)
        m_evtMsgs.Set()
        m_mutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Queues a raw received fragment for tr_ProccessCommand, using the same mutex-and-event
    ''' handshake as GiveMsg but with the command pair.
    ''' </summary>
    Public Sub GiveCommand(ByVal st As String)

        mdlmain.g_main.m_dbglg.Addlog("GiveCommand" + st + "++***")
        m_mutexCommand.WaitOne()
        m_qCommands.Enqueue(st)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Records the peer address, sends the greeting and moves the session to the user-name step.
    ''' </summary>
    Private Sub WellCome()
        Try
            m_myip = System.Net.IPAddress.Parse(m_Client.Client.RemoteEndPoint.ToString.Substring(0, m_Client.Client.RemoteEndPoint.ToString.IndexOf(":")))
        Catch ex As Exception

        End Try
        ' Messages end in LF then CR. A trailing "." marks the end of a message, as the legend in
        ' IntroduceCommands describes.
        GiveMsg("*----WellCome To ObneTor Service----." & vbLf & vbCr)
        m_state = enmClientstate.inGetUserName
        GiveMsg("*Please Enter your UserName." & vbLf & vbCr)
    End Sub
    Private Sub IntroduceHelp()
        GiveMsg("*Type ? And Press Enter for Help." & vbLf & vbCr)
    End Sub
    ''' <summary>
    ''' Sends the help text. The listed command names contain spaces, but GetCommand strips spaces
    ''' and upper-cases input before matching, so "clients list?" reaches ArchiveServer as
    ''' "CLIENTSLIST?".
    ''' </summary>
    Private Sub IntroduceCommands()
        GiveMsg("-------------------------- symbols Description --------------------------" & vbLf & vbCr &
                "=>   : Received from Records Server" & vbLf & vbCr &
                "<-   : Send to  Records Server" & vbLf & vbCr &
                "*    : Comment" & vbLf & vbCr &
                "**   : Events" & vbLf & vbCr &
                "***  : Data for Events" & vbLf & vbCr &
                ".    : End of masaage " & vbLf & vbCr &
                "-------------------------- Commands Description --------------------------" & vbLf & vbCr &
                "*svr:SERVER STATUS?        => Get TVSServer connection of srv server status." & vbLf & vbCr &
                "*svr:RECONNECT!            => Reconnect to TVSServer." & vbLf & vbCr &
                "*svr:RESET!                => Reset TVSServer connection." & vbLf & vbCr &
                "*svr:CARDS LIST?           => Get the list of recognized cards." & vbLf & vbCr &
                "*svr:CARDINFO(n)?          => Get the information of number n card." & vbLf & vbCr &
                "*svr:ONLINEINFO(c,ch)?     => Get some info about channel number ch of cards number c." & vbLf & vbCr &
                "*svr:STARTSAVE(c,ch)       => Start Saving data on channel numner ch of cards number c." & vbLf & vbCr &
                "*svr:STOPSAVE(c,ch)        => Stop Saving data on channel numner ch of cards number c." & vbLf & vbCr &
                "*svr:ONLINEPLAY(c,ch)      => Start sending data of channel numner ch of cards number c on specified udp port" & vbLf & vbCr &
                "*svr:STOPONLINEPLAY(c,ch)  => Stop sending data of channel numner ch of cards number c on specified udp port" & vbLf & vbCr &
                "*svr:STARTDC(c,ch)         => Start sending dc of channel numner ch of cards number c on specified udp port" & vbLf & vbCr &
                "*svr:STOPDC(c,ch)          => Stop sending data of channel numner ch of cards number c on specified udp port" & vbLf & vbCr &
                "*svr:SETSAVEMODE(c,ch,mode)=> change saving mode of specified channel & card to (HOOK or HOX or DEFHOX or VOX or NONE)" & vbLf & vbCr &
                "*svr:SETLOGON!             => Log All output and input messages" & vbLf & vbCr &
                "*svr:SETLOGOFF!            => Don't Log any output and input messages" & vbLf & vbCr &
                "*svr:START TIME ADJUSTING! => Start adjusting Arshice server time by fsk cid." & vbLf & vbCr &
                "*svr:STOP TIME ADJUSTING!  => Stop adjust Arshice server time by fsk cid." & vbLf & vbCr &
                "*svr:TIME ADJUSTING?       => return adjusting Arshice server time by fsk cid status." & vbLf & vbCr &
                "*svr:TOTALRESET!!          => Reset TVSUtlis,TVSserver,NorvivexHelper connections & etc." & vbLf & vbCr &
                "*svr:PERFORMANCE?          => Get the comnputer os version, available virtual & phisical memorry & etc." & vbLf & vbCr &
                "*svr:GETSAVEMODE(c,ch)     => get saving mode of specified channel & card.(HOOK or HOX or DEFHOX or VOX or NONE)" & vbLf & vbCr &
                "*svr:REALIGN(n)            => Realign number n card." & vbLf & vbCr &
                "*svr:DUALE1(TRUE)          => Make e1 cards to 30 channels." & vbLf & vbCr &
                "*svr:DUALE1(FALSE)         => Make dual e1 cards to 60 channels." & vbLf & vbCr &
                "*svr:ABOUT?                => Get NorvivexHelper Version." & vbLf & vbCr &
                "*svr:RSTIME?               => Get server Start time, Current tiem, Connections duration " & vbLf & vbCr &
                "*svr:ERRORS?               => Get Connection errors." & vbLf & vbCr &
                "*SEND(ip,Message)          => Send text Message to specified ip." & vbLf & vbCr &
                "*CLIENTS LIST?             => Get the list of Clients." & vbLf & vbCr &
                "*RESEARCH ALL!             => ReSearch All Number from PhoneBook." & vbLf & vbCr &
                "*CHANGESTATE!              => apply all save modes to approperiate recorders." & vbLf & vbCr &
                "*START TIME ADJUSTING!     => Start adjusting Arshice server time by fsk cid." & vbLf & vbCr &
                "*STOP TIME ADJUSTING!      => Stop adjust Arshice server time by fsk cid." & vbLf & vbCr &
                "*TIME ADJUSTING?           => return adjusting Arshice server time by fsk cid status." & vbLf & vbCr &
                "*LOGOUT!                   => LogOut From NorvivexHelper." & vbLf & vbCr &
                "*PHONEBOOK REMINDER?       => Get CallInfo PhoneBookId Filed Updating Status." & vbLf & vbCr &
                "*ENABLELOG!               => Enable logging for debug mode." & vbLf & vbCr &
                "*ABOUT?                    => Get ObneTor Version." & vbLf & vbCr &
                "*NOTE: " & vbLf & vbCr &
                "*In hyperterminal use 'Simplified Arabic Fixed' font." & vbLf & vbCr)

    End Sub
    ''' <summary>
    ''' Pads or cuts msg to exactly size-1 characters. For example, FormatMsg("EventName", 17)
    ''' copies the 9 letters and appends 7 spaces, giving 16 characters. msg is only read.
    ''' </summary>
    Public Function FormatMsg(ByRef msg As String, ByVal size As Short) As String
        Dim res As String = ""
        Dim n As Short
        For n = 1 To size - 1
            If n <= msg.Length Then
                res += msg(n - 1)
            Else
                res += " "
            End If
        Next
        Return res
    End Function
    Private Sub IntroduceFormat()
        ' Queues a time stamp and the fixed-width column header. Because it goes through GiveMsg,
        ' calling it from SendToClient only enqueues and does not recurse into sending.
        GiveMsg("*" + Now.ToShortDateString + " " + Now.Hour.ToString + ":" + Now.Minute.ToString + ":" + Now.Second.ToString & vbLf & vbCr & "* C |Ch |" + FormatMsg("EventName", 17) + "|" + FormatMsg("EventType", 19) + "|EventData" & vbTab & "." & vbLf & vbCr)
    End Sub

    ''' <summary>
    ''' Reads every channel with a non-null save mode from the database and sends each one a
    ''' SETSAVEMODE command through RecordServer. A failure on one row is reported and the loop
    ''' continues with the next row.
    ''' </summary>
    Private Sub ChangeState()


        Dim cn As SqlClient.SqlConnection = Nothing
        Dim dr As SqlClient.SqlDataReader
        Dim sqlcnd As SqlClient.SqlCommand
        Try

            Dim sqlCon As New clsSQLConnection
            cn = sqlCon.ConnectToDB(cn, "NorvivexCo")
            sqlcnd = New SqlClient.SqlCommand("SELECT rs.ServerName as ServerName, c.CardNum as CardNum, ch.ChannelNum as ChannelNum, ch.SaveMode as SaveMode  FROM OfflineChannel ch INNER JOIN  OfflineCard c ON ch.CardID = c.CardID INNER JOIN  OfflineRecordServers rs ON rs.ServerID = ch.RecordServerID  WHERE(Not (ch.SaveMode Is NULL)) ", cn)

            ' CloseConnection ties the connection's lifetime to the reader. The Finally block
            ' still closes cn if it is open.
            dr = sqlcnd.ExecuteReader(CommandBehavior.CloseConnection)

            Dim sChannelNum As String = ""
            Dim sCardNum As String = ""
            Dim sSaveMode As String = ""
            Dim sServerName As String = ""
            If dr.HasRows = True Then
                While dr.Read()
                    sServerName = dr("ServerName")
                    sChannelNum = dr("ChannelNum").ToString()
                    sCardNum = dr("cardNum").ToString()
                    sSaveMode = dr("SaveMode").ToString()
                    Try
                        ' Server names are upper-cased with spaces removed, the same normalisation
                        ' GetCommand applies to typed server names.
                        sServerName = UCase(sServerName.Replace(" ", ""))
                        RecordServer(sServerName, "SETSAVEMODE(" & sCardNum & "," & sChannelNum & "," & sSaveMode & ")")
                    Catch ex As Exception
                        GiveMsg("CHANGESTATE:" & ex.Message.Replace(".", " ") & "." & vbLf & vbCr)

                    End Try

                End While

            End If
            Return

        Catch ex As Exception
            GiveMsg("CHANGESTATE:" & ex.Message.Replace(".", " ") & "." & vbLf & vbCr)
            Return
        Finally
            If Not cn Is Nothing AndAlso cn.State <> ConnectionState.Closed Then cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Blocks until both worker threads have ended. Enable must have started them first.
    ''' </summary>
    Public Sub Join()

        m_trMsgs.Join()
        m_trProccess.Join()

    End Sub
    Public ReadOnly Property Connected() As Boolean
        Get
            Return IIf(Not m_Client Is Nothing, m_Client.Connected, False)
        End Get
    End Property

    ''' <summary>
    ''' Reading this property has a side effect. If the socket is no longer connected, it closes the
    ''' session and wakes both worker threads so they can see DisConnect and exit. It then reports
    ''' whether the sender thread is still running.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            If m_Client.Connected = False Then
                m_state = enmClientstate.DisConnect
                Me.Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()
            End If

            Return m_trMsgs.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True starts the sender thread, queues the greeting, arms the first socket
            ' read and starts the command thread, in that order. Setting False marks the session
            ' disconnected and wakes both threads.
            If Value = True Then

                Try
                    If Not m_trMsgs.IsAlive Then
                        m_trMsgs.Start()

                        WellCome()
                        If m_arResult Is Nothing OrElse m_arResult.IsCompleted Then
                            ar_Command()
                        End If
                        If Not m_trProccess.IsAlive Then

                            m_trProccess.Start()
                        End If
                    End If
                Catch ex As Exception
                    ' A .NET Thread cannot be started twice, so the fallback builds a fresh sender
                    ' thread before starting it again.
                    Try
                        If Not mdlmain.g_main Is Nothing Then mdlmain.g_main.m_l.Addlog(ex.Message + " in Enable a Client (first)")
                        m_trMsgs = New Thread(AddressOf Me.tr_Client)
                        m_trMsgs.Start()

                        Try
                            If Not m_arResult Is Nothing AndAlso m_arResult.IsCompleted Then
                                ar_Command()
                            End If
                        Catch ex_3 As Exception
                            If Not mdlmain.g_main Is Nothing Then mdlmain.g_main.m_l.Addlog(ex_3.Message + " in Enable a Client (second)")
                        End Try
                    Catch ex2 As Exception
                        If Not mdlmain.g_main Is Nothing Then mdlmain.g_main.m_l.Addlog(ex2.Message + " in Enable a Client (Last) , so close the connection ")
                        ' If even the fallback fails, the socket is closed so the session does not
                        ' linger half-started.
                        If Not m_Client Is Nothing Then
                            If m_Client.Connected = True Then
                                m_Client.Close()
                            End If
                        End If
                    End Try
                End Try
            Else

                m_state = enmClientstate.DisConnect
                Me.Close()
                m_evtMsgs.Set()
                m_evtCommand.Set()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Writes one message in code page 1256 and returns True on success. On an exception it retries
    ''' while the socket is connected and gives up once nTry exceeds 6. Starting from 0, that means
    ''' the eighth consecutive failure logs the error, appends it to m_sErrors and returns False.
    ''' </summary>
    Private Function SendToClient(ByVal sMsg As String) As Boolean
        Dim bMsg() As Byte
        Dim nTry As Short = 0
        While True
            Try
                bMsg = Encoding.GetEncoding(1256).GetBytes(sMsg)
                stream = m_Client.GetStream
                stream.Write(bMsg, 0, bMsg.Length)
                nSend = ((nSend + 1) Mod 50)
                If nSend = 0 Then
                    Call IntroduceFormat()
                End If
                Return True
            Catch ex As Exception
                If nTry > 6 Or Not m_Client.Connected Then
                    mdlmain.g_main.m_l.Addlog(ex.Message + " in sending msg to client")
                    m_sErrors = m_sErrors & ex.Message & " in sending :" & vbLf & vbCr & sMsg & "|"
                Else
                    mdlmain.g_main.m_l.Addlog(ex.Message + " in sending msg to client so,retry")
                    nTry += 1
                    GoTo 20
                End If
                Return False
            End Try
            Exit While
20:
        End While
    End Function
    ''' <summary>
    ''' Tells the shared client list whether this IP logged out or merely disconnected. It must read
    ''' m_state before overwriting it with DisConnect. Exceptions are swallowed so Close can be
    ''' called from any path.
    ''' </summary>
    Public Sub Close()
        Try
            If m_state = enmClientstate.LogOut Then
                mdlmain.g_main.m_Server.Clients.LogOut(m_myip)
            Else
                mdlmain.g_main.m_Server.Clients.DisConnect(m_myip)
            End If
            m_state = enmClientstate.DisConnect

            m_Client.Close()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Completes one asynchronous read. nR = 0 means the peer closed the stream, so the socket is
    ''' closed and no new read is armed. Otherwise the chunk is decoded, echoed and queued, and the
    ''' next read is started.
    ''' </summary>
    Private Sub ar_CommandCallBack(ByVal ar As IAsyncResult)
        Dim sCommand As String
        Dim nR As Integer
        Try

            If Not m_Client.Connected Then
                Exit Sub
            End If
            nR = m_Client.GetStream().EndRead(ar)
            If nR > 0 Then
                sCommand = Encoding.GetEncoding(1256).GetString(bytes, 0, nR)
                System.Array.Clear(bytes, 0, 1024)

                ' Only single-byte chunks, as typed keystrokes usually are, get echoed. A CR is
                ' echoed as CR LF, and during password entry each key is echoed as "*". Longer
                ' chunks are queued without echo.
                If nR = 1 Then
                    If Asc(sCommand) = 13 Then
                        sCommand = sCommand & vbLf

                        GiveMsg(sCommand)
                    ElseIf m_state = enmClientstate.inGetPassowrd Then
                        GiveMsg("*")
                    Else
                        GiveMsg(sCommand)
                    End If
                End If

                GiveCommand(sCommand)
            Else
                m_Client.Close()
                Exit Sub
            End If
            ' Re-arming only after the buffer has been consumed keeps at most one read outstanding
            ' on the shared bytes array.
            ar_Command()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Starts a read of up to 1024 bytes into bytes. It returns False without reading once the
    ''' session is disconnected, which ends the read chain.
    ''' </summary>
    Private Function ar_Command() As Boolean
        nbytes = 1024

        Try
            If m_state = enmClientstate.DisConnect Then
                Return False
            End If

            m_arResult = m_Client.GetStream().BeginRead(bytes, 0, (nbytes), New AsyncCallback(AddressOf ar_CommandCallBack), Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Handles commands that have no "server:" prefix. sS is the upper-cased, space-free form and
    ''' msg is the original line. Every recognised case returns True. Anything that leaves the
    ''' Select, including cases whose body does not return, gets the unknown-command reply.
    ''' </summary>
    Private Function ArchiveServer(ByRef sS As String, ByRef msg As String)

        Dim i As Integer
        Dim sErrorList() As String
        Dim sSyncTime As String
        Select Case sS
            Case "?"
                IntroduceCommands()
                Return True
            Case "؟"
                IntroduceCommands()
                Return True
            Case "ABOUT?"
                GiveMsg(" ObneTor Version : 1390/11/29" & vbLf & vbCr & " use arabic(windows) encoder(1256)." & vbLf & vbCr)
                Return True
            Case "LOGOUT!"
                m_state = enmClientstate.LogOut
                Me.Close()
                Return True
            Case "CLIENTSLIST?"
                GiveMsg("Archive Server CLIENTS LIST : " & vbLf & vbCr & g_main.m_Server.Clients.GetFormatedList(enmClientstate.Unknown).Replace(".", "-") & "." & vbLf & vbCr)
                Return True
            Case "RESEARCHALL!"
            Case "SERVERSSTATUS?"
                GiveMsg("Archive Server RECORDS SERVERS STATUS: " & vbLf & vbCr & g_main.RecordsServersMGR.AllTimes & "." & vbLf & vbCr)
                Return True
            Case "STARTTIMEADJUSTING!"
                g_Setting.m_bTAArchive = True
                g_Setting.SaveSetting()
                GiveMsg("Start time adjusting on Archive Server successfully." & vbLf & vbCr)
                Return True
            Case "UPDATEADJUSTING!"
                g_Setting.GetSetting(Nothing)
                GiveMsg("Stop time adjusting on Archive Server successfully." & vbLf & vbCr)
                Return True
            Case "STOPTIMEADJUSTING!"
                g_Setting.m_bTAArchive = False
                g_Setting.SaveSetting()
                GiveMsg("Stop time adjusting on Archive Server successfully." & vbLf & vbCr)
                Return True
            Case "TIMEADJUSTING?"
                GiveMsg(" Archive Server :" & g_Setting.m_bTAArchive.ToString() & vbLf & vbCr & " Record Server  :" & g_Setting.m_bTARecorder.ToString() & "." & vbLf & vbCr)
                Return True

            Case "TIME?"
                GiveMsg("Archive Server START TIME      : " + g_main.m_Server.m_StartTime.ToShortDateString.Replace(".", "/") + " " + g_main.m_Server.m_StartTime.Hour.ToString + ":" + g_main.m_Server.m_StartTime.Minute.ToString + ":" + g_main.m_Server.m_StartTime.Second.ToString + vbLf & vbCr & " CURRENT TIME    : " + Now.ToShortDateString.Replace(".", "/") + " " + Now.Hour.ToString + ":" + Now.Minute.ToString + ":" + Now.Second.ToString + "." + vbLf & vbCr)
                Return True
            Case "PHONEBOOKREMINDER?"
                GiveMsg(g_main.UpdatePhoneBook.Remider.ToString & "." & vbLf & vbCr)
                Return True
            Case "ERRORS?"
                ' m_sErrors entries end with "|", so the split leaves an empty last piece. For
                ' "a|b|" the array is ("a","b",""). The loop prints "1:a" and "2:b", and the final
                ' line uses the last element, here empty.
                If m_sErrors = "" Then
                    GiveMsg("ERRORS : No Error." & vbLf & vbCr)
                Else
                    sErrorList = m_sErrors.Split("|")
                    For i = LBound(sErrorList) To UBound(sErrorList) - 1
                        GiveMsg(((i + 1).ToString) & ":" & sErrorList(i) & vbLf & vbCr)
                    Next
                    GiveMsg("ERRORs : " & vbLf & vbCr & sErrorList(i) & "." & vbLf & vbCr)
                End If
                Return True

            Case "CLIENTSCOUNT?"
                GiveMsg("Centralizer Server ACTIVE CLIENTS COUNT : " & (mdlmain.g_main.m_Server.Clients.ClientsCount).ToString & "." & vbLf & vbCr)
                Return True

            Case "CHANGESTATE!"
                Call ChangeState()

                Return True
            Case "ENABLELOG!"
                Try
                    ' This toggles the debug log rather than only enabling it, so sending the
                    ' command twice turns logging back off.
                    mdlmain.g_main.m_dbglg.m_enable = Not mdlmain.g_main.m_dbglg.m_enable
                    GiveMsg("Centralizer Logging status : " & mdlmain.g_main.m_dbglg.m_enable.ToString)
                Catch ex As Exception

                End Try
                Return True

            Case Else
                ' SEND and GETLOGS are forwarded with the original text in msg, so the message
                ' body keeps its case and spaces.
                If sS.Contains("SEND(") And sS.Contains(")") And sS.Contains(",") Then
                    mdlmain.g_main.m_Server.Clients.SendMsg(m_myip, sS, msg)
                    Return True

                ElseIf sS.Contains("GETLOGS(") And sS.Contains(")") Then
                    mdlmain.g_main.m_Server.Clients.GetLogs(m_iId.ToString, m_myip, sS, msg)
                    Return True

                ElseIf sS.Contains("SYNCALL(") And sS.Contains(")") Then

                    ' Strips the punctuation and the SYNCALL( wrapper. For example,
                    ' "SYNCALL(0303140509)!" leaves "0303140509" as the sync value.
                    sS = sS.Replace("!", "")
                    sS = sS.Replace("?", "")
                    sS = sS.Replace("؟", "")
                    sS = sS.Replace("SYNCALL(", "")
                    sS = sS.Replace(")", "")
                    mdlmain.g_main.RecordsServersMGR.SyncAll(sS)
                    GiveMsg("Syncronize All of Connected Record Server To : " & sS + vbLf & vbCr + "." & vbLf & vbCr)
                    Return True
                ElseIf sS.Contains("SYNCALL") And Not sS.Contains(")") Then
                    ' Without an argument, the current time is used as MMddHHmmss. For example, 3
                    ' March at 14:05:09 gives "0303140509".
                    Dim sTimeParts(4) As String
                    sTimeParts(0) = Now.Month.ToString("00")
                    sTimeParts(1) = Now.Day.ToString("00")
                    sTimeParts(2) = Now.Hour.ToString("00")
                    sTimeParts(3) = Now.Minute.ToString("00")
                    sTimeParts(4) = Now.Second.ToString("00")

                    sSyncTime = String.Concat(sTimeParts)
                    mdlmain.g_main.RecordsServersMGR.SyncAll(sSyncTime)
                    GiveMsg("Syncronize All of Connected Record Server To : " & sSyncTime + vbLf & vbCr + "." & vbLf & vbCr)
                    Return True
                End If

        End Select
        GiveMsg("Archive Server UNKNOWN COMMAND, Type ? And Press Enter for help." & vbLf & vbCr)
        Return True

    End Function
    ''' <summary>
    ''' Forwards sS to the named record server, prefixed with this client's id and that server's
    ''' delimiter. An unknown or inactive server name only produces an UNKNOWN HOST reply. In both
    ''' cases the function returns True.
    ''' </summary>
    Private Function RecordServer(ByVal SServer As String, ByVal sS As String) As Boolean

        If mdlmain.g_main.isAlive(SServer) = True Then
            mdlmain.g_main.RecordsServersMGR(SServer).SendCommand(m_iId.ToString & mdlmain.g_main.RecordsServersMGR(SServer).sAnsDel & sS)

            If sS.Contains("ONLINEPLAY(") Then
                Dim sCardNum As String = ""
                Dim sChannelNum As String = ""

                ' Removing "ONLINEPLAY" leaves "STOP" in front for STOPONLINEPLAY. For example,
                ' "STOPONLINEPLAY(2,5)" becomes "STOP2,5", which takes the stop branch and is
                ' reduced to card 2, channel 5.
                sS = sS.Replace("ONLINEPLAY", "").Replace("?", "").Replace("(", "").Replace(")", "")
                If Not sS.Contains("STOP") Then

                    Dim s() As String = sS.Split(",")
                    sCardNum = s(0)
                    sChannelNum = s(1)
                    m_sLogs &= sCardNum & "|" & sChannelNum & "|" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & ":" & SServer & "=>" & sS & vbLf & vbCr
                    ' Broadcasts the request to all clients. The IP's dots become "-" because "."
                    ' ends a message in this protocol.
                    mdlmain.g_main.m_Server.SendMsgToClients("", "Archive Server=>**" & sCardNum & "|" & sChannelNum & "|WantStartOnlinePlay|" & m_myip.ToString.Replace(".", "-") & "|" & SServer & "|" & sS & "|" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & "." & vbLf & vbCr)
                Else
                    sS = sS.Replace("STOP", "")
                    Dim s() As String = sS.Split(",")
                    sCardNum = s(0)
                    sChannelNum = s(1)
                    m_sLogs &= sCardNum & "|" & sChannelNum & "|" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & ":" & SServer & "=>" & sS & vbLf & vbCr
                    mdlmain.g_main.m_Server.SendMsgToClients("", "Archive Server=>**" & sCardNum & "|" & sChannelNum & "|WantStopOnlinePlay|" & m_myip.ToString.Replace(".", "-") & "|" & SServer & "|" & sS & "|" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & "." & vbLf & vbCr)
                End If
            End If
            Return True
        End If
        GiveMsg(" UNKNOWN HOST: " & SServer & "." & vbLf & vbCr)
        Return True
    End Function

    ''' <summary>
    ''' Normalises a complete line to upper case without spaces. A "server:command" form splits at
    ''' the first ":", so "svr:cards list?" gives server "SVR" and command "CARDSLIST?". A line with
    ''' nothing before the colon yields one part and goes to ArchiveServer unchanged.
    ''' </summary>
    Private Function GetCommand(ByVal sS As String) As Boolean
        mdlmain.g_main.m_dbglg.Addlog("GetCommand:" + sS + "+++***")
        Try
            Dim sCom As String = sS
            sS = UCase(sS).Replace(" ", "")
            Dim sServer As String = ""
            If sCom.Contains(":") = True Then
                Dim s() As String = sS.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
                If s.Length = 2 Then
                    sServer = s(0)
                    sS = s(1)
                End If
            End If
            If sServer.Length = 0 Then
                Return ArchiveServer(sS, sCom)
            Else
                Return RecordServer(sServer, sS)
            End If
        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message + " in get command")
            GiveMsg("COMMAND ERROR:" & ex.Message.Replace(".", " ") & "." & vbLf & vbCr)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Advances the login state machine. The user name and password are compared case-insensitively
    ''' against fixed values, and three failures in a step close the socket. Only an Autenticated
    ''' session reaches GetCommand. A False return, which only comes from an exception here, ends
    ''' tr_ProccessCommand.
    ''' </summary>
    Private Function CheckInputes(ByVal sS As String) As Boolean
        Try
            Select Case m_state
                Case enmClientstate.inGetUserName
                    m_sUserName = sS
                    If m_sUserName.Length >= 1 AndAlso UCase(m_sUserName) = "NORVIVEX" Then
                        m_state = enmClientstate.inGetPassowrd
                        m_nTry = 0
                        Thread.Sleep(200)
                        GiveMsg("*Please Enter your Password." & vbLf & vbCr)
                    Else
                        m_nTry = m_nTry + 1
                        If m_nTry >= 3 Then
                            ' SendToClient is called directly rather than queued, so the refusal
                            ' is written before the socket is closed on the next line.
                            SendToClient("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!." & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect username In " & m_nTry.ToString & "'th attemps." & vbLf & vbCr)
                            m_sUserName = ""
                        End If
                    End If

                Case enmClientstate.inGetPassowrd
                    m_sPassword = sS
                    If m_sPassword.Length >= 1 AndAlso UCase(m_sPassword) = "CHANGE_ME" Then
                        m_state = enmClientstate.Autenticated
                        ' The IP is registered in the shared client list only if it is not already
                        ' present, so several sessions from one address log in once.
                        If g_main.m_Server.Clients.CheckIP(m_myip) = False Then
                            g_main.m_Server.Clients.LogIn(m_myip)
                        End If
                        Call IntroduceFormat()
                        Call IntroduceHelp()
                    Else
                        m_nTry = m_nTry + 1
                        If m_nTry >= 3 Then
                            SendToClient("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!." & vbLf & vbCr)
                            m_Client.Close()
                        Else
                            GiveMsg("*!! Sorry ,Incorrect password In " & m_nTry.ToString & "." & vbLf & vbCr)

                            m_sPassword = ""
                        End If
                    End If
                Case enmClientstate.Autenticated
                    Return GetCommand(sS)

            End Select
            Return True
        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message + " in check inputs")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Command worker. It waits for fragments, joins them until a CR arrives, then hands the text
    ''' before that CR to CheckInputes. For example, "AB" followed by "C\r\n" produces "ABC". It
    ''' runs until the state becomes DisConnect, Rejected or Unknown.
    ''' </summary>
    Private Sub tr_ProccessCommand()
        Dim sReceive As String = ""
        g_main.m_dbglg.Addlog("tr_ProccessCommand")
        Do While m_state <> enmClientstate.DisConnect And m_state <> enmClientstate.Rejected And m_state <> enmClientstate.Unknown
            g_main.m_dbglg.Addlog("tr_ProccessCommand:in")

            Try
                m_mutexCommand.WaitOne()
                If m_qCommands.Count <= 0 Then

                    ' The event is reset while the mutex is held, so a GiveCommand that comes
                    ' later still sets it and the WaitOne below returns.
                    m_evtCommand.Reset()

                    m_mutexCommand.ReleaseMutex()
                    m_evtCommand.WaitOne()

                Else
                    m_mutexCommand.ReleaseMutex()
                End If

                ' Close paths set the event without queuing anything. This check stops the thread
                ' before it tries to dequeue from an empty queue.
                If m_state = enmClientstate.DisConnect Then
                    Exit Sub
                End If
                sReceive = m_qCommands.Dequeue()

                If sReceive.Contains(vbCr) Then
                    m_sCommand = m_sCommand & sReceive.Substring(0, sReceive.IndexOf(vbCr))

                    If CheckInputes(m_sCommand) = False Then
                        m_state = enmClientstate.Unknown
                        Exit Sub
                    End If
                    m_sCommand = ""
                Else

                    m_sCommand = m_sCommand & sReceive
                End If
            Catch ex As Exception
                g_main.m_l.Addlog(ex.Message + " in proccess commands")
            End Try
        Loop


    End Sub
    ''' <summary>
    ''' True while the session is still in login or authenticated use, meaning it has not been
    ''' closed, logged out or rejected.
    ''' </summary>
    Private Function CheckState() As Boolean

        Return m_state = enmClientstate.Autenticated Or m_state = enmClientstate.inGetPassowrd Or m_state = enmClientstate.inGetUserName
    End Function
    ''' <summary>
    ''' Sender worker. It waits on the message queue and writes each item with SendToClient. It
    ''' stops when the state leaves the live states or the socket drops. A failed send on a
    ''' still-connected live session is skipped. On exit it always marks the session disconnected
    ''' and closes it.
    ''' </summary>
    Private Sub tr_Client()
        Dim sMsg As String = ""
        g_main.m_dbglg.Addlog("tr_Client:Main")
        Try
            stream = m_Client.GetStream

        Catch ex As Exception
            m_state = enmClientstate.DisConnect
        End Try
        Do While m_state <> enmClientstate.DisConnect And m_state <> enmClientstate.Rejected
            g_main.m_dbglg.Addlog("tr_Client:Main:in")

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
                    Exit Do
                End If
                sMsg = m_qMsgs.Dequeue()
                If Not SendToClient(sMsg) Or Not Me.CheckState() Then
                    If Not Me.CheckState() OrElse (Not m_Client Is Nothing AndAlso m_Client.Connected = False) Then

                        Exit Do

                    End If
                End If

            Catch ex As Exception
                g_main.m_l.Addlog(ex.Message + " in tr_client")
            End Try


        Loop
        Try
            m_state = enmClientstate.DisConnect
            Me.Close()
        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message + " in close connection")
        End Try


    End Sub
    ''' <summary>
    ''' Prepares the threads, queues, events and mutexes without starting anything. Setting Enable
    ''' to True starts the session. The peer IP stays Nothing until WellCome runs.
    ''' </summary>
    Public Sub New(ByRef m As TcpClient, ByVal id As ULong)
        m_trMsgs = New Thread(AddressOf Me.tr_Client)
        m_trProccess = New Thread(AddressOf Me.tr_ProccessCommand)
        m_state = enmClientstate.inGetUserName
        m_Client = m
        m_qMsgs = New Queue
        ' The queues are wrapped with Queue.Synchronized, so Enqueue and Dequeue are thread-safe
        ' even where no mutex is held.
        m_qMsgs = Queue.Synchronized(m_qMsgs)

        m_qCommands = New Queue
        m_qCommands = Queue.Synchronized(m_qCommands)

        m_evtMsgs = New ManualResetEvent(False)
        m_evtCommand = New ManualResetEvent(False)

        ' Both mutexes are created unowned (False), so the first WaitOne from any thread succeeds
        ' immediately.
        m_mutex = New Mutex(False)
        m_mutexCommand = New Mutex(False)
        m_iId = id
        m_myip = Nothing
    End Sub
End Class
