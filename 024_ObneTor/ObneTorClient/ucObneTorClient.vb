Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The centralizer client control: keeps a connection to 024 ObneTor's console (TCP 2022) on the
''' machine ServerName names, logs in as 024's clsClient asks (user name and password prompts),
''' sends its callers' commands, answers their questions (ServersStatus, CardsList, OnlineInfo, ...)
''' from the matching answer lines, and raises OnEvent for every "**" event line 024 relays and
''' (ServerStatus) for a recorder's card list that no question waits for.
''' Events are raised on the thread of prt (or of the control) when it has a window handle.
''' </summary>
<System.ComponentModel.DesignerCategory("UserControl")>
Public Class ucObneTorClient
    Inherits System.Windows.Forms.UserControl

    Public Event OnEvent(ByVal eventType As EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String)
    Public Event OnConntionStateChanged(ByVal state As ConnectionStateType, ByVal iCount As Integer)
    Public Event OnMessage(ByVal msgType As enmMsgType, ByVal sMsg As String)

    ''' <summary>The form (or control) whose thread runs the event handlers (016 sets its frmMain).</summary>
    Public prt As Control

    Private m_sServerName As String
    Private m_bEnabled As Boolean = False
    Private m_bRetry As Boolean = True
    Private m_trConnect As Thread
    Private m_client As TcpClient
    Private m_stream As NetworkStream
    Private ReadOnly m_objWrite As New Object
    Private m_nLastWrite As Integer = Environment.TickCount - 1000
    Private m_state As ConnectionStateType = ConnectionStateType.DisConnected
    Private m_nCount As Integer = 0
    Private m_sMsg As String = ""
    Private m_nWelcome As Integer = 0
    Private ReadOnly m_qPending As New Queue(Of String)
    Private ReadOnly m_Commands As New List(Of clsCommand)

    ''' <summary>A question waiting for its answer.</summary>
    Private Class clsCommand
        Public Command As String
        Public Answer As String = cNoAnswer
        Public ReadOnly Done As New ManualResetEvent(False)
    End Class

    Public Sub New()
        LoadSetting()
        m_sServerName = g_sServer
        Me.Size = New Size(26, 19)
        Me.Name = "ucObneTorClient"
    End Sub

#Region "Properties"
    ''' <summary>The centralizer's machine ("127.0.0.1", or a SQL data source such as "HOST,1433").</summary>
    Public Property ServerName() As String
        Get
            Return m_sServerName
        End Get
        Set(ByVal value As String)
            Dim bChanged As Boolean = Not String.Equals(clsProtocol.HostOf(value), clsProtocol.HostOf(m_sServerName), StringComparison.OrdinalIgnoreCase)
            m_sServerName = value
            ' A running connection to another machine is dropped; the connect loop dials the new one.
            If bChanged AndAlso m_bEnabled Then CloseClient()
        End Set
    End Property

    ''' <summary>True starts (and keeps) the connection to the centralizer, False ends it.</summary>
    Public Property IsConnected() As Boolean
        Get
            Return m_bEnabled
        End Get
        Set(ByVal value As Boolean)
            If value = m_bEnabled Then Exit Property
            m_bEnabled = value
            If value Then
                If m_trConnect Is Nothing OrElse Not m_trConnect.IsAlive Then
                    m_trConnect = New Thread(AddressOf tr_Connect)
                    m_trConnect.IsBackground = True
                    m_trConnect.Name = "ObneTorClient"
                    m_trConnect.Start()
                End If
            Else
                Try
                    If m_state = ConnectionStateType.Connected Then Write("LOGOUT!")
                Catch ex As Exception
                End Try
                CloseClient()
            End If
        End Set
    End Property

    ''' <summary>Whether a dropped connection is dialled again (every 5 s).</summary>
    Public Property Retry() As Boolean
        Get
            Return m_bRetry
        End Get
        Set(ByVal value As Boolean)
            m_bRetry = value
        End Set
    End Property

    ''' <summary>The current connection state.</summary>
    Public ReadOnly Property State() As ConnectionStateType
        Get
            Return m_state
        End Get
    End Property
#End Region

#Region "Commands"
    ''' <summary>Sends a console command ("SRV:STARTSAVE(0,1)!", "Servers Status?") without waiting.</summary>
    Public Sub SendCommand(ByVal sCommand As String)
        Dim s As String = sCommand.Trim(ControlChars.Cr, ControlChars.Lf)
        If s.Length = 0 Then Exit Sub
        If m_state = ConnectionStateType.Connected Then
            Write(s)
        Else
            ' Sent once the login is through.
            SyncLock m_qPending
                m_qPending.Enqueue(s)
            End SyncLock
        End If
    End Sub

    ''' <summary>Sends a question and waits (AnswerTimeOut) for its answer; "No Answer." when none comes.</summary>
    Private Function Ask(ByVal sCommand As String) As String
        Dim cm As New clsCommand With {.Command = sCommand}
        SyncLock m_Commands
            m_Commands.Add(cm)
        End SyncLock
        Try
            SendCommand(sCommand)
            cm.Done.WaitOne(g_nAnswerTimeOut, False)
        Finally
            SyncLock m_Commands
                m_Commands.Remove(cm)
            End SyncLock
        End Try
        Return cm.Answer
    End Function

    Public Function ServersStatus() As String
        Return Ask("SERVERSSTATUS?")
    End Function

    Public Function CardsList(ByVal sServer As String) As String
        Return Ask(sServer & ":CARDS?")
    End Function

    Public Function AllChannelsStatus(ByVal sServer As String, ByVal sCard As String) As String
        Return Ask(sServer & ":ALLCHANNELSSTATUS(" & sCard & ")?")
    End Function

    Public Function CardSetting(ByVal sServer As String, ByVal sCard As String) As String
        Return Ask(sServer & ":CARDSETTING(" & sCard & ")?")
    End Function

    Public Function CardInfo(ByVal sServer As String, ByVal sCard As String) As String
        Return Ask(sServer & ":CARDINFO(" & sCard & ")?")
    End Function

    Public Function OnlineInfo(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String) As String
        Return Ask(sServer & ":ONLINEINFO(" & sCard & "," & sChannel & ")?")
    End Function

    Public Function Setting(ByVal sServer As String) As String
        Return Ask(sServer & ":SETTING?")
    End Function

    ''' <summary>Gives the call on a channel the user's DTMF code (the cartables' codes, e.g. "123_456").</summary>
    Public Function UserDTMF(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String, ByVal sRefrence As String) As String
        Return Ask(sServer & ":USERDTMF(" & sCard & "," & sChannel & "," & sDTMF & ")!")
    End Function

    Public Function SetVoxSensitivity(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sVariance As String, ByVal sAverage As String) As String
        Return Ask(sServer & ":VOXSENSIVITY(" & sCard & "," & sChannel & "," & sVariance & "," & sAverage & ")!")
    End Function

    Public Function SetSlienceTimeOut(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sSlienceTimeOut As String) As String
        Return Ask(sServer & ":SLIENCETIMEOUT(" & sCard & "," & sChannel & "," & sSlienceTimeOut & ")!")
    End Function
#End Region

#Region "Connection"
    ''' <summary>Writes one command line; the console takes a line per read, so writes are kept apart.</summary>
    Private Sub Write(ByVal s As String)
        SyncLock m_objWrite
            Dim ns As NetworkStream = m_stream
            If ns Is Nothing Then Exit Sub
            Dim wait As Integer = 60 - (Environment.TickCount - m_nLastWrite)
            If wait > 0 Then Thread.Sleep(wait)
            Dim b() As Byte = Encoding.GetEncoding(1256).GetBytes(s & vbCr)
            Try
                ns.Write(b, 0, b.Length)
            Catch ex As Exception
                Message(enmMsgType.ErrorMsg, ex.Message & " in sending " & s)
            End Try
            m_nLastWrite = Environment.TickCount
            If Not s.Equals(g_sPassword) Then Message(enmMsgType.DebugMsg, "<-" & s)
        End SyncLock
    End Sub

    Private Sub CloseClient()
        Try
            If m_client IsNot Nothing Then m_client.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tr_Connect()
        Do While m_bEnabled
            Try
                SetState(ConnectionStateType.ResolvingHostName)
                Dim sHost As String = clsProtocol.HostOf(m_sServerName)
                If sHost.Length = 0 Then sHost = g_sServer
                SetState(ConnectionStateType.Connecting)
                m_client = New TcpClient()
                m_client.Connect(sHost, g_nPort)
                m_stream = m_client.GetStream()
                m_sMsg = ""
                SetState(ConnectionStateType.Authentication)
                Dim data(1023) As Byte
                Do While m_bEnabled
                    Dim n As Integer = m_stream.Read(data, 0, data.Length)
                    If n <= 0 Then Exit Do
                    DecodeMsg(Encoding.GetEncoding(1256).GetString(data, 0, n))
                Loop
            Catch ex As Exception
                Message(enmMsgType.ErrorMsg, ex.Message)
            End Try
            Dim bWasConnected As Boolean = (m_state = ConnectionStateType.Connected)
            m_stream = Nothing
            CloseClient()
            m_nCount += 1
            SetState(ConnectionStateType.DisConnected)
            If bWasConnected Then RaiseEventOn(New clsProtocol.clsEvent With {.Type = EventType.ServerDisconnected, .Server = clsProtocol.HostOf(m_sServerName), .Info = "DisConnected"})
            If Not m_bEnabled OrElse Not m_bRetry Then Exit Do
            For i As Integer = 0 To 100
                If Not m_bEnabled Then Exit Do
                Thread.Sleep(50)
            Next
        Loop
        m_bEnabled = False
    End Sub

    ''' <summary>Splits the stream into "."-ended messages; the text after the last "." waits for more.</summary>
    Private Sub DecodeMsg(ByVal sM As String)
        m_sMsg &= sM
        Dim arr() As String = m_sMsg.Split("."c)
        m_sMsg = arr(arr.Length - 1)
        For i As Integer = 0 To arr.Length - 2
            Try
                HandleMsg(arr(i))
            Catch ex As Exception
                Message(enmMsgType.ErrorMsg, ex.Message & " in " & arr(i))
            End Try
        Next
    End Sub

    Private Sub HandleMsg(ByVal sRaw As String)
        Dim s As String = sRaw.Trim(ControlChars.Cr, ControlChars.Lf, " "c, ControlChars.Tab)
        If s.Length = 0 Then Exit Sub
        Dim bOut As Boolean
        Dim sServer As String = clsProtocol.GetServer(s, bOut)
        s = s.Trim(ControlChars.Cr, ControlChars.Lf, " "c, ControlChars.Tab)
        If s.Length = 0 Then Exit Sub
        ' An event line may follow other text in the same message.
        Dim k As Integer = s.IndexOf("**")
        If k > 0 AndAlso Not s.StartsWith("*") Then s = s.Substring(k)
        If s.StartsWith("**") Then
            If Not bOut Then Exit Sub
            Message(enmMsgType.NotificationMsg, sServer & "=>" & s)
            Dim e As clsProtocol.clsEvent = clsProtocol.ParseEvent(s.Substring(2), sServer)
            If e IsNot Nothing Then RaiseEventOn(e)
            If m_state = ConnectionStateType.Authentication AndAlso m_nWelcome > 0 Then LoggedIn()
        ElseIf s.StartsWith("*") Then
            Message(enmMsgType.NotificationMsg, s)
            If s.Contains("Please Enter your UserName") Then
                m_nWelcome = 0
                SetState(ConnectionStateType.Authentication)
                Write(g_sUserName)
            ElseIf s.Contains("Please Enter your Password") Then
                m_nWelcome = 0
                Write(g_sPassword)
            ElseIf s.Contains("Type ? And Press Enter for Help") Then
                LoggedIn()
            ElseIf s.Contains("unsuccessfull Attemps") OrElse s.Contains("Incorrect") Then
                Message(enmMsgType.ServerErroMsg, s)
            ElseIf s.Contains("WellCome") Then
                ' A server that asks no login is in once nothing asks for one.
                Dim nWelcome As Integer = Interlocked.Increment(m_nWelcome)
                Dim t As New Thread(Sub()
                                        Thread.Sleep(1000)
                                        If m_nWelcome = nWelcome AndAlso m_state = ConnectionStateType.Authentication Then LoggedIn()
                                    End Sub)
                t.IsBackground = True
                t.Start()
            End If
        ElseIf bOut Then
            Dim bAnswered As Boolean = False
            SyncLock m_Commands
                For Each cm As clsCommand In m_Commands
                    If cm.Answer = cNoAnswer AndAlso clsProtocol.IsAnswer(cm.Command, sServer, s) Then
                        cm.Answer = s
                        cm.Done.Set()
                        bAnswered = True
                        Exit For
                    End If
                Next
            End SyncLock
            ' A recorder's card list that no question waits for (016 sends "SRV:Cards?" on its own, 024 polls
            ' "Cards?" and hands the answer to every client) is that recorder's status: its cards, one a line.
            If Not bAnswered AndAlso sServer <> clsProtocol.cArchiveServer AndAlso s.Contains("CARDS:") Then
                RaiseEventOn(New clsProtocol.clsEvent With {.Type = EventType.ServerStatus, .Server = sServer, .Info = s, .AdditionalInfo = s})
            End If
            Message(If(UCase(s).Contains("UNKNOWN"), enmMsgType.ServerErroMsg, enmMsgType.SuccessMsg), sServer & "=>" & s)
            If m_state = ConnectionStateType.Authentication AndAlso m_nWelcome > 0 Then LoggedIn()
        Else
            Message(enmMsgType.DebugMsg, sServer & "<-" & s)
        End If
    End Sub

    ''' <summary>The login is through: the state turns Connected and the commands given meanwhile go out.</summary>
    Private Sub LoggedIn()
        m_nWelcome = 0
        m_nCount = 0
        SetState(ConnectionStateType.Connected)
        Dim s As String = Nothing
        Do
            SyncLock m_qPending
                If m_qPending.Count = 0 Then Exit Do
                s = m_qPending.Dequeue()
            End SyncLock
            Write(s)
        Loop
    End Sub
#End Region

#Region "Raising events"
    Private Function Target() As Control
        If prt IsNot Nothing AndAlso prt.IsHandleCreated AndAlso Not prt.IsDisposed Then Return prt
        If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then Return Me
        Return Nothing
    End Function

    Private Sub SetState(ByVal st As ConnectionStateType)
        If st = m_state Then Exit Sub
        m_state = st
        Dim n As Integer = m_nCount
        Dim c As Control = Target()
        Try
            If c IsNot Nothing Then
                c.BeginInvoke(New Action(Sub() RaiseEvent OnConntionStateChanged(st, n)))
            Else
                RaiseEvent OnConntionStateChanged(st, n)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RaiseEventOn(ByVal e As clsProtocol.clsEvent)
        Dim c As Control = Target()
        Try
            If c IsNot Nothing Then
                c.BeginInvoke(New Action(Sub() RaiseEvent OnEvent(e.Type, e.Server, e.Card, e.Channel, e.ChannelName, e.Info, e.AdditionalInfo, e.Others)))
            Else
                RaiseEvent OnEvent(e.Type, e.Server, e.Card, e.Channel, e.ChannelName, e.Info, e.AdditionalInfo, e.Others)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Message(ByVal t As enmMsgType, ByVal s As String)
        Dim c As Control = Target()
        Try
            If c IsNot Nothing Then
                c.BeginInvoke(New Action(Sub() RaiseEvent OnMessage(t, s)))
            Else
                RaiseEvent OnMessage(t, s)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            m_bEnabled = False
            CloseClient()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
