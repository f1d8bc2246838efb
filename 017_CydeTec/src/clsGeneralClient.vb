' Maintains a TCP session with one server on three background threads. tr_Connect repeatedly
' connects and reads, passing each received chunk to GiveMsg. tr_Msg drains that queue into
' DecodeMsg, and tr_Command writes queued commands to the same socket. DecodeMsg rebuilds message
' parts, answers login prompts, reports state and log lines to the parent form through
' BeginInvoke, and hands reply lines to clsCommandsMgr so callers waiting on a clsCommand can be
' released. Each queue is guarded by a mutex plus a manual-reset event, and all three loops share
' one m_bStop flag; Option Compare Text makes the = and Select Case string comparisons
' case-insensitive.
Option Compare Text
Imports System.Net.Sockets
Imports System.Text
Imports System.Collections.ObjectModel
Imports System.Threading

''' <summary>
''' Owns the socket, both queues and the worker threads for one server; Connect(sServer) starts
''' everything and DisConnect or Dispose stops it.
''' </summary>
Public Class clsGeneralClient
    Implements IDisposable
    Private m_Parent As CydeTec.frmTelnet

    ''' <summary>
    ''' Default port only; the constructor always overwrites it with its Port argument.
    ''' </summary>
    Private m_port As Int32 = 2022

    Private m_trConnect As Threading.Thread
    Private m_trMsg As Threading.Thread
    Private m_trCommand As Threading.Thread
    ''' <summary>
    ''' Received text chunks, wrapped by Queue.Synchronized in the constructor; GiveMsg writes it
    ''' and tr_Msg reads it.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Outgoing command strings, each already ending in a carriage return; Command peeks the head,
    ''' writes it and only then dequeues it.
    ''' </summary>
    Private m_qCommand As Queue
    Private m_qExpected As New Queue(Of String)
    ''' <summary>
    ''' Guards tr_Msg's check-then-reset of m_evtMsgs against GiveMsg's enqueue-then-set, so a chunk
    ''' arriving between the empty check and the wait still leaves the event set.
    ''' </summary>
    Private m_mutex As Threading.Mutex
    Private m_evtMsgs As Threading.ManualResetEvent
    ''' <summary>
    ''' Same role as m_mutex, for m_qCommand and m_evtCommand.
    ''' </summary>
    Private m_mutexCommand As New Threading.Mutex(False)
    Private m_evtCommand As New Threading.ManualResetEvent(False)
    Private m_timer As Threading.Timer
    ''' <summary>
    ''' Shared by all three loops and written by every Enable setter, so enabling any one clears it
    ''' for all, and disabling any one makes every loop end at its next check.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private m_client As TcpClient
    ''' <summary>
    ''' Unfinished text after the last separator, carried into the next DecodeMsg call.
    ''' </summary>
    Private m_sMsg As String = ""

    Private m_LogMgr As clsLogMgr

    ''' <summary>
    ''' Updated with Interlocked.Add and zeroed when the welcome banner is decoded.
    ''' </summary>
    Private m_nResBytes As Int64 = 0
    Private m_nSentBytes As Int64 = 0
    ''' <summary>
    ''' Stays DateTime.MinValue until the welcome banner arrives, so TimeElapsed shows 00:00:00
    ''' until then.
    ''' </summary>
    Private m_dstarttime As DateTime = Nothing
    Private m_objdstarttime As New Object
    Private m_sServer As String
    Private m_CommandMgr As clsCommandsMgr
    ''' <summary>
    ''' Connection attempts since the last successful connect; Connect resets it once the stream is
    ''' open, and tr_Connect passes it to the form after each attempt.
    ''' </summary>
    Private m_Count As Int32 = 0

    Private m_Channels As clsChannels

    Private m_dConnectTime As DateTime
    ''' <summary>
    ''' Characters that end one message part in DecodeMsg.
    ''' </summary>
    Private sep() As Char = {".", "$"}

    ''' <summary>
    ''' Sends "?" as a tracked command and blocks the caller for up to 2 seconds until
    ''' clsCommandsMgr.Answer signals it. If no matching reply arrives in time, the result is
    ''' clsCommand.NoAnswer. "UnKnown" is returned only when the command could not be created or
    ''' something throws.
    ''' </summary>
    Public ReadOnly Property Help() As String
        Get
            Try
                Dim oComd As clsCommand = AddCommand("?")
                If Not oComd Is Nothing Then
                    oComd.WaitHandle.WaitOne(2000, False)
                    Return oComd.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try

        End Get
    End Property


    ''' <summary>
    ''' Formats the time since the welcome banner as hh:mm:ss, with a day count in front after 24
    ''' hours. For example, 1 day 2 h 3 min 4 s gives "1day(s) and 02:03:04"; the hours shown are
    ''' only what remains after whole days.
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime
                Try
                    If m_dstarttime = Nothing Then
                        Return "00:00:00"
                    Else

                        Dim ts As TimeSpan = Now - m_dstarttime
                        If ts.Days > 0 Then
                            Return ts.Days.ToString & "day(s) and " & _
                            ts.Hours.ToString("00") & _
                                        ":" & ts.Minutes.ToString("00") & _
                                        ":" & ts.Seconds.ToString("00")
                        Else
                            Return ts.Hours.ToString("00") & _
                                        ":" & ts.Minutes.ToString("00") & _
                                        ":" & ts.Seconds.ToString("00")
                        End If
                    End If
                Catch ex As Exception
                    Return "Error:" & ex.Message
                End Try
            End SyncLock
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
    ''' The getter reports whether the connect thread is running. Setting True clears m_bStop and
    ''' starts a new background tr_Connect unless one is alive. Setting False sets m_bStop, closes
    ''' the socket and waits up to 1 second for the thread.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Get
            If (Not m_trConnect Is Nothing AndAlso m_trConnect.IsAlive) Then
                Return True
            Else
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)
            If (value = True) Then
                m_bStop = False
                If (m_trConnect Is Nothing) OrElse Not m_trConnect.IsAlive Then
                    If (Not (m_trConnect Is Nothing)) AndAlso m_trConnect.IsAlive Then
                        Try
                            m_trConnect.Join(500)
                        Catch ex As Exception

                        End Try
                        If (m_trConnect.IsAlive = True) Then
                            Exit Property
                        End If
                    End If
                    Try
                        m_trConnect = New Threading.Thread(AddressOf tr_Connect)
                        m_trConnect.IsBackground = True
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_LogMgr.Addlog(ex.Message & " in starting connection thread", enmLogState.high)
                    End Try
                End If
            Else
                m_bStop = True
                Try

                    ' Closing the client makes ns.Read in Connect return or throw, which lets the
                    ' connect thread leave its read loop. Errors here, for example when no client
                    ' exists yet, are ignored.
                    m_client.Close()
                    m_Count = 0
                    m_Channels.DisConnectAll()
                Catch ex As Exception

                End Try
                If (Not (m_trConnect Is Nothing)) AndAlso m_trConnect.IsAlive Then
                    m_trConnect.Join(1000)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Uses the same start pattern as EnableConnection, for tr_Msg. On False it sets m_bStop, wakes
    ''' the thread, disposes m_timer if present and waits up to 1 second.
    ''' </summary>
    Public Property EnableMsg() As Boolean
        Get
            If (Not m_trMsg Is Nothing AndAlso m_trMsg.IsAlive) Then
                Return True
            Else
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_bStop = False

                If (m_trMsg Is Nothing) OrElse Not (m_trMsg.IsAlive) Then
                    If (Not (m_trMsg Is Nothing)) AndAlso m_trMsg.IsAlive Then
                        Try
                            m_trMsg.Join(500)
                        Catch ex As Exception

                        End Try
                        If (m_trMsg.IsAlive = True) Then
                            Exit Property
                        End If
                    End If
                    Try

                        m_trMsg = New Threading.Thread(AddressOf tr_Msg)
                        m_trMsg.IsBackground = True
                        m_trMsg.Start()
                    Catch ex As Exception
                        m_LogMgr.Addlog(ex.Message & " in starting message thread", enmLogState.high)
                    End Try
                End If
            Else
                m_bStop = True
                ' Without this Set, a tr_Msg blocked on an empty queue would never see m_bStop,
                ' and the Join below would simply time out.
                m_evtMsgs.Set()
                If Not (m_timer Is Nothing) Then
                    m_timer.Dispose()
                End If
                If (Not (m_trMsg Is Nothing)) AndAlso (m_trMsg.IsAlive = True) Then
                    m_trMsg.Join(1000)
                End If

            End If
        End Set
    End Property

    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same start pattern, for tr_Command. On False it wakes Command's wait and drops all
    ''' tracked commands without signalling their waiters, then waits up to 1 second for the thread.
    ''' </summary>
    Public Property EnableCommands() As Boolean
        Get
            If (Not m_trCommand Is Nothing AndAlso m_trCommand.IsAlive) Then
                Return True
            Else
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_bStop = False
                If (m_trCommand Is Nothing) OrElse Not (m_trCommand.IsAlive) Then
                    If (Not (m_trCommand Is Nothing)) AndAlso m_trCommand.IsAlive Then
                        Try
                            m_trCommand.Join(500)
                        Catch ex As Exception

                        End Try
                        If (m_trCommand.IsAlive = True) Then
                            Exit Property
                        End If
                    End If
                    Try

                        m_trCommand = New Threading.Thread(AddressOf tr_Command)
                        m_trCommand.IsBackground = True
                        m_trCommand.Start()
                    Catch ex As Exception
                        m_LogMgr.Addlog(ex.Message & " in starting command thread", enmLogState.high)
                    End Try
                End If
            Else
                m_bStop = True
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If (Not (m_trCommand Is Nothing)) AndAlso (m_trCommand.IsAlive = True) Then
                    m_trCommand.Join(1000)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs on the connect thread. It opens the socket, then blocks reading until the server closes
    ''' the connection (Read returns 0) or the read fails, typically because EnableConnection closed
    ''' the client. Each chunk is counted and queued through GiveMsg. A failed connect raises
    ''' SocketException, which is written to the console and returns normally, so tr_Connect treats
    ''' it like an ended session.
    ''' </summary>
    Public Sub Connect()
        Try
            ' Drops commands queued for a previous session, so the new one starts with the login
            ' exchange that DecodeMsg triggers.
            ClearCommands()
            m_client = New TcpClient(m_sServer, m_port)
            Dim ns As NetworkStream = m_client.GetStream()
            ' VB arrays take an upper bound, so 256 here means each read takes up to 257 bytes.
            Dim data As [Byte]() = New [Byte](256) {}

            ' String to store the response ASCII representation.
            Dim responseData As [String] = [String].Empty

            ' Loop to receive all the data sent by the client.
            m_Count = 0
            Do
                Try
                    Dim bytes As Int32 = ns.Read(data, 0, data.Length)
                    If bytes = 0 Then
                        Exit Do
                    Else
                        System.Threading.Interlocked.Add(m_nResBytes, bytes)
                        ' Windows code page 1256 is single-byte, so each chunk decodes on its own
                        ' even when a message spans two chunks; DecodeMsg joins the pieces again.
                        responseData = System.Text.Encoding.GetEncoding(1256).GetString(data, 0, bytes)
                        GiveMsg(responseData)
                    End If

                Catch ex As Exception
                    Exit Do
                End Try

            Loop ' Shutdown and end connection try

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
    ''' Producer side of the message queue, called from the connect thread. Enqueueing and setting
    ''' the event while holding m_mutex pairs with tr_Msg's check-and-reset, so the event can never
    ''' be reset after a chunk was added.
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
            m_LogMgr.Addlog(ex.Message & " in GiveMsg in client", enmLogState.high)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a trimmed event keyword to a MsgType, ignoring case under Option Compare Text.
    ''' STARTSAVE is refined by t with its spaces removed: "BY RING", "BY CID" or "BY TIME" give
    ''' RingSave, and anything else gives StartSave. CARDREFINDED and INCTESTERROR have empty cases,
    ''' so they reach the Return after End Select and give Unknown, like any unlisted keyword.
    ''' </summary>
    Private Function GetEventType(ByVal s As String, ByVal t As String) As MsgType

        Select Case Trim(s)
            Case "DOWNLOADTMS"
                Return MsgType.DownloadTMS
            Case "LEDSTATECHANGED"
                Return MsgType.LEDStateChanged
            Case "CARDDETACHED", "CARDERROR"
                Return MsgType.DetachCard

            Case "CARDATTACHED", "CARDREATTACHED"
                Return MsgType.AttachCard

            Case "DOWNLOADFIRMAWARE", "DOWNLOADFIRMWARE"
                Return MsgType.DownloadFirmware
            Case "CARDREFINDED"
            Case "INCTESTERROR"
            Case "FPGALOOPBACKCHANGED"
                Return MsgType.FpgaLoopbackChanged
            Case "WATCHDOGTIMERSTATE"
                Return MsgType.WatchDogTimerStateChanged

            Case "STARTSAVE"
                Select Case t.Replace(" ", "")
                    Case "BYRING"
                        Return MsgType.RingSave
                    Case "BYCID"
                        Return MsgType.RingSave
                    Case "BYTIME"
                        Return MsgType.RingSave
                    Case Else
                        Return MsgType.StartSave
                End Select

            Case "STOPSAVE"
                Return MsgType.StopSave
            Case "DTMFDETECT"
                Return MsgType.Dialling
            Case "CID"
                Return MsgType.Cid
            Case "SENDMODECHANGED"
                Return MsgType.SendmodeChanged
            Case "RINGTIMEOUT"
                Return MsgType.RingTimeout
            Case "READWRITEMODE"
                Return MsgType.ReadWriteMode
            Case "DXSNOTFIND"
                Return MsgType.DxsNotFind

            Case "OFFHOOK"
                Return MsgType.OffHook
            Case "ONHOOK"
                Return MsgType.OnHook
            Case "PULSEDETECT"
                Return MsgType.PulseDetect
            Case "SUBSCRIBERDETECT"
                Return MsgType.SubscriberDetect
            Case "RINGTIMEOUT"
                Return MsgType.RingTimeout
            Case "RING"
                Return MsgType.Ringing
            Case "MessageSending"
                Return MsgType.GetMassage
            Case "FindContact"
                Return MsgType.Unknown
            Case "FindContactName"
                Return MsgType.FindContact
            Case "UpdatePhoneBookN"
                Return MsgType.Unknown
            Case "UpdateRecords"
                Return MsgType.UpdatePhoneBook
            Case "ConnectionChange"
                Return MsgType.ConnectionChanged
            Case Else
                Return MsgType.Unknown
        End Select
        Return MsgType.Unknown

    End Function

    ''' <summary>
    ''' Reconnect loop. Each pass reports Connecting and runs Connect until the session ends, then
    ''' bumps the attempt count. It tells the form the attempt number and that the link is down,
    ''' posts DestroyAll, and polls every 100 ms until the form has handled the attempt notice. It
    ''' then waits about 5 seconds (101 sleeps of 50 ms) before retrying. With the server down, the
    ''' form sees counts 1, 2, 3; after a session that did connect, counting restarts at 1.
    ''' </summary>
    Private Sub tr_Connect()
        Dim oEventMgr As New clsEventManager

        While Not m_bStop
            Try
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connecting})
                Connect()

                m_Count += 1
                If m_bStop Then Return
                ' The IAsyncResult is kept so the loop below can wait for the form to finish
                ' handling this notice before the next attempt.
                Dim ia As IAsyncResult = m_Parent.BeginInvoke(m_Parent._dlgTryToConnect, New Object() {m_sServer, m_Count})
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.DisConnect})
                oEventMgr.AddMessage(MsgType.DestroyAll, "", "", "", "", Nothing, "", "")
                While Not ia.IsCompleted
                    Threading.Thread.Sleep(100)
                    If m_bStop Then Return
                End While
            Catch ex As Exception
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.UnKnown})
                m_LogMgr.Addlog(ex.Message & " in connecting to NorvivexHelper", enmLogState.high)
            End Try

            Try
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connecting})

                For i As Int32 = 0 To 100
                    ' m_bStop is checked between short sleeps, so a stop during the pause is seen
                    ' within 50 ms.
                    If m_bStop Then Return
                    Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in connecting to com client WAITING", enmLogState.high)
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Builds the key "Card n Channel m", shifting the card number up by one and removing spaces
    ''' from ch. It returns that channel's m_sName when m_Channels holds the key, and the key itself
    ''' otherwise. For c = "0" and ch = " 3" the key is "Card 1 Channel 3". A non-numeric c leaves
    ''' card at 0, and any other failure returns the raw c and ch.
    ''' </summary>
    Public Function GetChannelName(ByVal c As String, ByVal ch As String) As String
        Try
            Dim card As Int32 = 0
            Try
                card = CType(c, Int32)
                card = card + 1
            Catch ex As Exception

            End Try

            Dim sKey As String = "Card " & card.ToString & " Channel " & ch.Replace(" ", "")
            If Me.m_Channels.Contains(sKey) Then
                Return Me.m_Channels.Item(sKey).m_sName
            Else
                Return sKey
            End If

        Catch ex As Exception
            Return "Card " & c & " Channel " & ch
        End Try
    End Function
    ''' <summary>
    ''' Takes smsg ByRef, so anything it removes is removed directly from DecodeMsg's scom or
    ''' sServer.
    ''' </summary>
    Private Sub MyNormalize(ByRef smsg As String)
        Dim i As Int32 = -1
        i = smsg.IndexOf(vbNullChar)
        Do While (i = 0) And smsg.Length > 0
            If smsg.Chars(i) = vbLf Or smsg.Chars(i) = vbCr Then
                smsg = smsg.Remove(i, 1)
            Else
                Exit Do
            End If
            i = smsg.IndexOf(vbNullChar)
        Loop

    End Sub

    ''' <summary>
    ''' Passes a reply line to the command manager for matching. Exceptions are swallowed, including
    ''' the null reference raised once Dispose has released m_CommandMgr.
    ''' </summary>
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)
        Try
            m_CommandMgr.Answer(sServer, s)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Splits a message part into its source prefix, returned trimmed and uppercased, and the rest,
    ''' written back through smsg. A part containing "&gt;" is tested first. A part with neither
    ''' "&gt;" nor "&lt;" returns "Archive Server" and leaves smsg unchanged. When no second piece
    ''' exists, smsg is also left unchanged and an empty name is returned.
    ''' </summary>
    Private Function GetServer(ByRef smsg As String, ByRef bOut As Boolean) As String

        Dim res As String = ""
        Try
            If smsg.Contains(">") Then
                ' For "host1> = OK" the pieces are "host1> " and " OK", giving the name "HOST1"
                ' and the text " OK". Empty pieces are dropped, so "=OK" yields one piece and no
                ' name.
                Dim arraysmsg() As String = smsg.Split(CType("=", Char()), 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = True
                If arraysmsg.Length = 2 Then
                    smsg = arraysmsg(1).Replace(">", "")
                    res = Trim(UCase(arraysmsg(0)).Replace(">", ""))
                End If

            ElseIf smsg.Contains("<") Then
                ' For "host2<- text" the result is "HOST2<" and " text". The "<" stays in the
                ' name, which later lets DecodeMsg and CheckAnswer skip such parts.
                Dim arraysmsg() As String = smsg.Split(CType("-", Char()), 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = False
                If arraysmsg.Length = 2 Then
                    smsg = arraysmsg(1).Replace("<", "")
                    res = Trim(UCase(arraysmsg(0)))
                End If
            Else
                bOut = True
                res = "Archive Server"
            End If
        Catch ex As Exception

        End Try
        Return res
    End Function
    ''' <summary>
    ''' Appends the new chunk to the carried-over text, splits the result at "." and "$", and
    ''' handles every piece except the last, which becomes the next m_sMsg. For m_sMsg = "A.B$C", A
    ''' and B are handled and "C" is kept; text with no separator is kept whole. Each non-empty
    ''' piece is classed by its leading stars and logged on the form. An error on one piece is
    ''' logged and the remaining pieces still run.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim mtype As enmMsgType = enmMsgType.Unknown
        m_sMsg &= sM
        Dim sevent As String = ""
        Dim iLastSep As Int32 = -1
        Dim scom As String = ""
        Dim sServer As String = ""
        Dim bOutMode As Boolean = True
        Dim arrParts() As String = m_sMsg.Split(sep)

        ' Stops one short of the last piece because that piece has no closing separator yet.
        For i As Int32 = LBound(arrParts) To UBound(arrParts) - 1
            Try
                scom = arrParts(i)
                sServer = GetServer(scom, bOutMode)
                ' Unicode normalization (form C), so composed and decomposed forms of the same
                ' text compare alike.
                scom = scom.Normalize
                MyNormalize(scom)
                MyNormalize(sServer)

                bOutMode = True
                If scom Is Nothing OrElse scom.Length < 1 Then
                Else
                    ' A leading "**" marks an event: the two stars are dropped and any "***"
                    ' inside is removed.
                    If scom.StartsWith("**") Then
BackToA:
                        scom = scom.Remove(0, 2)
                        scom = scom.Replace("***", "")
                        mtype = enmMsgType.Event
                    Else
                        ' A single leading "*" marks a server prompt or banner.
                        If scom.StartsWith("*") Then
                            If scom.Contains("*Please Enter your UserName") Then
                                ' Clears queued commands first so the login reply is the next
                                ' thing written.
                                ClearCommands()
                                SendCommand("<LOGIN_SECRET>")
                            ElseIf scom.Contains("*Please Enter your Password") Then
                                ClearCommands()
                                SendCommand("<LOGIN_SECRET>")


                            ElseIf scom.Contains("WellCome") Or ((scom.Contains("?") AndAlso (Not UCase(scom).Contains("UNKNOWN")))) Then

                                ' A welcome banner, or a prompt containing "?" but not "unknown",
                                ' counts as a completed login: the form is told the link is up,
                                ' and timing and byte counts restart here. Contains ignores Option
                                ' Compare Text, so "WellCome" must match in case; the "UNKNOWN"
                                ' test uppercases first.
                                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connect})
                                m_dConnectTime = Now
                                m_dstarttime = Now
                                ' Adding the negated current value zeroes each counter through
                                ' Interlocked. The bytes of the chunk that carried the banner were
                                ' already counted and are discarded with the rest.
                                System.Threading.Interlocked.Add(m_nResBytes, -m_nResBytes)
                                System.Threading.Interlocked.Add(m_nSentBytes, -m_nSentBytes)
                            End If
                            mtype = enmMsgType.Comment

                        Else
                            ' Pieces whose source name kept a "<" from GetServer are only logged,
                            ' never offered as answers.
                            If sServer.Contains("<") = False Then
                                If scom.Contains("**") Then
                                    ' A "**" later in the piece means an event with a prefix. The
                                    ' text is cut at its first star and handled by the event
                                    ' branch, so "xx**EVT" becomes "EVT".
                                    Dim iFirstStar As Int32 = scom.IndexOf("*")
                                    scom = scom.Remove(0, iFirstStar)
                                    GoTo BackToA
                                End If
                                PackAnswer(sServer, scom)
                                mtype = enmMsgType.Report

                            End If
                        End If


                    End If

                    m_Parent.BeginInvoke(m_Parent._dlgAddlog, New Object() {sServer, sServer & IIf(bOutMode, "=>", "<-") & scom, mtype})
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in seding events to clients", enmLogState.high)
            End Try
        Next


        Try
            ' Drops everything up to and including the last separator, leaving only the unfinished
            ' tail.
            iLastSep = m_sMsg.LastIndexOfAny(sep)
            If iLastSep < 0 Then
                iLastSep = m_sMsg.LastIndexOf("$")
            End If
            If (iLastSep >= 0) Then
                m_sMsg = m_sMsg.Remove(0, iLastSep + 1)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Consumer loop for received chunks. When the queue is empty it resets the event under m_mutex
    ''' and waits; otherwise it takes one chunk and decodes it. An exception outside DecodeMsg's own
    ''' handling ends the thread, and EnableMsg = True starts a new one.
    ''' </summary>
    Private Sub tr_Msg()

        Dim s As String = String.Empty


        While Not m_bStop
            m_LogMgr.Addlog("Location : tr_Msg", enmLogState.high)
            Try
                m_mutex.WaitOne()
                If m_qMsgs.Count <= 0 Then
                    ' The reset happens before the mutex is released, so a GiveMsg that runs
                    ' afterwards always leaves the event set and WaitOne returns at once.
                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending msg to clients Wakeup", enmLogState.high)
            End Try
            Try
                If m_bStop Then Return
                If m_qMsgs.Count > 0 Then
                    s = CStr(m_qMsgs.Dequeue)
                    DecodeMsg(s)
                Else
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending msg to clients", enmLogState.high)
                Return

            End Try
        End While


    End Sub

    ''' <summary>
    ''' Stops the connection first, so the socket closes and Connect's read ends, then the message
    ''' and command threads, and clears the form's bRetry flag.
    ''' </summary>
    Public Sub DisConnect()
        EnableConnection = False
        EnableMsg = False
        EnableCommands = False
        m_Parent.bRetry = False
    End Sub

    ''' <summary>
    ''' Sets the form's bRetry flag and starts the connect, message and command threads, connecting
    ''' to Server on the constructor's port. Returns an empty string on success or the error text.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String
        Try
            m_Parent.bRetry = True
            EnableConnection = True
            EnableMsg = True
            EnableCommands = True
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writer loop for one socket, run by tr_Command, and returns at once if no socket is connected
    ''' yet. Otherwise it waits on m_evtCommand in the same way as tr_Msg, then peeks the head
    ''' command and writes it in code page 1256. It logs the command with the credential masked and
    ''' dequeues it only after the write. A failed write therefore leaves that command queued and
    ''' ends this call.
    ''' </summary>
    Private Sub Command()
        If m_client Is Nothing OrElse (Not m_client.Connected()) Then Return
        Dim ns As NetworkStream = Nothing
        Dim data As [Byte]()
        Try
            ns = m_client.GetStream()
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in connecting to comm clients Command thread", enmLogState.high)
            Return
        End Try

        Dim s As String = String.Empty

        While Not m_bStop

            m_LogMgr.Addlog("Location: Command", enmLogState.high)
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
                m_LogMgr.Addlog(ex.Message & " in connecting to com client Syncrinozation", enmLogState.high)
            End Try

            Try
                If m_bStop Then Return
                If m_qCommand.Count > 0 Then

                    Try
                        s = ""
                        ' Peek can throw if ClearCommands emptied the queue after the Count check;
                        ' s then stays empty and the loop goes back to waiting.
                        s = CStr(m_qCommand.Peek)
                    Catch ex As Exception

                    End Try
                    If s.Length <= 0 Then
                        Continue While
                    End If
                    data = System.Text.Encoding.GetEncoding(1256).GetBytes(s)
                    ns.Write(data, 0, data.Length)
                    ' Only the logged copy is masked; the real text has already been written.
                    s = s.Replace("<LOGIN_SECRET>", "[****]")
                    m_Parent.BeginInvoke(m_Parent._dlgAddlog, New Object() {Me.Server, s, enmMsgType.Command})
                    If m_qCommand.Count > 0 Then
                        Try
                            m_qCommand.Dequeue()
                        Catch ex As Exception
                        End Try
                    End If

                    System.Threading.Interlocked.Add(m_nSentBytes, data.Length)
                Else
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending Command to client", enmLogState.high)
                Return

            End Try
        End While

        ' Reached when m_bStop is seen at the loop head. A stop caught by the check inside the
        ' loop returns without sending this reset string.
        Try
            data = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            ns.Write(data, 0, data.Length)
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in sending Command to client", enmLogState.high)
        End Try


    End Sub

    ''' <summary>
    ''' Calls Command after a 50 ms pause, and again about 5 seconds after each call returns. This
    ''' covers both a socket that is not connected yet and a session that has ended.
    ''' </summary>
    Private Sub tr_Command()
        While Not m_bStop
            Try
                Threading.Thread.Sleep(50)
                Command()
                If m_bStop Then Return
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending Command to client tr_command", enmLogState.high)
            End Try
            For i As Int32 = 0 To 100
                If m_bStop Then Return
                Threading.Thread.Sleep(50)
            Next
        End While
    End Sub

    ''' <summary>
    ''' Empties only the outgoing queue; tracked entries in m_CommandMgr stay pending until they are
    ''' answered or time out.
    ''' </summary>
    Public Sub ClearCommands()
        m_mutexCommand.WaitOne()
        m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Queues a line ending in CR without tracking it, so no answer is waited for.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & ControlChars.Cr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Registers the command with the manager before queueing it, so a reply that arrives quickly
    ''' already has an entry to match. Returns the tracking object, or Nothing if it could not be
    ''' created.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim oc As clsCommand = Nothing

        oc = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & ControlChars.Cr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return oc
    End Function
    ''' <summary>
    ''' Creates the queues, sync objects and managers but starts no threads; the Enable setters
    ''' replace these thread objects because an unstarted thread is not alive. Both queues are
    ''' wrapped by Queue.Synchronized, so Count, Peek and Dequeue calls made outside the mutexes are
    ''' thread-safe one by one. Every state report goes through parent.BeginInvoke, so the form's
    ''' handle must exist.
    ''' </summary>
    Public Sub New(ByRef m As CydeTec.clsLogMgr, ByVal sServer As String, ByVal parent As frmTelnet, ByVal Port As Int32)
        m_trConnect = New Threading.Thread(AddressOf tr_Connect)
        m_trMsg = New Threading.Thread(AddressOf tr_Msg)
        m_evtMsgs = New Threading.ManualResetEvent(False)
        m_mutex = New Threading.Mutex(False)
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Threading.Thread(AddressOf tr_Command)
        m_sServer = sServer
        m_LogMgr = m
        m_CommandMgr = New clsCommandsMgr
        m_Channels = New clsChannels
        m_Parent = parent
        m_port = Port

    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls
    ''' <summary>
    ''' Stops all three loops and gives each thread up to 1 more second. It then releases the timer,
    ''' mutex, socket, command manager and channels. Threads stop first because their loops use the
    ''' mutex and socket. Each release swallows its own errors, and disposedValue is set even when
    ''' disposing is False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.EnableConnection = False
                Me.EnableMsg = False
                Me.EnableCommands = False
                Dim lngwait As Int32 = 1000
                If m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive Then
                    Try
                        m_trConnect.Join(lngwait)
                    Catch ex As Exception

                    End Try
                End If

                If m_trMsg IsNot Nothing AndAlso m_trMsg.IsAlive Then
                    Try
                        m_trMsg.Join(lngwait)
                    Catch ex As Exception

                    End Try
                End If

                If m_trCommand IsNot Nothing AndAlso m_trCommand.IsAlive Then
                    Try
                        m_trCommand.Join(lngwait)
                    Catch ex As Exception

                    End Try
                End If

                If m_timer IsNot Nothing Then
                    Try
                        m_timer.Dispose()
                    Catch ex As Exception

                    End Try
                    m_timer = Nothing
                End If

                If m_mutex IsNot Nothing Then
                    Try
                        m_mutex.Close()

                    Catch ex As Exception

                    End Try
                    m_mutex = Nothing
                End If

                If m_client IsNot Nothing Then
                    Try
                        Me.m_client.Close()
                        m_client = Nothing
                    Catch ex As Exception

                    End Try

                End If

                If Not Me.m_CommandMgr Is Nothing Then
                    Try
                        Me.m_CommandMgr.Dispose()
                    Catch ex As Exception

                    End Try
                    Me.m_CommandMgr = Nothing
                End If

                If Not Me.m_Channels Is Nothing Then
                    Try
                        Me.m_Channels.DisConnectAll()
                    Catch ex As Exception

                    End Try
                    Me.m_Channels = Nothing
                End If

            End If


        End If

        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Holds pending commands awaiting replies, each with a wait handle for its caller. Every list
    ''' change locks on the collection itself. Answer removes answered entries, CanceledActually
    ''' removes cancelled ones, and the timer removes entries older than 50 seconds.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits Collection(Of clsCommand)

        ''' <summary>
        ''' Fires first after 5 s, then every 2 s, on a thread-pool thread.
        ''' </summary>
        Private m_timerTimeOut As Threading.Timer
        ''' <summary>
        ''' Adds under the lock; if creation fails it returns Nothing, which Help turns into
        ''' "UnKnown".
        ''' </summary>
        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim oCommand As clsCommand = Nothing
            SyncLock Me
                Try

                    oCommand = New clsCommand(Command)
                    Me.Add(oCommand)
                Catch ex As Exception

                End Try

            End SyncLock
            Return oCommand
        End Function

        Public Sub Dispose()
            If Not m_timerTimeOut Is Nothing Then
                Try
                    ' Stops further callbacks before the timer is disposed.
                    m_timerTimeOut.Change(-1, -1)

                    m_timerTimeOut.Dispose()
                Catch ex As Exception

                End Try
                m_timerTimeOut = Nothing
            End If
        End Sub
        ''' <summary>
        ''' True if any pending entry has the same text; = ignores case here under Option Compare
        ''' Text.
        ''' </summary>
        Public Function CheckCommand(ByVal sCommand As String) As Boolean

            SyncLock Me

                Try
                    For i As Int32 = 0 To Count - 1
                        If (Me.Item(i).Command = sCommand) Then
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
        ''' Decides, from the source name and the pending command's text, whether a reply belongs to
        ''' that command. A source containing "&lt;" never matches, and the command must contain a
        ''' ":". "UNKNOWNHOST:host1" matches source "host1". "HOST1:get symbol" matches source "Host
        ''' 1" because spaces are stripped, case is ignored and "GETSYMBOL" contains "SYMBOL". A
        ''' first part naming another source gives False.
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            sServer = UCase(sServer.Replace(" ", ""))
            If sServer.Contains("<") Then
                Return False
            End If

            sServer = UCase(sServer.Replace(">", ""))
            Dim s As String = ""
            Dim arr() As String = scommand.Split(CType(":", Char()), 2, StringSplitOptions.RemoveEmptyEntries)
            Dim sans As String = UCase(Trim(scommand)).Replace(" ", "")
            If arr.Length > 1 Then

                arr(1) = UCase(arr(1).Replace(" ", ""))
                arr(0) = UCase(arr(0).Replace(" ", ""))
                If (arr(0) = "UNKNOWNHOST") And (arr(1) = sServer) Then
                    Return True
                ElseIf arr(0) = sServer Then
                    sans = arr(1)

                Else
                    Return False
                End If

            Else
                Return False
            End If

            Dim st As String = ""
            sans = sans.Replace(vbLf, "").Replace(vbCr, "")
            If sans.Contains("SYMBOL") Then
                Return True
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' Stores the reply on every live, matching, unanswered entry and signals its waiter, then
        ''' removes answered entries. The For bound is fixed at entry, so i steps back after each
        ''' RemoveAt and the i &lt; Count guard exits once the list has shrunk. With three entries
        ''' and the first two answered: remove at 0, retry 0, remove again, retry 0, keep, then i =
        ''' 1 exceeds Count 1 and the loop exits.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Count > 0 Then
                SyncLock Me

                    Try
                        Dim i As Int32
                        For i = 0 To Count - 1
                            If (i < Count) AndAlso (Not Me.Item(i).TimeOut) AndAlso Not Me.Item(i).Canceled AndAlso CheckAnswer(sServer, Me.Item(i).Command, sAnswer) AndAlso Not Me.Item(i).Answered Then
                                Me.Item(i).Answer = sAnswer
                                Me.Item(i).WaitHandle.Set()
                            End If
                        Next
                        For i = 0 To Count - 1
                            If (i < Count) AndAlso Me.Item(i).Answered Then
                                Me.RemoveAt(i)
                                i = i - 1
                            ElseIf Not (i < Count) Then
                                Exit For
                            End If
                        Next

                    Catch ex As Exception

                    End Try


                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Cancels, signals and removes every entry with this text, ignoring case. Each removal
        ''' shifts later indexes, so the scan restarts from the start through GoNext until a full
        ''' pass finds no match.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)
            If Count > 0 Then
                SyncLock Me

                    Try
                        While True
                            For i As Int32 = 0 To Count - 1
                                If Me.Item(i).Command = sCommand Then
                                    Me.Item(i).Canceled = True
                                    Me.Item(i).WaitHandle.Set()
                                    Me.RemoveAt(i)

                                    GoTo GoNext
                                End If
                            Next
                            Exit While
GoNext:
                        End While

                    Catch ex As Exception

                    End Try


                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Runs every 2 seconds. It marks entries created more than 50 seconds ago as timed out and
        ''' signals them, then removes every timed-out entry using the same step-back pattern as
        ''' Answer. Given the 2 s period, an entry leaves the list roughly 50 to 52 seconds after
        ''' creation.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim ts As New TimeSpan(0)
            If Count > 0 Then
                SyncLock Me

                    Try
                        For i As Int32 = 0 To Count - 1
                            ts = Now - Me.Item(i).SentTime
                            If (ts.TotalSeconds > 50) And (Me.Item(i).TimeOut = False) Then
                                Me.Item(i).TimeOut = True
                                Me.Item(i).WaitHandle.Set()
                            End If
                        Next
                        For i As Int32 = 0 To Count - 1
                            If (i < Count) Then
                                If Me.Item(i).TimeOut Then
                                    Me.Item(i).WaitHandle.Set()
                                    Me.RemoveAt(i)
                                    i = i - 1

                                End If
                            ElseIf Not (i < Count) Then
                                Exit For
                            End If
                        Next

                    Catch ex As Exception

                    End Try


                End SyncLock
            End If
        End Sub


        ''' <summary>
        ''' Clears pending entries without signalling their handles, so waiters return only when
        ''' their own timeout expires.
        ''' </summary>
        Public Sub ClearCommands()
            If Count > 0 Then
                SyncLock Me

                    Try
                        Me.Clear()

                    Catch ex As Exception

                    End Try


                End SyncLock
            End If
        End Sub
        Public Sub New()
            m_timerTimeOut = New Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)
        End Sub
    End Class
    ''' <summary>
    ''' One tracked command: its text, creation time, timeout and cancel flags, a manual-reset event
    ''' the waiter blocks on, and the reply, which starts as NoAnswer.
    ''' </summary>
    Private Class clsCommand
        Private m_sCommand As String
        Private m_dSendTime As DateTime
        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Private m_evt As System.Threading.ManualResetEvent
        Private m_sAnswer As String
        Public Const NoAnswer As String = "No Answer."

        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal value As String)
                m_sAnswer = value
            End Set
        End Property

        ''' <summary>
        ''' Locks on the event object itself. The event is reset only at construction, so once set
        ''' it stays set.
        ''' </summary>
        Public Property WaitHandle() As System.Threading.ManualResetEvent
            Get
                SyncLock m_evt

                    Try
                        Return m_evt
                    Catch ex As Exception
                        Return Nothing
                    End Try

                End SyncLock
            End Get
            Set(ByVal value As System.Threading.ManualResetEvent)
                m_evt = value
            End Set
        End Property

        Public Property TimeOut() As Boolean
            Get
                Return m_bTimeOut
            End Get
            Set(ByVal value As Boolean)
                m_bTimeOut = value
            End Set
        End Property
        ''' <summary>
        ''' The setter stores True whatever value is passed, so a cancelled command cannot be
        ''' un-cancelled.
        ''' </summary>
        Public Property Canceled() As Boolean
            Get
                Return m_bCanceled
            End Get
            Set(ByVal value As Boolean)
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
        ''' <summary>
        ''' Answered means the reply differs from NoAnswer. The comparison ignores case, so a reply
        ''' equal to "no answer." still counts as unanswered.
        ''' </summary>
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property
        Public Sub New(ByVal sCommand As String)
            ' The creation time is what timer_TimeOut measures the 50-second limit from.
            m_dSendTime = Now
            m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New System.Threading.ManualResetEvent(False)
            m_evt.Reset()
            m_sAnswer = NoAnswer
        End Sub

    End Class


End Class
