Option Compare Text
Imports System
Imports System.Net.sockets
Imports System.Collections.Queue
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Imports System.ServiceProcess
Imports System.ServiceProcess.ServiceController
Imports System.Text
Public Class clsASClient
    Implements IDisposable
#Region "Variables"
    ''' <summary>
    ''' Thread running tr_Connect. When EnableConnection is set True and no thread is alive, a new
    ''' thread object replaces this one, so the instance created in the constructor is never
    ''' started.
    ''' </summary>
    Dim m_trConnect As Threading.Thread
    ''' <summary>
    ''' Thread running tr_Msg, which takes received text off m_qMsgs and parses it with DecodeMsg.
    ''' </summary>
    Dim m_trMsg As Threading.Thread
    ''' <summary>
    ''' Thread running tr_Command, which writes queued command text to the socket stream of the
    ''' current session.
    ''' </summary>
    Dim m_trCommand As Threading.Thread
    ''' <summary>
    ''' Chunks of received text, in arrival order. Connect adds them through GiveMsg and tr_Msg is
    ''' the only consumer. The constructors wrap the queue with Queue.Synchronized.
    ''' </summary>
    Dim m_qMsgs As Queue
    ''' <summary>
    ''' Outgoing command strings, each already ending in a carriage return. SendCommand and
    ''' AddCommand fill it, and Command drains it. Command removes an entry only after its bytes
    ''' have been written.
    ''' </summary>
    Dim m_qCommand As Queue
    Dim m_qExpected As New Generic.Queue(Of String)
    ''' <summary>
    ''' Covers the empty-check on m_qMsgs together with setting or resetting m_evtMsgs. Because both
    ''' happen under this mutex, the consumer cannot reset the event after a producer has just set
    ''' it for a new item.
    ''' </summary>
    Dim m_mutex As Threading.Mutex
    Dim m_evtMsgs As Threading.ManualResetEvent
    ''' <summary>
    ''' Same role as m_mutex, for the pair m_qCommand and m_evtCommand.
    ''' </summary>
    Dim m_mutexCommand As New Threading.Mutex(False)
    Dim m_evtCommand As New Threading.ManualResetEvent(False)
    Dim m_timer As Threading.Timer
    ''' <summary>
    ''' One stop flag shared by all three worker loops. Setting any Enable property to False raises
    ''' it, so stopping one worker also makes the other loops exit at their next check. Setting any
    ''' Enable property to True clears it again.
    ''' </summary>
    Dim m_bStop As Boolean = False
    Dim m_bAlive As Boolean = True
    Dim m_client As TcpClient
    ''' <summary>
    ''' Holds the text after the last "." received so far. A message split across two socket reads
    ''' is joined here before DecodeMsg parses it.
    ''' </summary>
    Dim m_sMsg As String = ""
    Dim m_LogMgr As clsLogMgr
    ''' <summary>
    ''' Received and sent byte totals. They are updated with Interlocked.Add and set back to zero
    ''' when the welcome line of a new login arrives.
    ''' </summary>
    Dim m_nResBytes As Long = 0
    Dim m_nSentBytes As Long = 0
    ''' <summary>
    ''' Time of the last welcome line, read by TimeElapsed. Date.MinValue means no login has been
    ''' seen yet.
    ''' </summary>
    Dim m_dstarttime As Date = Date.MinValue
    Dim m_objdstarttime As New Object
    Dim m_sServer As String
    Dim m_CommandMgr As clsCommandsMgr
    ''' <summary>
    ''' Counts connection attempts since the last explicit disconnect. tr_Connect increments it and
    ''' passes it to the UI retry delegate, and EnableConnection = False resets it.
    ''' </summary>
    Dim m_Count As Integer = 0

    Dim m_Channels As clsChannels

    Dim m_dConnectTime As System.DateTime

    ' Reset TVSServer connection message
    Public Const cResetMsg As String = "Reset TVSServer connection(in 10 second later)"
    ' Reconnect TVSServer connection message
    Public Const cReconnectMsg As String = "Reconnect TVSServer connection(in 10 second later)"
#End Region
    ''' <summary>
    ''' Reports the time since the last login as hh:mm:ss, with a day count in front once a full day
    ''' has passed. For example, 1 day, 2 hours, 3 minutes and 4 seconds gives "1day(s) and
    ''' 02:03:04". Before any login it returns "00:00:00", and a failure comes back as "Error:" text
    ''' rather than an exception.
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime
                Try
                    If m_dstarttime = Date.MinValue Then
                        Return "00:00:00"
                    Else
                        Dim mdt As TimeSpan = Now - m_dstarttime

                        If mdt.Days > 0 Then
                            Return mdt.Days.ToString & "day(s) and " & mdt.Hours.ToString("00") & ":" & mdt.Minutes.ToString("00") & ":" & mdt.Seconds.ToString("00")
                        Else
                            Return mdt.Hours.ToString("00") & ":" & mdt.Minutes.ToString("00") & ":" & mdt.Seconds.ToString("00")
                        End If
                    End If
                Catch ex As Exception
                    Return "Error:" & ex.Message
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
#Region "Connection"
    Public Property EnableConnection() As Boolean
        Get
            Return Not (m_trConnect Is Nothing) AndAlso m_trConnect.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            ' Starting clears the shared stop flag, then creates and starts a fresh background
            ' tr_Connect thread only when none is alive. A failure to start is logged, not thrown.
            If Value = True Then
                m_bStop = False
                If m_trConnect Is Nothing OrElse Not m_trConnect.IsAlive Then
                    If Not (m_trConnect Is Nothing) AndAlso m_trConnect.IsAlive Then
                        Try
                            m_trConnect.Join(500)
                        Catch ex As Exception

                        End Try
                        If m_trConnect.IsAlive Then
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
                ' Stopping raises the shared flag, so the message and command loops also exit at
                ' their next check.
                m_bStop = True
                Try
                    ' Closing the client is what ends the blocking stream.Read in Connect. Without
                    ' it the connect thread would stay in the read until the server sent data or
                    ' closed, and the one-second Join below would expire.
                    If m_client IsNot Nothing Then m_client.Close()
                    m_Count = 0
                    ' Errors while closing or disconnecting channels are ignored, so the Join
                    ' still runs.
                    m_Channels.DisConnectAll()
                Catch ex As Exception

                End Try
                If Not (m_trConnect Is Nothing) AndAlso m_trConnect.IsAlive Then
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
    End Property
#End Region
#Region "Messages"
    ''' <summary>
    ''' Uses the same start and stop pattern as EnableConnection, for the message thread.
    ''' </summary>
    Public Property EnableMsg() As Boolean
        Get
            Return Not (m_trMsg Is Nothing) AndAlso m_trMsg.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False
                If m_trMsg Is Nothing OrElse Not m_trMsg.IsAlive Then
                    If Not (m_trMsg Is Nothing) AndAlso m_trMsg.IsAlive Then
                        Try
                            m_trMsg.Join(500)
                        Catch ex As Exception

                        End Try
                        If m_trMsg.IsAlive Then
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
                ' Setting the event wakes tr_Msg if it is blocked waiting on an empty queue. It
                ' can then see m_bStop and return before the Join below gives up.
                m_evtMsgs.Set()
                If Not (m_timer Is Nothing) Then
                    m_timer.Dispose()
                End If
                If Not (m_trMsg Is Nothing) AndAlso m_trMsg.IsAlive Then
                    m_trMsg.Join(1000)
                End If
            End If
        End Set
    End Property
    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal Value As String)
            m_sServer = Value
        End Set
    End Property
#End Region
#Region "Commands"
    ''' <summary>
    ''' Uses the same start and stop pattern as EnableConnection, for the command thread.
    ''' </summary>
    Public Property EnableCommands() As Boolean
        Get
            Return Not m_trCommand Is Nothing AndAlso m_trCommand.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_bStop = False
                If m_trCommand Is Nothing OrElse Not m_trCommand.IsAlive Then
                    If Not (m_trCommand Is Nothing) AndAlso m_trCommand.IsAlive Then
                        Try
                            m_trCommand.Join(500)
                        Catch ex As Exception

                        End Try
                        If m_trCommand.IsAlive Then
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
                ' Wakes Command from its wait on an empty queue. The pending answer registrations
                ' are dropped, so no stale request is matched against later replies.
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If Not (m_trCommand Is Nothing) AndAlso m_trCommand.IsAlive Then
                    m_trCommand.Join(1000)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Channel collection that GetChannelName uses to turn card and channel keys into display
    ''' names. DisConnectAll is called on it when the connection is disabled.
    ''' </summary>
    Public Property Channel() As clsChannels
        Get
            Return m_Channels
        End Get
        Set(ByVal Value As clsChannels)
            m_Channels = Value
        End Set
    End Property
    ''' <summary>
    ''' The query properties share one pattern. AddCommand registers a clsCommand and queues its
    ''' text, then the getter blocks until a matching reply signals the handle or the wait expires.
    ''' If the wait expires, Answer still holds clsCommand.NoAnswer, not "UnKnown". "UnKnown"
    ''' appears only when no command object was created or an exception was thrown.
    ''' </summary>
    Public ReadOnly Property About() As String
        Get
            Try
                ' An unprefixed command like this is matched by CheckAnswer only through the
                ' archive-server table. It needs a reply line with no server marker that contains
                ' "version".
                Dim cm As clsCommand = AddCommand("ABOUT?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Default Public ReadOnly Property UserDTMF(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String, ByVal sRefrence As String) As String
        Get
            Try
                ' Builds recorder:USERDTMF(card,channel,digits)!, for example
                ' "R1:USERDTMF(2,5,123)!". The reply must contain USERDTMF and come from server
                ' R1.
                Dim cm As clsCommand = AddCommand(sRecorder & ":USERDTMF(" & sCard & "," & sChannel & "," & sDTMF & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property RecordsCount(ByVal sServer As String) As String
        Get
            Try
                ' The "server:" prefix routes reply matching to that server. A reply from server S
                ' containing RECORDSCOUNT satisfies "S:RECORDSCOUNT?".
                Dim cm As clsCommand = AddCommand(sServer & ":RECORDSCOUNT?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property GetVoxSensivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                ' The reply is matched on the GETVOXSENSITIVITY fragment, which CheckAnswer tests
                ' after the VOXSENSIVITY and SLIENCETIMEOUT spellings.
                Dim cm As clsCommand = AddCommand(sServer & ":GETVOXSENSITIVITY(" & sCardid & "," & sChannelId & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property SetVoxSensivity(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sVoxSensivity As String) As String
        Get
            Try
                ' The command carries the literal 16000 as its third argument. For server S, card
                ' 1, channel 2 and value 30 the text is "S:VOXSENSIVITY(1,2,16000,30)!".
                Dim cm As clsCommand = AddCommand(sServer & ":VOXSENSIVITY(" & sCardid & "," & sChannelId & ",16000," & sVoxSensivity & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property SetSlienceTimeOut(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sSlienceTimeOut As String) As String
        Get
            Try
                ' Builds S:SLIENCETIMEOUT(card,channel,value)!. The reply must contain
                ' SLIENCETIMEOUT, spelled as here.
                Dim cm As clsCommand = AddCommand(sServer & ":SLIENCETIMEOUT(" & sCardid & "," & sChannelId & "," & sSlienceTimeOut & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property GetLogs(ByVal sIP As String) As String
        Get
            Try
                ' No server prefix, so the reply is matched through the archive-server table,
                ' which expects "GETLOGS" in an unmarked reply line.
                Dim cm As clsCommand = AddCommand("GETLOGS(" & sIP & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property PerFormance(ByVal sServer As String) As String
        Get
            Try
                Dim cm As clsCommand = AddCommand(sServer & ":PERFORMANCE?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property GetScheduling(ByVal sServer As String) As String
        Get
            Try
                Dim cm As clsCommand = AddCommand(sServer & ":GETSCHEDULING?")
                If Not (cm Is Nothing) Then
                    ' The scheduling requests wait three seconds instead of two.
                    cm.WaitHandle.WaitOne(3000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property DelScheduling(ByVal sServer As String, ByVal iId As String) As String
        Get
            Try
                ' The reply must contain DELSCHEDULING. CheckAnswer tests that fragment before
                ' DELALLSCHEDULING, and the two strings do not contain each other.
                Dim cm As clsCommand = AddCommand(sServer & ":DELSCHEDULING(" & iId & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(3000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property DelScheduling(ByVal sServer As String, ByVal Card As String, ByVal Channel As String) As String
        Get
            Try
                ' This overload sends the same DELALLSCHEDULING text as DelAllScheduling, with
                ' card and channel as the arguments.
                Dim cm As clsCommand = AddCommand(sServer & ":DELALLSCHEDULING(" & Card & "," & Channel & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(3000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property DelAllScheduling(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String) As String
        Get
            Try
                Dim cm As clsCommand = AddCommand(sServer & ":DELALLSCHEDULING(" & sCard & "," & sChannel & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(3000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property AddScheduling(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sStartTime As String, ByVal sEndTime As String, ByVal sDes As String, ByVal sWeekDay As String) As String
        Get
            Return "UnKnown"
        End Get
    End Property
    Public ReadOnly Property SetScheduling(ByVal sServer As String, ByVal iId As String, ByVal sCard As String, ByVal sChannel As String, ByVal sStartTime As String, ByVal sEndTime As String, ByVal bEnable As Boolean, ByVal sDes As String, ByVal sWeekDay As String) As String
        Get
            Try
                ' The Boolean is written with ToString, so the server receives "True" or "False"
                ' in the sixth position.
                Dim cm As clsCommand = AddCommand(sServer & ":SETSCHEDULING(" & iId & "," & sCard & "," & sChannel & "," & sStartTime & "," & sEndTime & "," & bEnable.ToString & "," & sDes & "," & sWeekDay & ")")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(3000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property TA() As String
        Get
            Try
                Dim cm As clsCommand = Nothing
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(1000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property About(ByVal sServer As String) As String
        Get
            Try
                ' Prefixed form of About. The reply must come from sServer and contain "version",
                ' compared in upper case.
                Dim cm As clsCommand = AddCommand(sServer & ":ABOUT?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property Time() As String
        Get
            Try
                Dim cm As clsCommand = AddCommand("TIME?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property Time(ByVal sServer As String) As String
        Get
            Try
                Dim cm As clsCommand
                ' An empty name sends the unprefixed TIME?, matched through the archive-server
                ' path. A Nothing name throws on Length and the getter returns "UnKnown".
                If sServer.Length > 0 Then
                    cm = AddCommand(sServer & ":TIME?")
                Else
                    cm = AddCommand("TIME?")
                End If
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If

            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property ServersStatus() As String
        Get
            Try
                ' Unprefixed. The archive-server table expects "SERVERS STATUS" in the reply.
                Dim cm As clsCommand = AddCommand("SERVERSSTATUS?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, False)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property ClientsList() As String
        Get
            Try
                ' The space in "CLIENTS LIST?" is removed before matching, so it matches the table
                ' entry "CLIENTSLIST?".
                Dim cm As clsCommand = AddCommand("CLIENTS LIST?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property OnlineInfo(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing

                ' The reply must contain "ONLINEINFO:" and come from sServer. It is then
                ' reformatted below before being returned.
                cm = AddCommand(sServer & ":ONLINEINFO(" & sCardid & "," & sChannelId & ")?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Dim sRes As String = cm.Answer
                    ' Reformatting is applied only when the reply contains "Ref". The reply is
                    ' treated as carriage-return-separated lines of the form label:value.
                    If sRes.Contains("Ref") Then
                        Try
                            Dim sa() As String = sRes.Split(Chr(13))
                            ' Takes the value after the first colon on the thirteenth line, index
                            ' 12. If it has more than five characters, dashes go in at positions
                            ' 9, 14 and 18 as long as the value is long enough, and each insert
                            ' moves later text right by one. For example "123456789012" becomes
                            ' "123456789-012", and a 16-character value gets dashes at 9 and 14.
                            Dim st() As String = sa(12).Split(":")
                            Dim sPhoneNumber As String = st(1)
                            If sPhoneNumber.Length > 5 Then
                                If sPhoneNumber.Length > 9 Then sPhoneNumber = sPhoneNumber.Insert(9, "-")
                                If sPhoneNumber.Length > 14 Then sPhoneNumber = sPhoneNumber.Insert(14, "-")
                                If sPhoneNumber.Length > 18 Then sPhoneNumber = sPhoneNumber.Insert(18, "-")
                                ' Replace acts on the whole reply, so every other occurrence of
                                ' the original value changes as well.
                                sRes = sRes.Replace(st(1), sPhoneNumber)
                            End If
                            ' The sixth line's value loses every lowercase "t" and "p".
                            ' String.Replace is ordinal, so uppercase T and P stay.
                            st = sa(5).Split(":")
                            sPhoneNumber = st(1)
                            sPhoneNumber = sPhoneNumber.Replace("t", "").Replace("p", "")
                            sRes = sRes.Replace(st(1), sPhoneNumber)
                        Catch ex As Exception

                        End Try
                    End If
                    Return sRes
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property SetDisWatcher(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                ' Fire and forget: SendCommand registers no clsCommand, so "SUCCESS" only means
                ' the text was queued.
                SendCommand(sServer & ":DISWATCHER(" & sCardid & "," & sChannelId & "," & sMode & ")!")

                Return "SUCCESS"
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property OnlinePlay(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing

                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property ShowDC(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property HideDC(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing

                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property CardsList(ByVal sServer As String) As String
        Get
            Try
                ' The reply must contain "CARDS:" and come from sServer.
                Dim cm As clsCommand = AddCommand(sServer & ":CARDS?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property CardInfo(ByVal sServer As String, ByVal sCardid As String) As String
        Get
            Try
                ' Sends CARDSSTRUCT(id)?. CheckAnswer expects "CARDS STRUCT:" in the reply.
                Dim cm As clsCommand = AddCommand(sServer & ":CARDSSTRUCT(" & sCardid & ")?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property

    Public ReadOnly Property SetSaveMode(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String, ByVal sMode As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing


                ' Builds S:SAVEMODE(card,channel,mode)!. Any reply from S containing SAVEMODE
                ' satisfies it.
                cm = AddCommand(sServer & ":SAVEMODE(" & sCardid & "," & sChannelId & "," & sMode & ")!")

                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property GetSaveMode(ByVal sServer As String, ByVal sCardid As String, ByVal sChannelId As String) As String
        Get
            Try
                Dim cm As clsCommand = Nothing

                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Private Property OnlinePlay(ByVal sCardId As String, ByVal sChannelId As String) As Boolean
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                Try
                    Dim cm As clsCommand = Nothing

                    If Not (cm Is Nothing) Then
                        cm.WaitHandle.WaitOne(2000, True)
                    End If
                Catch ex As Exception

                End Try
            Else
                Try
                    Dim cm As clsCommand = Nothing

                    If Not (cm Is Nothing) Then
                        cm.WaitHandle.WaitOne(2000, True)
                    End If
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs one TCP session on port 2022 to m_sServer and returns when that session ends. Queued
    ''' commands are cleared first so nothing left from an earlier session is sent. Each chunk read
    ''' goes to GiveMsg until the peer closes (Read returns 0) or a read fails. Only
    ''' ArgumentNullException and SocketException are caught here; any other exception reaches
    ''' tr_Connect.
    ''' </summary>
    Public Sub Connect()
        Try
            Dim port As Int32 = 2022

            ClearCommands()
            m_client = New TcpClient(m_sServer, port)

            Dim data() As [Byte]
            Dim stream As NetworkStream = m_client.GetStream

            ' VB array bounds are inclusive, so this buffer holds 257 bytes and each Read returns
            ' at most that many.
            data = New [Byte](256) {}

            Dim responseData As [String] = [String].Empty

            Dim bytes As Int32
            m_Count = 0
            While (True)
                Try
                    bytes = stream.Read(data, 0, data.Length)
                    If bytes = 0 Then
                        Exit While
                    End If
                    Threading.Interlocked.Add(m_nResBytes, bytes)
                    ' Each chunk is decoded on its own with code page 1256. Message boundaries are
                    ' not restored here: DecodeMsg joins fragments using the "." separator.
                    responseData = System.Text.Encoding.GetEncoding(1256).GetString(data, 0, bytes)
                    GiveMsg(responseData)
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
    ''' Enqueues and sets the event inside one m_mutex section. This pairs with the check-and-reset
    ''' in tr_Msg, so a wake-up cannot be lost. Failures are logged, not thrown, so the read loop in
    ''' Connect keeps going.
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
    ''' Maps the event keyword in s to a MsgType after trimming it. Option Compare Text at the top
    ''' of the file makes every = comparison here case-insensitive, so "ring" and "RING" give the
    ''' same result. Several keywords share a type: CARDDETACHED and CARDERROR both map to
    ''' DetachCard, and both firmware spellings map to DownloadFirmware. Unlisted keywords give
    ''' MsgType.Unknown.
    ''' </summary>
    Private Function GetEventType(ByVal s As String, ByVal t As String) As MsgType
        Dim sEvent As String = Trim(s)

        If sEvent = "DOWNLOADTMS" Then
            Return MsgType.DownloadTMS
        ElseIf sEvent = "LEDSTATECHANGED" Then
            Return MsgType.LEDStateChanged
        ElseIf sEvent = "CARDDETACHED" Then
            Return MsgType.DetachCard
        ElseIf sEvent = "CARDERROR" Then
            Return MsgType.DetachCard
        ElseIf sEvent = "CARDATTACHED" Then
            Return MsgType.AttachCard
        ElseIf sEvent = "CARDREATTACHED" Then
            Return MsgType.AttachCard
        ElseIf sEvent = "DOWNLOADFIRMAWARE" Then
            Return MsgType.DownloadFirmware
        ElseIf sEvent = "DOWNLOADFIRMWARE" Then
            Return MsgType.DownloadFirmware
        ElseIf sEvent = "USERDTMF" Then
            Return MsgType.UserDTMF
        ElseIf sEvent = "CARDREFINDED" Then
        ElseIf sEvent = "INCTESTERROR" Then
        ElseIf sEvent = "FPGALOOPBACKCHANGED" Then
            Return MsgType.FpgaLoopbackChanged
        ElseIf sEvent = "WATCHDOGTIMERSTATE" Then
            Return MsgType.WatchDogTimerStateChanged
        ElseIf sEvent = "STARTSAVE" Then
            ' For STARTSAVE the second argument decides the type. With spaces removed, "BYRING",
            ' "BYCID" or "BYTIME" in any case give RingSave. Anything else, including an empty
            ' string, gives StartSave.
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


        ElseIf sEvent = "STOPSAVE" Then
            Return MsgType.StopSave
        ElseIf sEvent = "DTMFDETECT" Then
            Return MsgType.Dialling
        ElseIf sEvent = "CID" Then
            Return MsgType.Cid
        ElseIf sEvent = "SENDMODECHANGED" Then
            Return MsgType.SendmodeChanged
        ElseIf sEvent = "RINGTIMEOUT" Then
            Return MsgType.RingTimeout
        ElseIf sEvent = "READWRITEMODE" Then
            Return MsgType.ReadWriteMode
        ElseIf sEvent = "DXSNOTFIND" Then
            Return MsgType.DxsNotFind
        ElseIf sEvent = "OFFHOOK" Then
            Return MsgType.OffHook
        ElseIf sEvent = "ONHOOK" Then
            Return MsgType.OnHook
        ElseIf sEvent = "PULSEDETECT" Then
            Return MsgType.PulseDetect
        ElseIf sEvent = "SUBSCRIBERDETECT" Then
            Return MsgType.SubscriberDetect
        ElseIf sEvent = "RINGTIMEOUT" Then
            Return MsgType.RingTimeout
        ElseIf sEvent = "RING" Then
            Return MsgType.Ringing
        ElseIf sEvent = "MessageSending" Then
            Return MsgType.GetMassage
        ElseIf sEvent = "FindContact" Then
            Return MsgType.Unknown
        ElseIf sEvent = "FindContactName" Then
            ' Only this keyword writes a log entry before returning its type.
            m_LogMgr.Addlog("Find Contact Name", enmLogState.high)
            Return MsgType.FindContact
        ElseIf sEvent = "UpdatePhoneBookN" Then
            Return MsgType.Unknown
        ElseIf sEvent = "UpdateRecords" Then
            Return MsgType.UpdatePhoneBook
        ElseIf sEvent = "ConnectionChange" Then
            Return MsgType.ConnectionChanged
        Else
            Return MsgType.Unknown
        End If
    End Function
    Private Sub tr_Connect()
        ' A single event manager is reused for every pass of the reconnect loop.
        Dim msgmgr As New clsEventManager
        While Not m_bStop
            Try

                ' Each pass tells the UI that a connection is being made, then blocks in Connect
                ' for the whole session.
                g_main.BeginInvoke(g_main._dlgConnectionStateChanged, m_sServer, enmConnectionState.Connecting)
                Connect()

                Dim ia As IAsyncResult


                ' Counts the attempt after the session has ended, whether or not it ever
                ' connected.
                m_Count += 1
                If m_bStop Then Exit Sub
                ' The retry notification is posted to the UI thread. Its IAsyncResult is kept so
                ' the loop below can wait until the UI has handled it.
                ia = g_main.BeginInvoke(g_main._dlgTryToConnect, m_sServer, m_Count)
                g_main.BeginInvoke(g_main._dlgConnectionStateChanged, m_sServer, enmConnectionState.DisConnect)
                ' DestroyAll with an empty server clears the event state of the session that just
                ' ended.
                msgmgr.AddMessage(MsgType.DestroyAll, "", "", "", "", Nothing, "", "")

                ' Polls every 100 ms until the UI delegate completes. m_bStop is checked on each
                ' pass, so a stop request does not have to wait for the UI.
                While Not ia.IsCompleted
                    Threading.Thread.Sleep(100)
                    If m_bStop Then
                        Exit Sub
                    End If
                End While
            Catch ex As Exception
                g_main.BeginInvoke(g_main._dlgConnectionStateChanged, m_sServer, enmConnectionState.UnKnown)
                m_LogMgr.Addlog(ex.Message & " in connecting to NorvivexHelper", enmLogState.high)
            End Try
            Try
                g_main.BeginInvoke(g_main._dlgConnectionStateChanged, m_sServer, enmConnectionState.Connecting)
                ' 0 To 100 is 101 sleeps of 50 ms, a pause of about 5 seconds before the next
                ' attempt. The stop flag is checked each time.
                For j As Integer = 0 To 100
                    If m_bStop Then
                        Exit Sub
                    End If
                    Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in connecting to com client WAITING", enmLogState.high)
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Builds the key "Card N Channel M" and returns that channel's stored name, or the key itself
    ''' if no such channel exists. The card must parse as an integer, so "01" and " 3" give "Card 1
    ''' Channel 3" because spaces in the channel are removed. A non-numeric card returns "Card x
    ''' Channel y" unchanged, and any lookup error falls back to the same text.
    ''' </summary>
    Public Function GetChannelName(ByVal c As String, ByVal ch As String) As String
        Try
            Dim iCard As Integer = 0
            If Not Integer.TryParse(c, iCard) Then
                Return "Card " & c & " Channel " & ch
            End If
            Dim sKey As String
            Try
                iCard = c
            Catch ex As Exception

            End Try
            sKey = "Card " & iCard.ToString & " Channel " & ch.Replace(" ", "")
            If m_Channels.Contains(sKey) Then
                Return m_Channels(sKey).m_sName
            Else
                Return sKey
            End If
        Catch ex As Exception
            Return "Card " & c & " Channel " & ch
        End Try

    End Function
    ''' <summary>
    ''' Handles events from servers other than the archive server. Field 0 is the event keyword,
    ''' fields 2 and 3 are card and channel, and field 4 is the detail. Events go through
    ''' clsEventManager.AddMessage, and the argument layout depends on how many fields arrived.
    ''' </summary>
    Private Sub PackNORDAREX(ByVal s As String, ByVal st() As String, ByVal sServer As String)
        Dim msgmgr As New clsEventManager

        m_LogMgr.Addlog(" event logged 1: " & st(0) & " , " & st(3), enmLogState.high)
        ' A four-field event is padded to five with an empty detail, so st(4) can always be read.
        ' ReDim Preserve st(4) sets the upper bound to 4.
        If st.Length = 4 Then
            ReDim Preserve st(4)
            st(4) = ""
        End If
        Dim sEvent As MsgType = GetEventType(st(0), st(4))
        Dim SessionName As String = GetChannelName(st(2), st(3))
        ' Layout by field count. Seven or more fields pass fields 0, 1, 3 and 6. Exactly six pass
        ' st(4) without line breaks, or st(5) when st(4) is empty, with st(5) last. Four or five
        ' fields pass st(4) twice.
        If st.Length > 5 Then

            If st(5).Length > 0 Then
                ' When a non-empty sixth field exists, "***" markers are removed from the channel
                ' field.
                st(3) = st(3).Replace("***", "")
            End If
            If st.Length > 6 Then
                If sEvent = MsgType.FindContact Then
                    ' For FindContact the server argument is replaced by the sixth field.
                    ' Otherwise both branches send the same message.
                    sServer = st(5)
                    msgmgr.AddMessage(sEvent, sServer, st(0), st(1), st(3), st(6), SessionName, "")
                Else
                    msgmgr.AddMessage(sEvent, sServer, st(0), st(1), st(3), st(6), SessionName, "")
                End If
            Else
                st(4) = st(4).Replace(Chr(10), "")
                st(4) = st(4).Replace(Chr(13), "")
                If st(4).Length > 0 Then
                    msgmgr.AddMessage(sEvent, sServer, st(2), st(3), st(4), st(4), SessionName, st(5))
                Else
                    msgmgr.AddMessage(sEvent, sServer, st(2), st(3), st(4), st(5), SessionName, st(5))
                End If
            End If
        ElseIf st.Length > 3 Then
            msgmgr.AddMessage(sEvent, sServer, st(2), st(3), st(4), st(4), SessionName, "")
        End If
        Select Case sEvent
            Case MsgType.StartSave, MsgType.StopSave, MsgType.OnHook, MsgType.RingSave, MsgType.CidSave, MsgType.OnlineplayStarted, MsgType.OnlineplayStoped, MsgType.OffHook, MsgType.AttachCard, MsgType.DetachCard, MsgType.AttachCardFailed, MsgType.IgnoreSave
        End Select
        ' An OFFHOOK whose detail is longer than two characters also raises a SubscriberDetect
        ' with the same card, channel and detail.
        If sEvent = MsgType.OffHook Then
            If st(4).Length > 2 Then
                msgmgr.AddMessage(MsgType.SubscriberDetect, sServer, st(2), st(3), st(4), "", SessionName, "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Splits an event on "|". Events with fewer than four fields are dropped without a log entry.
    ''' When the server name equals ARCHIVESERVER (case-insensitive under Option Compare Text), the
    ''' layout is card|channel|event|type|...; every other server goes to PackNORDAREX, where the
    ''' keyword comes first.
    ''' </summary>
    Private Sub PackEvent(ByVal s As String, ByVal sServer As String)
        Dim st() As String = s.Split("|")
        If st.Length < 4 Then

            Exit Sub
        End If
        If sServer = "ARCHIVESERVER" Then
            m_LogMgr.Addlog(" Archive event logged 2: " & st(2) & " , " & st(3), enmLogState.high)
            Dim sEvent As MsgType = GetEventType(st(2), st(3))
            Dim SessionName As String = GetChannelName(st(0), st(1))
            Dim msgmgr As New clsEventManager
            ' The branches by field count mirror PackNORDAREX, except that a non-empty six-field
            ' detail sends an empty payload.
            If st.Length > 5 Then

                If st(5).Length > 0 Then
                    st(3) = st(3).Replace("***", "")
                End If
                If st.Length > 6 Then
                    If sEvent = MsgType.FindContact Then
                        sServer = st(5)
                        msgmgr.AddMessage(sEvent, sServer, st(0), st(1), st(3), st(6), SessionName, "")
                    Else
                        msgmgr.AddMessage(sEvent, sServer, st(0), st(1), st(3), st(6), SessionName, "")
                    End If
                Else
                    st(4) = st(4).Replace(Chr(10), "")
                    st(4) = st(4).Replace(Chr(13), "")
                    If st(4).Length > 0 Then
                        msgmgr.AddMessage(sEvent, sServer, st(2), st(3), st(4), "", SessionName, "")
                    Else
                        msgmgr.AddMessage(sEvent, sServer, st(2), st(3), st(4), st(5), SessionName, "")
                    End If
                End If
            ElseIf st.Length > 3 Then
                ' With exactly four fields there is no st(4), so the If expressions supply empty
                ' strings.
                msgmgr.AddMessage(sEvent, sServer, st(2), st(3), If(st.Length > 4, st(4), ""), If(st.Length > 4, st(4), ""), SessionName, "")
            End If
        Else
            PackNORDAREX(s, st, sServer)
        End If

    End Sub
    Private Sub MyNormalize(ByRef smsg As String)
        Dim i As Integer = -1
        i = smsg.IndexOf(vbNullChar)
        While ((i = 0) And smsg.Length > 0)
            If (smsg.Chars(i) = Chr(10)) Or (smsg.Chars(i) = Chr(13)) Then
                smsg = smsg.Remove(i, 1)
            Else
                Exit While
            End If
            i = smsg.IndexOf(vbNullChar)
        End While
    End Sub
    ''' <summary>
    ''' Passes a reply line to the command manager, which signals every pending command whose
    ''' expected fragment it contains. Exceptions are swallowed, so a malformed reply cannot stop
    ''' tr_Msg.
    ''' </summary>
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)
        Try
            m_CommandMgr.Answer(sServer, s)

            If s.Contains("CARDS:") Then

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Splits the sender off the front of a line and returns it in upper case. "SRV1&gt;=TIME
    ''' 10:00" is split on the first "=", giving server "SRV1" and text "TIME 10:00". A line with
    ''' "&lt;" is split on the first "-" instead. A line with neither marker is attributed to
    ''' "Archive Server". If the expected separator is missing, the text is left as is and the name
    ''' is empty.
    ''' </summary>
    Private Function GetServer(ByRef smsg As String, ByRef bOut As Boolean) As String
        Dim s As String = ""
        Try
            If smsg.Contains(">") Then
                Dim ss() As String = smsg.Split("=", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = True
                If ss.Length = 2 Then
                    smsg = ss(1).Replace(">", "")
                    s = Trim(UCase(ss(0)).Replace(">", ""))
                End If
            ElseIf smsg.Contains("<") Then
                Dim ss() As String = smsg.Split("-", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = False
                If ss.Length = 2 Then
                    smsg = ss(1).Replace("<", "")
                    s = Trim(UCase(ss(0)))
                End If
            Else
                bOut = True
                s = "Archive Server"
            End If
        Catch ex As Exception

        End Try
        Try
            ' A "$" in the name becomes ".". A raw "." cannot appear in a name because DecodeMsg
            ' uses it as the message separator.
            s = s.Replace("$", ".")
        Catch ex As Exception

        End Try
        Return s
    End Function
    ''' <summary>
    ''' Appends the new chunk to the buffered tail and splits it on ".". Every piece except the last
    ''' is parsed as a complete message: the sender is taken off, then the piece is sent to
    ''' PackEvent, handled as a session control line, or passed to PackAnswer. The last piece is
    ''' kept for the next chunk. Each piece has its own Try, so one bad message does not block the
    ''' rest.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim mtype As enmMsgType = enmMsgType.Unknown
        m_sMsg &= sM
        Dim s As String = ""
        Dim iLastSep As Integer = -1
        Dim sServer As String = ""
        Dim bOut As Boolean = True
        Dim arrParts() As String = m_sMsg.Split(".")
        ' The loop stops at UBound - 1 because the final piece may be incomplete.
        For i As Integer = LBound(arrParts) To UBound(arrParts) - 1
            Try
                s = arrParts(i)
                ' Leading line feeds, carriage returns and spaces are removed, but at least two
                ' characters are always kept.
                Do While s.Length > 2 AndAlso (s.Chars(0) = Chr(10) OrElse s.Chars(0) = Chr(13) OrElse s.Chars(0) = " ")
                    s = s.Substring(1, s.Length - 1)

                Loop

                sServer = GetServer(s, bOut)
                s = s.Normalize
                MyNormalize(s)
                MyNormalize(sServer)
                bOut = True
                If s Is Nothing Then
                    Continue For
                End If
                If s.Length < 1 Then


                    Continue For
                End If
                System.Diagnostics.Debug.Print(s)
                ' Lines starting with "**" are events. After the prefix is removed, "***" markers
                ' are dropped and the pipe-separated fields go to PackEvent.
                If s.StartsWith("**") Then
                    s = s.Remove(0, 2)
                    s = s.Replace("***", "")
                    mtype = enmMsgType.Event
                    PackEvent(s, sServer)

                ElseIf s.StartsWith("*") Then
                    ' For the login prompts, queued commands are discarded first, so the
                    ' credential is the next text written.
                    If s.Contains("*Please Enter your UserName") Then
                        ClearCommands()
                        SendCommand("USERNAME_PLACEHOLDER")
                    ElseIf s.Contains("*Please Enter your Password") Then

                        ClearCommands()
                        SendCommand("PASSWORD_PLACEHOLDER")
                    ElseIf s.Contains("*----WellCome To ObneTor Service----") Then
                        ' The welcome line marks a completed login. The UI is told the connection
                        ' is up, both timestamps restart, and the byte counters go to zero by
                        ' adding their own negatives.
                        g_main.BeginInvoke(g_main._dlgConnectionStateChanged, m_sServer, enmConnectionState.Connect)
                        m_dConnectTime = Now
                        m_dstarttime = Now
                        Threading.Interlocked.Add(m_nResBytes, -m_nResBytes)
                        Threading.Interlocked.Add(m_nSentBytes, -m_nSentBytes)
                    ElseIf s.Contains(cReconnectMsg) Or s.Contains(cResetMsg) Then
                        Dim msgmgr As New clsEventManager
                        msgmgr.AddMessage(MsgType.DestroyAll, sServer, "", "", "", Nothing, "", "")
                    End If

                    mtype = enmMsgType.Comment
                Else
                    If Not sServer.Contains("<") Then
                        ' An event may follow other text. "abc**EVT|1|2|3" is cut at the first "*"
                        ' and the two stars are removed, leaving "EVT|1|2|3".
                        If s.Contains("**") Then
                            Dim iFirstStar As Integer = s.IndexOf("*")
                            s = s.Remove(0, iFirstStar)
                            s = s.Remove(0, 2)
                            s = s.Replace("***", "")

                            mtype = enmMsgType.Event
                            PackEvent(s, sServer)
                        Else
                            ' Any other line is treated as a reply to a pending command.
                            PackAnswer(sServer, s)
                            mtype = enmMsgType.Report
                        End If
                    End If
                End If
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in seding events to clients", enmLogState.high)
            End Try

        Next
        Try
            ' Keeps only the text after the last ".". With no "." the whole buffer waits for more
            ' data. For example, a buffer of "A.B.C" parses A and B and keeps "C".
            iLastSep = m_sMsg.LastIndexOf(".")
            If iLastSep >= 0 Then
                m_sMsg = m_sMsg.Remove(0, iLastSep + 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Single consumer of m_qMsgs. It sleeps on m_evtMsgs while the queue is empty and passes one
    ''' chunk at a time to DecodeMsg, so parsing happens in arrival order on this thread only. It
    ''' logs a location entry on every pass.
    ''' </summary>
    Private Sub tr_Msg()
        Dim ss As String = String.Empty
        While Not m_bStop
            m_LogMgr.Addlog("Location : tr_Msg", enmLogState.high)
            Try
                m_mutex.WaitOne()
                ' The order matters: check the count, reset, release, then wait. GiveMsg sets the
                ' event under the same mutex, so an item added after the check always leaves the
                ' event set before WaitOne runs.
                If m_qMsgs.Count <= 0 Then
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
                If m_bStop Then
                    Exit Sub
                End If
                ' The count is checked again because a stop wake-up can arrive with the queue
                ' still empty. An error outside DecodeMsg's own handling is logged and ends this
                ' thread.
                If m_qMsgs.Count > 0 Then
                    ss = m_qMsgs.Dequeue
                    DecodeMsg(ss)
                End If
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending msg to clients", enmLogState.high)
                Exit Sub
            End Try

        End While
    End Sub
#End Region

    Public ReadOnly Property FlashTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' The setting commands below share the form S:NAME(value)!, with a two-second
                ' wait. Each reply must come from S and contain NAME.
                Dim cm As clsCommand = AddCommand(sServer & ":FLASHTIME(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property ClearStateTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' STATECLEAR is the command name this property sends; the reply must contain it.
                Dim cm As clsCommand = AddCommand(sServer & ":STATECLEAR(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property OfflineDetection(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' Reply fragment expected: OFFLINEDETECTION.
                Dim cm As clsCommand = AddCommand(sServer & ":OFFLINEDETECTION(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property UsbWatcher(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' Reply fragment expected: USBWATCHER.
                Dim cm As clsCommand = AddCommand(sServer & ":USBWATCHER(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property NumberClearTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' Reply fragment expected: NUMBERCLEAR.
                Dim cm As clsCommand = AddCommand(sServer & ":NUMBERCLEAR(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property CidTimeOut(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' Reply fragment expected: CIDTIMEOUT.
                Dim cm As clsCommand = AddCommand(sServer & ":CIDTIMEOUT(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Public ReadOnly Property MaxRecordTime(ByVal sServer As String, ByVal sNewValue As String) As String
        Get
            Try
                ' Reply fragment expected: MAXRECORDTIME.
                Dim cm As clsCommand = AddCommand(sServer & ":MAXRECORDTIME(" & sNewValue & ")!")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
#Region "Stop And Connect"
    Public ReadOnly Property Setting(ByVal sServer As String) As String
        Get
            Try
                ' The reply must contain "SETTING:" and come from sServer.
                Dim cm As clsCommand = AddCommand(sServer & ":SETTING?")
                If Not (cm Is Nothing) Then
                    cm.WaitHandle.WaitOne(2000, True)
                    Return cm.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Stops the connection, message and command workers in that order. Each setter waits up to one
    ''' second for its thread. The first setter has already raised the shared stop flag, so the
    ''' later threads are usually exiting by the time they are joined. Clearing g_main.bRetry is
    ''' left to the end.
    ''' </summary>
    Public Sub DisConnect()
        EnableConnection = False
        EnableMsg = False
        EnableCommands = False
        g_main.bRetry = False
    End Sub
    ''' <summary>
    ''' Stores the server, then starts all three workers. Each setter clears the stop flag, so a
    ''' stop still pending from an earlier disconnect is overridden. An empty string means
    ''' everything was started; otherwise the exception message is returned.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String
        Try
            m_sServer = sServer
            g_main.bRetry = True
            EnableConnection = True
            EnableMsg = True
            EnableCommands = True
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
#End Region
#Region "coding commands"
    ''' <summary>
    ''' Writes queued commands to the current session's stream until the stop flag is raised. It
    ''' returns at once when there is no connected client, and tr_Command calls it again later.
    ''' After a stop it writes "#0#RESET!" as a final message. A write failure ends the method and
    ''' leaves the failed command at the head of the queue.
    ''' </summary>
    Private Sub Command()
        If m_client Is Nothing OrElse Not m_client.Connected Then
            Exit Sub
        End If
        Dim stream As NetworkStream = Nothing
        Try
            stream = m_client.GetStream

        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in connecting to comm clients Command thread", enmLogState.high)
            Exit Sub
        End Try
        Dim s As String = String.Empty
        While Not m_bStop
            m_LogMgr.Addlog("Location: Command", enmLogState.high)
            Try
                m_mutexCommand.WaitOne()
                ' Same wait pattern as tr_Msg, using m_mutexCommand and m_evtCommand, so a command
                ' queued during the check is not missed.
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
                If Me.m_bStop Then
                    Exit Sub
                End If

                If m_qCommand.Count > 0 Then
                    ' Peek, write, then Dequeue. A command is removed only after its bytes reach
                    ' the stream; if the write throws, it is still at the head for the next call.
                    ' Connect clears the queue at the start of each new session.
                    s = m_qCommand.Peek
                    Dim data() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes(s)
                    stream.Write(data, 0, data.Length)
                    s = s.Replace("Norvivex", "[****]")
                    m_qCommand.Dequeue()
                    ' Counts bytes as encoded, which for code page 1256 can differ from the string
                    ' length.
                    System.Threading.Interlocked.Add(m_nSentBytes, data.Length)
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending Command to client", enmLogState.high)
                Exit Sub
            End Try

        End While
        Try
            ' Sent only when the loop ended because of the stop flag and the stream is still
            ' usable. Failures here are only logged.
            Dim data() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            stream.Write(data, 0, data.Length)
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in sending Command to client", enmLogState.high)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps Command running across sessions. Command returns when there is no connected client,
    ''' and the loop retries after 50 ms plus 101 sleeps of 50 ms, about 5 seconds, checking the
    ''' stop flag throughout.
    ''' </summary>
    Private Sub tr_Command()
        While Not m_bStop
            Try
                Threading.Thread.Sleep(50)
                Command()
                If m_bStop Then
                    Exit Sub
                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in sending Command to client tr_command", enmLogState.high)
            End Try
            For i As Integer = 0 To 100
                If m_bStop Then
                    Exit Sub
                End If
                Threading.Thread.Sleep(50)
            Next

        End While
    End Sub
    ''' <summary>
    ''' Empties only the outgoing text queue. Answer registrations in m_CommandMgr stay and still
    ''' run to their own timeouts.
    ''' </summary>
    Public Sub ClearCommands()

        m_mutexCommand.WaitOne()
        m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' Queues text with a carriage return and wakes the command thread. No reply is registered, so
    ''' callers cannot wait for an answer.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & Chr(13))
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
#End Region
    ''' <summary>
    ''' Registers the command with the manager before queueing it, so a reply that arrives quickly
    ''' already finds a pending entry. The manager stores the text without the trailing carriage
    ''' return. After Dispose has cleared the manager this returns Nothing, but the text is still
    ''' queued.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim oCommand As clsCommand = Nothing
        If Not m_CommandMgr Is Nothing Then

            oCommand = m_CommandMgr.AddCommand(sS)
        End If

        m_mutexCommand.WaitOne()

        m_qCommand.Enqueue(sS & Chr(13))
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return oCommand
    End Function
    ''' <summary>
    ''' Creates the queues, synchronization objects and helpers. No thread is started: a call to
    ''' Connect(sServer) or the Enable setters must follow. The server defaults to the local
    ''' computer name.
    ''' </summary>
    Public Sub New(ByRef m As clsLogMgr)
        m_trConnect = New Threading.Thread(AddressOf tr_Connect)
        m_trMsg = New Threading.Thread(AddressOf tr_Msg)
        m_evtMsgs = New Threading.ManualResetEvent(False)
        m_mutex = New Threading.Mutex(False)
        m_qMsgs = New Queue
        ' The synchronized wrapper makes single calls thread-safe. Count-then-Dequeue sequences
        ' rely on tr_Msg being the only consumer.
        m_qMsgs = Queue.Synchronized(m_qMsgs)
        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Threading.Thread(AddressOf tr_Command)
        m_sServer = My.Computer.Name
        m_LogMgr = m
        m_CommandMgr = New clsCommandsMgr
        m_Channels = New clsChannels
    End Sub
    ''' <summary>
    ''' Same as the other constructor but with an explicit server name.
    ''' </summary>
    Public Sub New(ByRef m As clsLogMgr, ByVal sServer As String)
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
    End Sub
    ''' <summary>
    ''' Pending commands waiting for replies. Every scan or change happens under SyncLock Me. The
    ''' timer created in New expires entries older than 50 seconds.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits Collections.ObjectModel.Collection(Of clsCommand)
        Dim m_timerTimeOut As Threading.Timer
        ''' <summary>
        ''' Wraps the text in a new clsCommand and adds it. If that fails the exception is swallowed
        ''' and Nothing is returned, and the caller then returns "UnKnown".
        ''' </summary>
        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim oCommand As clsCommand = Nothing
            SyncLock Me
                Try
                    oCommand = New clsCommand(Command)
                    MyBase.Add(oCommand)
                Catch ex As Exception

                End Try
            End SyncLock
            Return oCommand
        End Function
        ''' <summary>
        ''' Change(-1, -1) stops further callbacks before the timer is disposed.
        ''' </summary>
        Public Sub Dispose()
            If m_timerTimeOut IsNot Nothing Then
                Try
                    m_timerTimeOut.Change(-1, -1)
                    m_timerTimeOut.Dispose()
                Catch ex As Exception

                End Try
                m_timerTimeOut = Nothing
            End If
        End Sub
        ''' <summary>
        ''' True when a pending command has exactly this text, compared with Option Compare Text, so
        ''' case is ignored.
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
        ''' For unprefixed commands answered by the archive server, maps the command to a fragment
        ''' the reply must contain, ignoring case. Unlisted commands never match. LOGOUT! expects an
        ''' empty fragment, which every reply contains. The first six tests use the trimmed,
        ''' upper-cased command with spaces removed; the Contains tests use the raw text and are
        ''' case-sensitive.
        ''' </summary>
        Private Function CheckArchiveServerAnswers(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            Dim sExpected As String = ""
            Dim s As String = UCase(Trim(scommand)).Replace(" ", "")
            If s = "TIME?" Then
                sExpected = "TIME"
            ElseIf s = "CLIENTSLIST?" Then
                sExpected = "CLIENTS LIST"
            ElseIf s = "ERRORS?" Then
                sExpected = "ERRORS"
            ElseIf s = "LOGOUT!" Then
                sExpected = ""
            ElseIf s = "ABOUT?" Then
                sExpected = "version"
            ElseIf s = "SERVERSSTATUS?" Then
                sExpected = "SERVERS STATUS"
            ElseIf s = "TIMEADJUSTING?" Then
                sExpected = " Archive Server :"
            ElseIf s = "SERVERSTATUS?" Then
                sExpected = "status of TVSServer"
            ElseIf scommand.Contains("ONLINEINFO(") Then
                sExpected = "PhoneNumber"
            ElseIf scommand.Contains("CARDINFO(") Then
                sExpected = "CARD INFO"
            ElseIf scommand.Contains("SARTONLINEPLAY(") Then
                sExpected = "SARTONLINEPLAY"
            ElseIf scommand.Contains("SETSAVEMODE(") Then
                sExpected = "save mode"
            ElseIf scommand.Contains("GETSAVEMODE(") Then
                sExpected = "GETSAVEMODE"
            ElseIf scommand.Contains("GETLOGS(") Then
                sExpected = "GETLOGS"
            Else
                Return False
            End If
            If UCase(sanswer).Contains(UCase(sExpected)) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Decides whether reply text from sServer answers a command. Senders containing "&lt;"
        ''' never match. Unprefixed commands are checked only for ARCHIVESERVER. A prefixed command
        ''' matches only when its prefix equals the sender, ignoring spaces and case, and the reply
        ''' contains the fragment chosen for the rest of the command.
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            sServer = UCase(sServer.Replace(" ", ""))
            If sServer.Contains("<") Then
                Return False

            End If
            sServer = UCase(sServer.Replace(">", ""))
            ' An unmarked reply gets the name "Archive Server" from GetServer. With the space
            ' removed and in upper case, it equals ARCHIVESERVER here.
            If Not scommand.Contains(":") AndAlso UCase(Trim(sServer)) = "ARCHIVESERVER" Then
                Return CheckArchiveServerAnswers(sServer, scommand, sanswer)
            End If
            Dim sExpected As String = ""
            ' "SRV1:TIME?" splits into "SRV1" and "TIME?". When the sender is SRV1, the expected
            ' fragment is "TIME". For any other sender it returns False.
            Dim st() As String = scommand.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
            Dim s As String = UCase(Trim(scommand)).Replace(" ", "")
            If st.Length > 1 Then
                st(1) = UCase(st(1).Replace(" ", ""))
                st(0) = UCase(st(0).Replace(" ", ""))
                ' A command prefixed UNKNOWNHOST is accepted when its remainder equals the sender
                ' name, without checking the reply text.
                If st(0) = "UNKNOWNHOST" And st(1) = sServer Then
                    Return True
                End If
                If st(0) = sServer Then
                    s = st(1)
                Else
                    Return False
                End If
            Else
                Return False
            End If

            sExpected = ""
            s = s.Replace(Chr(10), "").Replace(Chr(13), "")
            ' Select Case follows Option Compare Text and ignores case. The Contains tests under
            ' Case Else are case-sensitive, use the raw command and are tried in order, so the
            ' first hit decides the fragment.
            Select Case s
                Case "TIME?"
                    sExpected = "TIME"
                Case "CLIENTSLIST?"
                    sExpected = "CLIENTS LIST"
                Case "CARDS?"
                    sExpected = "CARDS:"
                Case "ERRORS?"
                    sExpected = "ERRORS"
                Case "LOGOUT!"
                    sExpected = ""
                Case "SETTING?"
                    sExpected = "SETTING:"
                Case "ABOUT?"
                    sExpected = "version"
                Case "SERVERSTATUS?"
                    sExpected = "status of TVSServer"
                Case "TIMEADJUSTING?"
                    sExpected = " Archive Server :"
                Case "RECORDSCOUNT?"
                    sExpected = "RECORDSCOUNT"
                Case "PERFORMANCE?"
                    sExpected = "PERFORMANCE"
                Case Else
                    If scommand.Contains("ONLINEINFO(") Then
                        sExpected = "ONLINEINFO:"
                    ElseIf scommand.Contains("CARDSSTRUCT(") Then
                        sExpected = "CARDS STRUCT:"
                    ElseIf scommand.Contains("STARTDC(") Then
                        sExpected = "STARTDC"
                    ElseIf scommand.Contains("STOPDC(") Then
                        sExpected = "STOPDC"
                    ElseIf scommand.Contains("ONLINEPLAY(") AndAlso Not scommand.Contains("STOP") Then
                        sExpected = "STARTONLINEPLAY"
                    ElseIf scommand.Contains("STOPONLINEPLAY(") Then
                        sExpected = "STOPONLINEPLAY"
                    ElseIf scommand.Contains("SAVEMODE(") Then
                        sExpected = "SAVEMODE"
                    ElseIf scommand.Contains("GETSAVEMODE(") Then
                        sExpected = "GETSAVEMODE"
                    ElseIf scommand.Contains("SETDISWATHCER(") Then
                        sExpected = "SETDISWATHCER"
                    ElseIf scommand.Contains("GETSCHEDULING") Then
                        sExpected = "GETSCHEDULING"
                    ElseIf scommand.Contains("ADDSCHEDULING") Then
                        sExpected = "ADDSCHEDULING"
                    ElseIf scommand.Contains("DELSCHEDULING") Then
                        sExpected = "DELSCHEDULING"
                    ElseIf scommand.Contains("DELALLSCHEDULING") Then
                        sExpected = "DELAllSCHEDULING"
                    ElseIf scommand.Contains("SETSCHEDULING") Then
                        sExpected = "SETSCHEDULING"
                    ElseIf scommand.Contains("VOXSENSIVITY") Then
                        sExpected = "VOXSENSIVITY"
                    ElseIf scommand.Contains("SLIENCETIMEOUT") Then
                        sExpected = "SLIENCETIMEOUT"
                    ElseIf scommand.Contains("GETVOXSENSITIVITY") Then
                        sExpected = "GETVOXSENSITIVITY"
                    ElseIf scommand.Contains("FLASHTIME(") Then
                        sExpected = "FLASHTIME"
                    ElseIf scommand.Contains("STATECLEAR(") Then
                        sExpected = "STATECLEAR"
                    ElseIf scommand.Contains("NUMBERCLEAR(") Then
                        sExpected = "NUMBERCLEAR"
                    ElseIf scommand.Contains("CIDTIMEOUT(") Then
                        sExpected = "CIDTIMEOUT"
                    ElseIf scommand.Contains("MAXRECORDTIME(") Then
                        sExpected = "MAXRECORDTIME"
                    ElseIf scommand.Contains("OFFLINEDETECTION(") Then
                        sExpected = "OFFLINEDETECTION"
                    ElseIf scommand.Contains("USBWATCHER(") Then
                        sExpected = "USBWATCHER"
                    ElseIf scommand.Contains("USERDTMF(") Then
                        sExpected = "USERDTMF"
                    Else
                        Return False
                    End If

            End Select
            ' Both sides are upper-cased, so fragments like "version" match any case.
            If UCase(sanswer).Contains(UCase(sExpected)) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Gives the reply to every pending command that matches, so two outstanding "SRV1:TIME?"
        ''' requests both receive the same text. The waiters are signalled, then the answered
        ''' entries are removed. Entries that are timed out, cancelled or already answered are
        ''' skipped.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Count > 0 Then


                SyncLock Me
                    Try
                        For i As Integer = 0 To Count - 1

                            If i < Count AndAlso Not Me(i).TimeOut AndAlso Not Me(i).Canceled AndAlso CheckAnswer(sServer, Me(i).Command, sAnswer) AndAlso Not Me(i).Answered Then
                                Me(i).Answer = sAnswer
                                Me(i).WaitHandle.Set()
                            End If


                        Next
                        ' The For bound is fixed when the loop starts. After RemoveAt, the i <
                        ' Count guard stops indexing past the shorter list, and i -= 1 checks
                        ' again the element that moved into slot i.
                        For i As Integer = 0 To Count - 1
                            If i < Count AndAlso Me(i).Answered Then
                                RemoveAt(i)
                                i -= 1
                            ElseIf Not i < Count Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                End SyncLock
            Else


            End If

        End Sub
        ''' <summary>
        ''' Marks every pending entry with exactly this text as cancelled, signals its waiter and
        ''' removes it. Cancelled entries keep Answer at NoAnswer, so their callers get that text.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)


            If Count > 0 Then
                SyncLock Me


                    Try

                        While True
                            For i As Integer = 0 To Count - 1


                                If Me(i).Command = sCommand Then
                                    Me(i).Canceled = True
                                    Me(i).WaitHandle.Set()
                                    RemoveAt(i)
                                    ' After each removal the scan restarts at index 0 because
                                    ' RemoveAt shifts the indexes. The While ends when a full pass
                                    ' finds no match.
                                    GoTo nextloop

                                End If

                            Next
                            Exit While
Nextloop:
                        End While
                    Catch ex As Exception

                    End Try

                End SyncLock
            End If

        End Sub
        ''' <summary>
        ''' Timer callback, every 2 seconds. Entries registered more than 50 seconds ago are
        ''' flagged, signalled and removed. Callers normally stop waiting after 2–3 seconds, so this
        ''' mainly clears entries that never got a reply.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim ts As New TimeSpan
            If Count > 0 Then
                SyncLock Me
                    Try

                        For i As Integer = 0 To Count - 1
                            ts = Now - Me(i).SentTime
                            If ts.TotalSeconds > 50 And Not Me(i).TimeOut Then

                                Me(i).TimeOut = True

                                Me(i).WaitHandle.Set()

                            End If


                        Next

                        ' Removes the flagged entries, with the same guard and index step back as
                        ' in Answer.
                        For i As Integer = 0 To Count - 1
                            If i < Count Then
                                If Me(i).TimeOut Then
                                    Me(i).WaitHandle.Set()
                                    RemoveAt(i)
                                    i -= 1
                                End If
                            ElseIf Not i < Count Then
                                Exit For
                            End If

                        Next
                    Catch ex As Exception

                    End Try

                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Drops all pending entries without signalling them. Callers still waiting run to their
        ''' own timeout and get NoAnswer.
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
            ' The first check runs after 5000 ms, then every 2000 ms for the life of the manager.
            m_timerTimeOut = New Threading.Timer(AddressOf timer_TimeOut, Nothing, 5000, 2000)
        End Sub
    End Class

    ''' <summary>
    ''' One request waiting for a reply: its text, registration time, cancel and timeout flags, the
    ''' event its caller waits on, and the reply text.
    ''' </summary>
    Private Class clsCommand
        Dim m_sCommand As String
        ''' <summary>
        ''' Set when the object is created, that is when AddCommand registers it, not when the bytes
        ''' are written.
        ''' </summary>
        Dim m_dSendTime As Date = Now()
        Dim m_bTimeOut As Boolean
        Dim m_bCanceled As Boolean
        Dim m_evt As Threading.ManualResetEvent
        Dim m_sAnswer As String

        ''' <summary>
        ''' Sentinel for "no reply yet". Answered compares against it, so a reply exactly equal to
        ''' this text would count as unanswered.
        ''' </summary>
        Public Const NoAnswer As String = "No Answer."
        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal Value As String)
                m_sAnswer = Value
            End Set
        End Property
        ''' <summary>
        ''' The event is manual-reset, so once set it stays signalled and any later WaitOne on it
        ''' returns at once.
        ''' </summary>
        Public Property WaitHandle() As Threading.ManualResetEvent
            Get
                SyncLock m_evt
                    Try
                        Return m_evt
                    Catch ex As Exception
                        Return Nothing
                    End Try

                End SyncLock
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
        ''' True as soon as Answer holds anything other than the NoAnswer sentinel.
        ''' </summary>
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property
        ''' <summary>
        ''' The event starts unsignalled and Answer starts as the sentinel, so a new command counts
        ''' as pending.
        ''' </summary>
        Public Sub New(ByVal sCommand As String)
            m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New Threading.ManualResetEvent(False)
            m_evt.Reset()
            m_sAnswer = NoAnswer
        End Sub

    End Class

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' On the first call with disposing True, stops the three workers through their setters,
        ' gives each thread a further 1000 ms to finish, then releases the timer, mutex, socket,
        ' command manager and channels. Each step has its own Try so one failure does not skip the
        ' rest.
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    EnableConnection = False
                Catch ex As Exception
                End Try
                Try
                    EnableMsg = False
                Catch ex As Exception

                End Try
                Try
                    EnableCommands = False
                Catch ex As Exception

                End Try
                ' This extra Join covers threads that outlived the one-second waits inside the
                ' setters.
                Dim i As Integer = 1000

                If m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive Then
                    Try
                        m_trConnect.Join(i)
                    Catch ex As Exception

                    End Try
                End If
                If m_trMsg IsNot Nothing AndAlso m_trMsg.IsAlive Then
                    Try
                        m_trMsg.Join(i)
                    Catch ex As Exception

                    End Try
                End If
                If m_trCommand IsNot Nothing AndAlso m_trCommand.IsAlive Then
                    Try
                        m_trCommand.Join(i)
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
                ' Closed only after the workers have been asked to stop and joined, because tr_Msg
                ' and GiveMsg wait on this mutex.
                If m_mutex IsNot Nothing Then
                    Try
                        m_mutex.Close()
                    Catch ex As Exception

                    End Try
                    m_mutex = Nothing
                End If
                If m_client IsNot Nothing Then
                    Try
                        m_client.Close()
                        m_client = Nothing
                    Catch ex As Exception

                    End Try
                End If
                ' Stops the command manager's timeout timer. Setting the field to Nothing makes
                ' later AddCommand calls return Nothing.
                If Not Me.m_CommandMgr Is Nothing Then
                    Try
                        Me.m_CommandMgr.Dispose()
                    Catch ex As Exception

                    End Try
                    Me.m_CommandMgr = Nothing
                End If
                If Not (m_Channels Is Nothing) Then
                    Try
                        m_Channels.DisConnectAll()
                    Catch ex As Exception

                    End Try
                    m_Channels = Nothing
                End If
            End If

        End If
        ' Set in both cases, so a second call does nothing.
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Runs the full cleanup and suppresses finalization, since this class defines no finalizer
    ''' work of its own.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
