Imports System.Threading
Imports System.Threading.Timer
Imports System.Net.Sockets
Imports System.Text
Imports System.Runtime.CompilerServices.IndexerNameAttribute
Imports System.Collections.ObjectModel
''' <summary>
''' Keeps one TCP session to a server and runs three worker threads: tr_Connect reads the socket and
''' queues raw text, tr_Msg decodes that text, and tr_Command writes queued command lines. All three
''' loops share the single m_bStop flag, so turning off any one Enable property also tells the other
''' loops to exit at their next check.
''' </summary>
Public Class clsClient
    ''' <summary>
    ''' Decodes the AUTHORISE and Valid Answer payloads and encodes the client's reply to the login
    ''' challenge.
    ''' </summary>
    Private m_rsa As clsNorvivexRSA
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread

    ''' <summary>
    ''' Holds raw received text chunks. The constructor replaces it with a Queue.Synchronized
    ''' wrapper.
    ''' </summary>
    Private m_qMsgs As Queue
    ''' <summary>
    ''' Holds outgoing lines, each already ending in a CR. It is also wrapped with
    ''' Queue.Synchronized in the constructor.
    ''' </summary>
    Private m_qCommand As Queue
    Private m_qExpected As New Queue(Of String)
    ''' <summary>
    ''' Guards the check of m_qMsgs and the Reset of m_evtMsgs in tr_Msg. GiveMsg does its Enqueue
    ''' and Set under this same mutex, so a Set cannot fall between the consumer's empty check and
    ''' its Reset and be lost.
    ''' </summary>
    Private m_mutex As Mutex
    Private m_evtMsgs As ManualResetEvent
    ''' <summary>
    ''' Plays the same role for m_qCommand and m_evtCommand as m_mutex and m_evtMsgs play for the
    ''' message queue.
    ''' </summary>
    Private m_mutexCommand As New Mutex(False)
    Private m_evtCommand As New ManualResetEvent(False)
    Private m_timer As Threading.Timer

    ''' <summary>
    ''' One stop flag read by tr_Connect, tr_Msg and tr_Command. Each Enable setter clears it when
    ''' enabling and sets it when disabling.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private m_client As TcpClient

    ''' <summary>
    ''' Carries the text after the last "." from one DecodeMsg call to the next, so a message split
    ''' across socket reads is put back together.
    ''' </summary>
    Private m_sMsg As String = ""

    ''' <summary>
    ''' Both byte counters change only through Interlocked.Add and are reset to zero when the
    ''' welcome message arrives.
    ''' </summary>
    Private m_nResBytes As Int64 = 0
    Private m_nSentBytes As Int64 = 0
    ''' <summary>
    ''' Stays Date.MinValue until the welcome message sets it. TimeElapsed reads it under
    ''' m_objdstarttime.
    ''' </summary>
    Private m_dstarttime As Date = Date.MinValue
    Private m_objdstarttime As New Object
    ''' <summary>
    ''' Formats the time since login. For example, 3725 seconds gives "01:02:05", and a span of 1
    ''' day, 2 h, 3 min, 4 s gives "1day(s) and 02:03:04". Before login it returns zeros.
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime
                Try
                    If m_dstarttime = Date.MinValue Then
                        Return "00:00:00"
                    Else
                        Dim newspan As TimeSpan = Now - m_dstarttime
                        If newspan.Days > 0 Then
                            Return newspan.Days.ToString & "day(s) and " & newspan.Hours.ToString("00") & ":" & newspan.Minutes.ToString("00") & ":" & newspan.Seconds.ToString("00")
                        Else
                            Return newspan.Hours.ToString("00") & ":" & newspan.Minutes.ToString("00") & ":" & newspan.Seconds.ToString("00")
                        End If
                    End If
                Catch ex As Exception
                    Return "Error:" & ex.Message
                End Try
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Reads the field directly, while writers use Interlocked.Add.
    ''' </summary>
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
    ''' The getter reports whether the reader thread is running. A finished Thread cannot be
    ''' restarted, so the Start failure is caught and a new thread is made for tr_Connect.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Set(ByVal Enable As Boolean)
            If Enable Then
                m_bStop = False
                If m_trConnect.IsAlive = False Then
                    Try
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_trConnect = New Threading.Thread(AddressOf tr_Connect)
                        Try
                            m_trConnect.Start()
                        Catch ex2 As Exception

                        End Try
                    End Try
                End If
            Else
                ' Closing the socket makes the blocking stream.Read in Connect throw, which ends
                ' its read loop, and m_bStop then stops tr_Connect from reconnecting.
                m_bStop = True
                Try
                    If m_client IsNot Nothing Then m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try

                ' Waits at most one second for the reader thread to finish, then goes on whether
                ' or not it has.
                If m_trConnect.IsAlive Then
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
        Get
            Return m_trConnect.IsAlive
        End Get
    End Property
    ''' <summary>
    ''' Starts or stops the decoder thread, using the same restart-on-failure pattern as
    ''' EnableConnection.
    ''' </summary>
    Public Property EnableMsg() As Boolean
        Set(ByVal Enable As Boolean)
            If Enable Then
                m_bStop = False
                If m_trMsg.IsAlive = False Then
                    Try
                        m_trMsg.Start()
                    Catch ex As Exception
                        m_trMsg = New Threading.Thread(AddressOf tr_Msg)
                        Try
                            m_trMsg.Start()
                        Catch ex2 As Exception

                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                ' Wakes tr_Msg if it is blocked in m_evtMsgs.WaitOne, so it can see m_bStop and
                ' return.
                m_evtMsgs.Set()

                If m_timer IsNot Nothing Then m_timer.Dispose()

                ' EnableMsg's getter is m_trMsg.IsAlive, so the join only happens while the thread
                ' still runs.
                If Me.EnableMsg Then
                    m_trMsg.Join(1000)
                End If
            End If
        End Set
        Get
            Return m_trMsg.IsAlive
        End Get
    End Property

    Private m_sServer As String
    Public Property Server() As String
        Set(ByVal sServer As String)
            m_sServer = sServer
        End Set
        Get
            Return m_sServer
        End Get
    End Property
    Private m_CommandMgr As clsCommandsMgr
    ''' <summary>
    ''' Starts or stops the writer thread. Disabling it also drops every pending tracked command
    ''' from m_CommandMgr without signalling its waiters.
    ''' </summary>
    Public Property EnableCommands() As Boolean
        Set(ByVal Enable As Boolean)
            If Enable Then
                m_bStop = False
                If m_trCommand.IsAlive = False Then
                    Try
                        m_trCommand.Start()
                    Catch ex As Exception
                        m_trCommand = New Threading.Thread(AddressOf tr_Command)

                        Try
                            m_trCommand.Start()
                        Catch ex2 As Exception

                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                ' Wakes Command if it is blocked on m_evtCommand, so its loop can test m_bStop.
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If Me.EnableCommands Then
                    m_trCommand.Join(1000)

                End If
            End If
        End Set
        Get
            Return m_trCommand.IsAlive
        End Get
    End Property


    ''' <summary>
    ''' Queues a tracked ABOUT? command and blocks the caller for up to 2 s. If no matching answer
    ''' arrives in that time, Answer still holds clsCommand.NoAnswer and that text is returned.
    ''' </summary>
    Public ReadOnly Property About() As String
        Get
            Try
                Dim cc As clsCommand = AddCommand("ABOUT?")
                If cc IsNot Nothing Then
                    cc.WaitHandle.WaitOne(2000, False)
                    Return cc.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Default Public ReadOnly Property GetLogs(ByVal sIP As String) As String
        Get
            Try
                Dim cc As clsCommand = AddCommand("GETLOGS(" & sIP & ")")
                If cc IsNot Nothing Then
                    cc.WaitHandle.WaitOne(2000, False)
                    Return cc.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sends "&lt;sServer&gt;:PERFORMANCE?". CheckAnswer accepts an answer only from the sender
    ''' whose name, upper-cased and without spaces, equals sServer treated the same way, and only if
    ''' the answer contains "PERFORMANCE".
    ''' </summary>
    Public ReadOnly Property PerFormance(ByVal sServer As String) As String
        Get
            Try
                Dim cc As clsCommand = AddCommand(sServer & ":PERFORMANCE?")
                If cc IsNot Nothing Then
                    cc.WaitHandle.WaitOne(2000, False)
                    Return cc.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"

            End Try
        End Get
    End Property
    ''' <summary>
    ''' Same wait-up-to-2-s pattern as About, but for TIME?; the answer must contain "TIME".
    ''' </summary>
    Public ReadOnly Property Time() As String
        Get
            Try
                Dim cc As clsCommand = AddCommand("TIME?")
                If cc IsNot Nothing Then
                    cc.WaitHandle.WaitOne(2000, False)
                    Return cc.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Same pattern for "CLIENTS LIST?"; CheckAnswer removes the space before matching, so the
    ''' answer must contain "CLIENTS LIST".
    ''' </summary>
    Public ReadOnly Property ClientsList() As String
        Get
            Try
                Dim cc As clsCommand = AddCommand("CLIENTS LIST?")
                If cc IsNot Nothing Then
                    cc.WaitHandle.WaitOne(2000, True)
                    Return cc.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Blocking session run on the tr_Connect thread. TcpClient(host, port) connects at once, and
    ''' the read loop runs until the peer closes (Read returns 0) or a read throws. Exceptions other
    ''' than the two caught at the end reach tr_Connect.
    ''' </summary>
    Public Sub Connect()
        Try
            Dim port As Int32 = 2029
            ' Drops lines queued for an earlier session before the new socket exists.
            ClearCommands()
            m_client = New TcpClient(m_sServer, port)

            Dim bytes() As [Byte]
            Dim data As String

            ' Get a client stream for reading and writing.
            Dim stream As NetworkStream = m_client.GetStream()

            ' A VB array bound of 256 gives 257 bytes, and Read is asked to fill all of them.
            bytes = New [Byte](256) {}
            data = String.Empty
            ' Loop to receive all the data sent by the client.
            m_Count = 0
            While True

                Try
                    ' Read returns at any byte count, so one chunk may hold several messages or
                    ' part of one. DecodeMsg's "." splitting and its carried tail in m_sMsg deal
                    ' with that.
                    Dim i As Int32 = stream.Read(bytes, 0, bytes.Length)
                    If i = 0 Then Exit While

                    Threading.Interlocked.Add(m_nResBytes, i)
                    ' Decodes with Windows code page 1256; Command encodes outgoing text with the
                    ' same code page.
                    data = Encoding.GetEncoding(1256).GetString(bytes, 0, i)
                    GiveMsg(data)
                Catch ex As Exception
                    Exit While
                End Try

            End While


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
    ''' Producer side of the message queue, called from the socket thread for each chunk read. Any
    ''' exception is swallowed, so a chunk can be dropped without notice.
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
        End Try
    End Sub


    ''' <summary>
    ''' Count of finished Connect calls in this run of tr_Connect, passed with each state change. It
    ''' is reset when a session starts reading and when the connection is disabled.
    ''' </summary>
    Private m_Count As Integer = 0

    Private m_dConnectTime As Date
    ''' <summary>
    ''' Reconnect loop: it reports Connecting, runs one blocking session, then reports DisConnected.
    ''' It waits before trying again unless m_bStop is set.
    ''' </summary>
    Private Sub tr_Connect()
        While m_bStop = False
            Try
                ConnectionStateChanged(enmConnectionState.Connectiong, m_Count)
                Connect()
                m_Count += 1
                If m_bStop Then Exit Sub
                ConnectionStateChanged(enmConnectionState.DisConnected, m_Count)
            Catch ex As Exception
                ConnectionStateChanged(enmConnectionState.DisConnected, m_Count)
            End Try

            Try
                ConnectionStateChanged(enmConnectionState.Connectiong, m_Count)
                ' 0 To 100 is 101 passes of 50 ms, about 5 s. Checking m_bStop on each pass lets a
                ' disable end the wait within about 50 ms.
                For i As Integer = 0 To 20 * 5
                    If m_bStop Then Exit Sub
                    Thread.Sleep(50)
                Next

            Catch ex As Exception
            End Try
        End While

    End Sub
    ''' <summary>
    ''' Splits event text into "|"-separated fields and returns early when fewer than four are
    ''' present.
    ''' </summary>
    Private Sub PackEvent(ByVal s As String, ByVal sServer As String)
        Dim sS() As String = s.Split(New Char() {"|"c})
        If sS.Length < 4 Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Removes only leading CR and LF characters. For example, CR LF "abc" CR becomes "abc" CR:
    ''' after two removals the first CR/LF is at index 3, which ends the loop.
    ''' </summary>
    Private Sub MyNormalize(ByRef smsg As String)
        Dim ind As Integer = smsg.IndexOfAny(New Char() {vbLf, vbCr})
        While ind = 0 And smsg.Length > 0
            If smsg.Chars(ind) = vbLf Or smsg.Chars(ind) = vbCr Then
                smsg = smsg.Remove(ind, 1)
            Else
                Exit While
            End If
            ind = smsg.IndexOfAny(New Char() {vbLf, vbCr})
        End While

    End Sub
    ''' <summary>
    ''' Passes a reply to the command manager, which matches it against every pending tracked
    ''' command.
    ''' </summary>
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)

        'We Have an Answer
        'We Assume that Server Will Answer Even if the Command is timed Out.

        Try
            m_CommandMgr.Answer(sServer, s)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Splits an optional sender prefix off smsg (ByRef) and returns the sender. "Srv=&gt; TIME"
    ''' gives "SRV" and leaves " TIME"; "Srv-&lt;hi" gives "SRV" and leaves "hi". With no marker,
    ''' smsg is unchanged and "Archive Server" is returned, which CheckAnswer later compresses to
    ''' "ARCHIVESERVER". If the split does not yield two parts, the sender is "" and smsg is
    ''' unchanged.
    ''' </summary>
    Private Function GetServer(ByRef smsg As String) As String

        Dim res As String = ""
        Try
            If smsg.Contains(">") Then
                ' Splits only at the first "=", so an "=" in the message body stays in the body.
                Dim arraysmsg() As String = smsg.Split(CType("=", Char()), 2, StringSplitOptions.RemoveEmptyEntries)
                If arraysmsg.Length = 2 Then
                    smsg = arraysmsg(1).Replace(">", "")
                    res = Trim(UCase(arraysmsg(0)).Replace(">", ""))
                End If

            ElseIf smsg.Contains("<") Then
                Dim arraysmsg() As String = smsg.Split(CType("-", Char()), 2, StringSplitOptions.RemoveEmptyEntries)
                If arraysmsg.Length = 2 Then
                    smsg = arraysmsg(1).Replace("<", "")
                    res = Trim(UCase(arraysmsg(0)))
                End If
            Else
                res = "Archive Server"
            End If
        Catch ex As Exception

        End Try
        Return res
    End Function
    ''' <summary>
    ''' Appends the new chunk to m_sMsg and treats each "."-terminated piece as one message; every
    ''' "." in the text ends a message. For example, a buffer "A.B.C" handles A and B and keeps "C"
    ''' for the next call. Each non-empty piece goes to the form through MsgReceived.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim mType As enmMsgType = enmMsgType.Unknown

        m_sMsg &= sM
        Dim sMsg As String = ""
        Dim ind As Integer = -1

        Dim sServer As String = ""
        Dim bHeader As Boolean = True
        Dim sMsgs() As String

        sMsgs = m_sMsg.Split(New Char() {"."c})

        Dim i As Integer
        ' Stops one short of the last element, because the text after the last "." is not yet
        ' complete.
        For i = LBound(sMsgs) To UBound(sMsgs) - 1

            Try
                sMsg = sMsgs(i)
                sServer = GetServer(sMsg)

                ' String.Normalize applies Unicode normalization form C.
                sMsg = sMsg.Normalize
                MyNormalize(sMsg)


                MyNormalize(sServer)
                ' bHeader is assigned here but not read anywhere in this method.
                bHeader = True

                If sMsg Is Nothing Then Continue For
                If sMsg.Length < 1 Then Continue For

                ' A leading "**" marks an event, a leading "*" marks a login or status line from
                ' the server, and anything else is treated as a reply to a command.
                If sMsg.StartsWith("**") Then
' Also reached by the GoTo below, after a reply containing "**" has been cut back to its first
' "*".
PackAsEvent:
                    sMsg = sMsg.Remove(0, 2)
                    sMsg = sMsg.Replace("***", "")
                    mType = enmMsgType.Event
                    PackEvent(sMsg, sServer)
                ElseIf sMsg.StartsWith("*") Then
                    ' Login prompts are answered with a fixed string. The queue is cleared first
                    ' so that string is the next line written.
                    If sMsg.Contains("*Please Enter your UserName") Then
                        ClearCommands()
                        SendCommand("Norvivex")
                    ElseIf sMsg.Contains("*Please Enter your Password") Then
                        ClearCommands()
                        SendCommand("Norvivex")

                    ElseIf sMsg.Contains("WellCome To NorvivexLoginServer") Then
                        ' The welcome line marks the start of the session: it sets the start times
                        ' and zeroes both byte counters. Interlocked.Add with minus the current
                        ' value brings each counter to zero.
                        ConnectionStateChanged(enmConnectionState.Connected)
                        m_dConnectTime = Now
                        m_dstarttime = Now
                        Threading.Interlocked.Add(m_nResBytes, -m_nResBytes)
                        Threading.Interlocked.Add(m_nSentBytes, -m_nSentBytes)

                    ElseIf sMsg.Contains("For LogOut you can send LOGOUT! Command") Then
                        ' This server hint triggers the request for the encrypted challenge.
                        ConnectionStateChanged(enmConnectionState.Autenticating)
                        SendCommand("AUTHORISE!")
                    ElseIf sMsg.Contains("AUTHORISE:[") Then

                        ' The payload framing is "*AUTHORISE:[length]cipher". The bracketed length
                        ' is cut off and not checked, and the rest is decrypted.
                        Dim sMs As String = sMsg.Remove(0, "*AUTHORISE:[".Length)
                        Dim sLength As String = sMs.Substring(0, sMs.IndexOf("]"))
                        sMs = sMs.Remove(0, sMs.IndexOf("]") + 1)
                        Dim Answer As String = ""
                        m_rsa.DeCode(sMs, Answer)
                        ' Only the expected challenge text gets a reply. The reply is encrypted
                        ' and sent as "ASK:[n]cipher", where n is the cipher text length; for
                        ' example, 128 characters gives "ASK:[128]".
                        If Answer.Contains("Hello I am NorvivexServerLogIn! Who are You?") Then

                            sMs = "I'm TelsaserverClient and ready to Get ConnectionString"

                            Dim CryptString As String = ""
                            m_rsa.EnCode(sMs, CryptString)
                            Dim clearString As String = ""
                            m_rsa.DeCode(CryptString.ToUpper, clearString)
                            SendCommand("ASK:[" & CryptString.Length.ToString & "]" & CryptString)

                        End If
                    ElseIf sMsg.Contains("*Valid Answer:") Then


                        ' Uses the same bracket framing as AUTHORISE. The decrypted text holds
                        ' entries separated by Chr(11).
                        Dim sMs As String = sMsg.Remove(0, "*Valid Answer:[".Length)
                        Dim sLength As String = sMs.Substring(0, sMs.IndexOf("]"))
                        sMs = sMs.Remove(0, sMs.IndexOf("]") + 1)
                        Dim Answer As String = ""
                        m_rsa.DeCode(sMs, Answer)
                        Dim FirstServerIP As String = ""
                        Dim connectionString() As String = Answer.Split(New Char() {Chr(11)})

                        If frmMain.m_LoginServerconnectionString Is Nothing Then
                            frmMain.m_LoginServerconnectionString = New ArrayList
                        End If
                        ' Starts True and is cleared once a compared entry differs from a stored
                        ' one. With nothing stored yet, the outer loop does not run, so the list
                        ' is rebuilt from the answer.
                        Dim bMustReset As Boolean = True
                        Dim index As Integer

                        For c As Integer = 0 To frmMain.m_LoginServerconnectionString.Count - 1
                            If connectionString(index).Length < 3 Then
                                Continue For
                            End If
                            For index = 0 To connectionString.Length - 1
                                If connectionString(index) <> frmMain.m_LoginServerconnectionString(c) Then
                                    bMustReset = False
                                    Exit For
                                End If
                            Next

                        Next
                        If bMustReset Then
                            frmMain.m_LoginServerconnectionString.Clear()
                            frmMain.nConCounter = 0
                            ' Rebuilds the shared list: entries shorter than 2 are skipped and "$"
                            ' becomes "." in each entry. Entries containing ";" are stored as
                            ' connection strings; any other entry becomes frmMain.sIP, and the
                            ' last such entry wins.
                            For index = 0 To connectionString.Length - 1

                                If connectionString(index).Length < 2 Then
                                    Continue For
                                End If

                                connectionString(index) = connectionString(index).Replace("$", ".")
                                If connectionString(index).ToUpper.Contains(";") Then
                                    frmMain.m_LoginServerconnectionString.Add(connectionString(index))
                                Else
                                    frmMain.sIP = connectionString(index).Replace("$", ".")
                                End If
                            Next
                        End If

                        ' No usable entry containing ";" means the UI is told that no connection
                        ' string exists.
                        If frmMain.m_LoginServerconnectionString.Count = 0 Then
                            ConnectionStateChanged(enmConnectionState.NoConnectionString)
                        End If
                        ' Only in login-server mode is the whole decrypted answer handed to the
                        ' connection info. FirstServerIP is still "" at this point.
                        If frmMain.ConnectionType = frmMain.TConnectionType.ByLoginServer Then
                            frmMain.m_connectionInfo.SetConnectionString(Answer, False, FirstServerIP)
                            ConnectionStateChanged(enmConnectionState.GetConnectionString)
                        End If

                        ' Any non-empty decrypted answer is reported as a successful
                        ' authentication.
                        If Answer.Length > 0 Then
                            ConnectionStateChanged(enmConnectionState.Autenticated)
                        End If

                    End If

                    mType = enmMsgType.Comment

                Else
                    ' A reply whose text contains "**" after other text is cut back to its first
                    ' "*" and handled as an event. Every other reply is offered to the pending
                    ' commands.
                    If sServer.Contains("<") = False Then
                        If sMsg.Contains("**") Then
                            Dim pos As Integer = sMsg.IndexOf("*")
                            sMsg = sMsg.Remove(0, pos)
                            GoTo PackAsEvent
                        Else
                            PackAnswer(sServer, sMsg)
                            mType = enmMsgType.Report
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
            ' Reached for every non-empty piece, including protocol lines, so the form sees
            ' everything received. Exceptions inside the piece's handling are swallowed first.
            MsgReceived(sMsg, mType)

        Next


        Try
            ' Keeps only the text after the last "." for the next call. If there is no "." at all,
            ' the whole buffer is kept.
            ind = m_sMsg.LastIndexOf(".")
            If ind >= 0 Then m_sMsg = m_sMsg.Remove(0, ind + 1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Consumer loop. An empty queue is checked and the event reset under m_mutex; the mutex is
    ''' released before waiting, so GiveMsg can get in and Set. An exception from DecodeMsg ends
    ''' this thread, and it runs again only after EnableMsg = True.
    ''' </summary>
    Private Sub tr_Msg()
        Dim msg As String = String.Empty
        While m_bStop = False

            Try

                m_mutex.WaitOne()
                If m_qMsgs.Count <= 0 Then

                    m_evtMsgs.Reset()
                    m_mutex.ReleaseMutex()
                    m_evtMsgs.WaitOne()
                Else
                    m_mutex.ReleaseMutex()
                End If
            Catch ex As Exception

            End Try
            Try
                If m_bStop Then Exit Sub
                ' Covers wakeups that leave nothing to read, such as the Set done by EnableMsg =
                ' False.
                If m_qMsgs.Count <= 0 Then Continue While
                msg = CStr(m_qMsgs.Dequeue)

                DecodeMsg(msg)

            Catch ex As Exception
                Exit Sub
            End Try
        End While

    End Sub

    Private m_ParentForm As frmMain
    ''' <summary>
    ''' BeginInvoke runs the form's delegate on the UI thread without waiting, so worker threads
    ''' never block on the form. iCount defaults to 1 when not given.
    ''' </summary>
    Private Sub ConnectionStateChanged(ByVal state As enmConnectionState, Optional ByVal iCount As Integer = 1)
        m_ParentForm.BeginInvoke(m_ParentForm._dlgConnectionStateChanged, New Object() {state, iCount})
    End Sub
    Private Sub MsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
        m_ParentForm.BeginInvoke(m_ParentForm._dlgMsgReceived, New Object() {sRes, type})
    End Sub

    ''' <summary>
    ''' Stops reading first, then decoding, then writing. Each step waits up to one second for its
    ''' thread.
    ''' </summary>
    Public Sub DisConnect()
        Me.EnableConnection = False
        Me.EnableMsg = False
        Me.EnableCommands = False
    End Sub

    ''' <summary>
    ''' The sServer argument is not read; the host comes from m_sServer. The writer thread may start
    ''' before the socket exists, in which case tr_Command retries about every 5 s until one does.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String

        Try
            Me.EnableConnection = True
            Me.EnableMsg = True
            Me.EnableCommands = True

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Writes queued lines to the current socket. It returns when there is no client or stream yet,
    ''' or when a write fails; tr_Command then calls it again later.
    ''' </summary>
    Private Sub Command()

        If m_client Is Nothing Then
            Exit Sub
        End If
        Dim stream As NetworkStream = Nothing
        Try
            stream = m_client.GetStream()
        Catch ex As Exception

            Exit Sub
        End Try
        Dim send As String = String.Empty
        Dim data As [Byte]()
        ' Uses the same check-reset-wait handshake as tr_Msg, with m_mutexCommand and
        ' m_evtCommand.
        While m_bStop = False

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

            End Try

            Try
                If m_bStop Then Exit Sub
                If m_qCommand.Count <= 0 Then Continue While
                ' Peek before Write and Dequeue after it: a failed write leaves the line at the
                ' head of the queue, so the next call sends it again.
                send = CStr(m_qCommand.Peek)
                data = Encoding.GetEncoding(1256).GetBytes(send)
                stream.Write(data, 0, data.Length)
                send = send.Replace("Norvivex", "[****]")
                m_qCommand.Dequeue()
                Threading.Interlocked.Add(m_nSentBytes, data.Length)
            Catch ex As Exception
                Exit Sub
            End Try
        End While

        Try
            ' On a normal stop, a reset line is sent as the last write of the session.
            data = Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            stream.Write(data, 0, data.Length)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Restarts Command after each return, with a 50 ms pause first and then about 5 s of 50 ms
    ''' sleeps that check m_bStop.
    ''' </summary>
    Private Sub tr_Command()
        While m_bStop = False

            Try
                Threading.Thread.Sleep(50)
                Command()
                If m_bStop Then Exit Sub

            Catch ex As Exception

            End Try
            For i As Integer = 0 To 20 * 5
                If m_bStop Then Exit Sub
                Thread.Sleep(50)
            Next

        End While
    End Sub
    ''' <summary>
    ''' Empties only the outgoing line queue; tracked commands in m_CommandMgr are left alone.
    ''' </summary>
    Public Sub ClearCommands()
        m_mutexCommand.WaitOne()
        m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Queues a raw line that is not tracked, so no reply is matched to it.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Registers the command with the manager before queueing its line, so a fast reply finds it
    ''' already pending. It returns Nothing if registration fails.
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
    ''' Creates the threads without starting them; the Enable properties start them. The m argument
    ''' is not used.
    ''' </summary>
    Public Sub New(ByRef m As Object, ByVal sServer As String, ByRef parent As frmMain)
        m_trConnect = New Threading.Thread(AddressOf tr_Connect)
        m_trMsg = New Threading.Thread(AddressOf tr_Msg)
        m_evtMsgs = New ManualResetEvent(False)
        m_mutex = New Mutex(False)

        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)

        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Threading.Thread(AddressOf tr_Command)
        m_sServer = sServer
        m_CommandMgr = New clsCommandsMgr

        m_ParentForm = parent
        m_rsa = New clsNorvivexRSA
    End Sub


    ''' <summary>
    ''' Pending tracked commands, each locked under SyncLock Me. A timer removes commands more than
    ''' 50 s old, Answer fills and removes matched ones, and ClearCommands drops them all.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits System.Collections.ObjectModel.Collection(Of clsCommand)

        Private m_timerTimeOut As Threading.Timer

        ''' <summary>
        ''' Returns Nothing if creating or adding the command throws.
        ''' </summary>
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

        ''' <summary>
        ''' Exact, case-sensitive match on the stored command text.
        ''' </summary>
        Public Function CheckCommand(ByVal sCommand As String) As Boolean
            SyncLock Me
                Try
                    For i As Integer = 0 To Me.Count - 1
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

        ''' <summary>
        ''' Matching for commands sent without a host prefix and answered by the Archive Server. The
        ''' command is upper-cased with spaces removed, so "clients list?" becomes "CLIENTSLIST?"
        ''' and needs an answer containing "CLIENTS LIST". Any case of the prefix is accepted.
        ''' </summary>
        Private Function CheckArchiveServerAnswers(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim strPreAnsw As String = ""

            Dim sTmpCommand As String = UCase(Trim(scommand)).Replace(" ", "")
            Select Case sTmpCommand
                Case "TIME?"
                    strPreAnsw = "TIME"


                Case "CLIENTSLIST?"
                    strPreAnsw = "CLIENTS LIST"

                Case "ERRORS?"
                    strPreAnsw = "ERRORS"

                ' An empty prefix is contained in every string, so any Archive Server reply
                ' completes a pending LOGOUT!.
                Case "LOGOUT!"
                    strPreAnsw = ""

                Case "ABOUT?"
                    strPreAnsw = "version"

                Case "SERVERSSTATUS?"
                    strPreAnsw = "SERVERS STATUS"


                Case "TIMEADJUSTING?"
                    strPreAnsw = " Archive Server :"
                Case "SERVERSTATUS?"
                    strPreAnsw = "status of TVSServer"

                Case Else
                    ' Parameterised commands are checked against the raw command text, so these
                    ' tests are case-sensitive and the first match in this order wins.
                    If scommand.Contains("ONLINEINFO(") Then
                        strPreAnsw = "PhoneNumber"
                    ElseIf scommand.Contains("CARDINFO(") Then
                        strPreAnsw = "CARD INFO"
                    ElseIf scommand.Contains("SARTONLINEPLAY(") Then
                        strPreAnsw = "SARTONLINEPLAY"
                    ElseIf scommand.Contains("SETSAVEMODE(") Then
                        strPreAnsw = "save mode"
                    ElseIf scommand.Contains("GETSAVEMODE(") Then
                        strPreAnsw = "GETSAVEMODE"
                    ElseIf scommand.Contains("GETLOGS(") Then
                        strPreAnsw = "GETLOGS"
                    Else
                        Return False
                    End If

            End Select
            If UCase(sanswer).Contains(UCase(strPreAnsw)) Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Decides whether a reply from sServer answers scommand. Senders containing "&lt;" never
        ''' match, and Archive Server replies to commands without a ":" go to
        ''' CheckArchiveServerAnswers. Any other command without a ":" returns False.
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean


            sServer = UCase(sServer.Replace(" ", ""))

            If sServer.Contains("<") Then
                Return False
            Else
                sServer = UCase(sServer.Replace(">", ""))
            End If

            If scommand.Contains(":") = False Then

                If UCase(Trim(sServer)) = "ARCHIVESERVER" Then
                    Return CheckArchiveServerAnswers(sServer, scommand, sanswer)
                End If
            End If

            Dim str As String = ""

            ' Splits at the first ":" only, so "TVS1:TIME?" gives the host "TVS1" and the command
            ' "TIME?".
            Dim s() As String = scommand.Split(New Char() {":"c}, 2, StringSplitOptions.RemoveEmptyEntries)
            Dim sTmpCommand As String = UCase(Trim(scommand)).Replace(" ", "")
            If s.Length > 1 Then


                s(1) = UCase(s(1).Replace(" ", ""))
                s(0) = UCase(s(0).Replace(" ", ""))
                ' An "UNKNOWNHOST:<name>" command matches any reply from that sender, whatever the
                ' reply says.
                If s(0) = "UNKNOWNHOST" And s(1) = sServer Then
                    Return True
                Else
                    ' The prefix must equal the sender after both are upper-cased and stripped of
                    ' spaces; for example, sender "tvs 1" matches prefix "TVS1".
                    If s(0) = sServer Then
                        sTmpCommand = s(1)
                    Else
                        Return False
                    End If
                End If

            Else
                Return False
            End If
            Dim strPreAnsw As String = ""

            ' Strips CR and LF so a trailing line end cannot defeat the Select Case.
            sTmpCommand = sTmpCommand.Replace(vbLf, "").Replace(vbCr, "")

            Select Case sTmpCommand
                Case "TIME?"
                    strPreAnsw = "TIME"


                Case "CLIENTSLIST?"
                    strPreAnsw = "CLIENTS LIST"

                Case "CARDS?"
                    strPreAnsw = "CARDS:"

                Case "ERRORS?"
                    strPreAnsw = "ERRORS"

                Case "LOGOUT!"
                    strPreAnsw = ""

                Case "SETTING?"
                    strPreAnsw = "SETTING:"

                Case "ABOUT?"
                    strPreAnsw = "version"

                Case "SERVERSTATUS?"
                    strPreAnsw = "status of TVSServer"

                Case "TIMEADJUSTING?"
                    strPreAnsw = " Archive Server :"
                Case "RECORDSCOUNT?"
                    strPreAnsw = "RECORDSCOUNT"

                Case "PERFORMANCE?"
                    strPreAnsw = "PERFORMANCE"

                ' These tests look at the full command, host prefix included, and earlier tests
                ' win. For example, "GETSAVEMODE(" also contains "SAVEMODE(", so it takes the
                ' SAVEMODE prefix. "STOPONLINEPLAY(" skips the ONLINEPLAY test only because of the
                ' STOP check.
                Case Else
                    If scommand.Contains("ONLINEINFO(") Then
                        strPreAnsw = "ONLINEINFO:"
                    ElseIf scommand.Contains("CARDSSTRUCT(") Then
                        strPreAnsw = "CARDS STRUCT:"
                    ElseIf scommand.Contains("STARTDC(") Then
                        strPreAnsw = "STARTDC"
                    ElseIf scommand.Contains("STOPDC(") Then
                        strPreAnsw = "STOPDC"
                    ElseIf scommand.Contains("ONLINEPLAY(") AndAlso Not scommand.Contains("STOP") Then
                        strPreAnsw = "STARTONLINEPLAY"
                    ElseIf scommand.Contains("STOPONLINEPLAY(") Then
                        strPreAnsw = "STOPONLINEPLAY"
                    ElseIf scommand.Contains("SAVEMODE(") Then
                        strPreAnsw = "SAVEMODE"
                    ElseIf scommand.Contains("GETSAVEMODE(") Then
                        strPreAnsw = "GETSAVEMODE"
                    ElseIf scommand.Contains("SETDISWATHCER(") Then
                        strPreAnsw = "SETDISWATHCER"
                    ElseIf scommand.Contains("GETSCHEDULING") Then
                        strPreAnsw = "GETSCHEDULING"
                    ElseIf scommand.Contains("ADDSCHEDULING") Then
                        strPreAnsw = "ADDSCHEDULING"
                    ElseIf scommand.Contains("DELSCHEDULING") Then
                        strPreAnsw = "DELSCHEDULING"
                    ElseIf scommand.Contains("DELALLSCHEDULING") Then
                        strPreAnsw = "DELAllSCHEDULING"
                    ElseIf scommand.Contains("SETSCHEDULING") Then
                        strPreAnsw = "SETSCHEDULING"
                    ElseIf scommand.Contains("VOXSENSIVITY") Then
                        strPreAnsw = "VOXSENSIVITY"
                    ElseIf scommand.Contains("SLIENCETIMEOUT") Then
                        strPreAnsw = "SLIENCETIMEOUT"
                    ElseIf scommand.Contains("GETVOXSENSITIVITY") Then
                        strPreAnsw = "GETVOXSENSITIVITY"
                    ElseIf scommand.Contains("FLASHTIME(") Then
                        strPreAnsw = "FLASHTIME"
                    ElseIf scommand.Contains("STATECLEAR(") Then
                        strPreAnsw = "STATECLEAR"

                    ElseIf scommand.Contains("NUMBERCLEAR(") Then
                        strPreAnsw = "NUMBERCLEAR"

                    ElseIf scommand.Contains("CIDTIMEOUT(") Then

                        strPreAnsw = "CIDTIMEOUT"
                    ElseIf scommand.Contains("MAXRECORDTIME(") Then

                        strPreAnsw = "MAXRECORDTIME"
                    Else
                        Return False
                    End If

            End Select
            If UCase(sanswer).Contains(UCase(strPreAnsw)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' One reply can complete every pending command it matches, not just the first. Commands
        ''' already timed out, canceled or answered are skipped.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Me.Count > 0 Then
                SyncLock Me
                    Try
                        Dim i As Integer = 0
                        ' The For bound is fixed when the loop starts, so the i < Me.Count test
                        ' guards the Item calls.
                        For i = 0 To Me.Count - 1

                            If i < Me.Count AndAlso Me.Item(i).TimeOut = False AndAlso _
                               Me.Item(i).Canceled = False AndAlso _
                               CheckAnswer(sServer, Me.Item(i).Command, sAnswer) AndAlso _
                               Me.Item(i).Answered = False Then
                                Me.Item(i).Answer = sAnswer
                                Me.Item(i).WaitHandle.Set()
                            End If
                        Next

                        ' Second pass: removes answered commands after their waiters were
                        ' signalled. Decrementing i after RemoveAt keeps the element that moved
                        ' into slot i from being skipped.
                        For i = 0 To Me.Count - 1
                            If i < Me.Count Then
                                If Me.Item(i).Answered = True Then
                                    Me.RemoveAt(i)
                                    i = i - 1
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
        ''' Marks every command with this exact text as canceled and wakes its waiter, then removes
        ''' it. The scan restarts after each removal because the indices shift.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)

            If Me.Count > 0 Then
                SyncLock Me
                    Try

ScanAgain:
                        For i As Integer = 0 To Me.Count - 1
                            If Me.Item(i).Command = sCommand Then
                                Me.Item(i).Canceled = True
                                Me.Item(i).WaitHandle.Set()

                                Me.RemoveAt(i)
                                GoTo ScanAgain
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Timer callback on a thread-pool thread. Commands sent more than 50 s ago are flagged,
        ''' signalled and removed, and their waiters wake with Answer still equal to NoAnswer.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim st As New TimeSpan
            If Me.Count > 0 Then
                SyncLock Me
                    Try

                        For i As Integer = 0 To Me.Count - 1
                            st = Now - Me.Item(i).SentTime
                            If st.TotalSeconds > 50 And Me.Item(i).TimeOut = False Then
                                Me.Item(i).TimeOut = True
                                Me.Item(i).WaitHandle.Set()
                            End If
                        Next
                        ' Removes flagged entries, using the same i < Me.Count guard and i - 1
                        ' step as Answer.
                        For i As Integer = 0 To Me.Count - 1
                            If i < Me.Count Then
                                If Me.Item(i).TimeOut = True Then
                                    Me.Item(i).WaitHandle.Set()
                                    Me.RemoveAt(i)
                                    i = i - 1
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
        ''' Empties the list without setting any wait handle, so a caller already waiting runs until
        ''' its own timeout.
        ''' </summary>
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
        ''' <summary>
        ''' The first timeout check runs 5 s after construction, then every 2 s.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_timerTimeOut = New Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)
        End Sub
    End Class
    ''' <summary>
    ''' One tracked command: its text, creation time, timeout and cancel flags, reply text, and a
    ''' ManualResetEvent set when it is answered, canceled or timed out.
    ''' </summary>
    Private Class clsCommand
        Private m_sCommand As String
        ''' <summary>
        ''' Set when the object is created, before the line is queued; the 50 s timeout counts from
        ''' here.
        ''' </summary>
        Private m_dSendTime As Date = Now
        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Private m_evt As Threading.ManualResetEvent
        Private m_sAnswer As String
        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal Value As String)
                m_sAnswer = Value
            End Set
        End Property

        Public Property WaitHandle() As Threading.ManualResetEvent
            Get
                Dim evt As Threading.ManualResetEvent
                SyncLock m_evt
                    Try
                        evt = m_evt
                    Catch ex As Exception
                        evt = Nothing
                    End Try
                End SyncLock

                Return evt
            End Get
            Set(ByVal Value As Threading.ManualResetEvent)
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
        Public ReadOnly Property SentTime() As Date
            Get
                Return m_dSendTime
            End Get
        End Property
        ''' <summary>
        ''' True once the reply differs from the sentinel; a reply that is exactly "No Answer."
        ''' still counts as unanswered.
        ''' </summary>
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)

            End Get
        End Property

        Public Sub New(ByVal sCommand As String)
            m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New Threading.ManualResetEvent(False)
            m_evt.Reset()
            m_sAnswer = NoAnswer
        End Sub
        ''' <summary>
        ''' Sentinel for "no reply yet"; callers that time out receive this text as the answer.
        ''' </summary>
        Public Const NoAnswer As String = "No Answer."
    End Class

End Class
