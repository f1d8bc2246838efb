Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' The TCP console server: listens on a port and makes one session per connection.
'
' A part with its own session class (clsClient / clsSClient) makes its server with a small subclass:
'
'   Public Class clsmTCPServer
'       Inherits TCTCPConnection.clsTCPServer
'       Public Sub New()
'           MyBase.New(2025)                               ' the part's console port
'       End Sub
'       Protected Overrides Function CreateClient(ByVal tcp As System.Net.Sockets.TcpClient, ByVal id As ULong) As Object
'           Return New clsClient(tcp, id)                  ' the part's own session
'       End Function
'   End Class
'
'   g_TCPServer = New clsmTCPServer : g_TCPServer.Enable = True
'
' The session is used late-bound. It needs: Sub New(ByRef TcpClient, ULong); Property Enable (True starts it:
' welcome, reading, command processing); Sub GiveMsg(String); Sub Close(); Public m_iId; Public m_myip As IPAddress;
' ReadOnly Property Autenticated and Connected; GetLogs also reads its Logs property.
' The server without a subclass serves 011's own clsClient on clsMain.g_PortNumber (clsMain.Main).

''' <summary>
''' TCP console server. Enable = True starts listening on Port (0: clsMain.g_PortNumber); every connection gets a
''' session from CreateClient, which is then enabled.
''' </summary>
Public Class clsTCPServer
    Public m_StartTime As Date = Now
    Public Port As Integer = 0
    Public ReadOnly Clients As clsTCPClients
    Private m_listener As TcpListener
    Private m_trListen As Thread
    Private m_bEnable As Boolean = False
    Private m_nId As Long = 0

    Public Sub New()
        Clients = New clsTCPClients
    End Sub

    Public Sub New(ByVal nPort As Integer)
        Me.New()
        Port = nPort
    End Sub

    ''' <summary>Makes the session of a new connection. Overridden by each part that has its own session class.</summary>
    Protected Overridable Function CreateClient(ByVal tcp As TcpClient, ByVal id As ULong) As Object
        Dim c As New clsClient(tcp, id)
        c.m_fnUnHandledCommands = clsMain.g_Sub
        Return c
    End Function

    ''' <summary>True starts listening (and sets m_StartTime); False stops accepting new connections.</summary>
    Public Property Enable() As Boolean
        Get
            Return m_bEnable
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                If m_bEnable Then Exit Property
                m_listener = New TcpListener(IPAddress.Any, If(Port > 0, Port, clsMain.g_PortNumber))
                m_listener.Start()
                m_StartTime = Now
                m_bEnable = True
                m_trListen = New Thread(AddressOf tr_Listen)
                m_trListen.IsBackground = True
                m_trListen.Start()
            Else
                m_bEnable = False
                Try
                    If m_listener IsNot Nothing Then m_listener.Stop()
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    Private Sub tr_Listen()
        Do While m_bEnable
            Dim tcp As TcpClient
            Try
                tcp = m_listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Dim c As Object = CreateClient(tcp, CULng(Interlocked.Increment(m_nId)))
                Clients.Add(c)
                c.Enable = True
            Catch ex As Exception
                Try
                    tcp.Close()
                Catch
                End Try
            End Try
        Loop
    End Sub

    ''' <summary>Gives sMsg as it is to the logged-in sessions: all of them when sId is "", else the one whose m_iId is sId.</summary>
    Public Sub SendMsgToClients(ByVal sId As String, ByVal sMsg As String)
        For Each c As Object In Clients.Sessions
            Try
                If c.Autenticated AndAlso (String.IsNullOrEmpty(sId) OrElse c.m_iId.ToString = sId) Then c.GiveMsg(sMsg)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>A report line ("***" ... "$") to every logged-in session.</summary>
    Public Sub SendReport(ByVal sMsg As String)
        SendMsgToClients("", "***" & sMsg & "$" & vbLf & vbCr)
    End Sub

    ''' <summary>A line to every logged-in session, ended with LF CR when it has no line end.</summary>
    Public Sub SendCommand(ByVal sMsg As String)
        If Not (sMsg.EndsWith(vbCr) OrElse sMsg.EndsWith(vbLf)) Then sMsg &= vbLf & vbCr
        SendMsgToClients("", sMsg)
    End Sub
End Class

''' <summary>
''' The sessions of a clsTCPServer and the IPs that are logged in. An IP that logged in stays listed (CheckIP) until a
''' session from it logs out; a dropped connection does not log it out.
''' </summary>
Public Class clsTCPClients
    Public m_nClientCounter As Integer = 0
    Private ReadOnly m_sessions As New List(Of Object)
    Private ReadOnly m_loggedIn As New List(Of String)

    Friend Sub Add(ByVal c As Object)
        SyncLock m_sessions
            m_sessions.Add(c)
        End SyncLock
    End Sub

    ''' <summary>The sessions still connected (closed ones are dropped here).</summary>
    Public ReadOnly Property Sessions() As List(Of Object)
        Get
            SyncLock m_sessions
                m_sessions.RemoveAll(Function(c) Not IsConnected(c))
                Return New List(Of Object)(m_sessions)
            End SyncLock
        End Get
    End Property

    Private Shared Function IsConnected(ByVal c As Object) As Boolean
        Try
            Return CBool(c.Connected)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function Key(ByVal ip As IPAddress) As String
        If ip Is Nothing Then Return ""
        Return ip.ToString
    End Function

    Public Function CheckIP(ByVal ip As IPAddress) As Boolean
        SyncLock m_loggedIn
            Return ip IsNot Nothing AndAlso m_loggedIn.Contains(Key(ip))
        End SyncLock
    End Function

    Public Sub LogIn(ByVal ip As IPAddress)
        If ip Is Nothing Then Exit Sub
        SyncLock m_loggedIn
            If Not m_loggedIn.Contains(Key(ip)) Then m_loggedIn.Add(Key(ip))
        End SyncLock
    End Sub

    Public Sub LogOut(ByVal ip As IPAddress)
        SyncLock m_loggedIn
            m_loggedIn.Remove(Key(ip))
        End SyncLock
    End Sub

    ''' <summary>A session of ip closed without logging out: the IP stays logged in.</summary>
    Public Sub DisConnect(ByVal ip As IPAddress)
        SyncLock m_sessions
            m_sessions.RemoveAll(Function(c) Not IsConnected(c))
        End SyncLock
    End Sub

    Public ReadOnly Property ClientsCount() As Integer
        Get
            Return Sessions.Count
        End Get
    End Property

    ''' <summary>One line per connected session: id, IP, logged in or not. state Unknown lists all; another state lists the logged-in ones.</summary>
    Public Function GetFormatedList(ByVal state As Integer) As String
        Dim s As String = ""
        For Each c As Object In Sessions
            Try
                Dim bAuth As Boolean = c.Autenticated
                If state = enmClientstate.Unknown OrElse bAuth Then
                    s &= c.m_iId.ToString & " | " & Key(c.m_myip) & " | " & IIf(bAuth, "LogIn", "NotLogIn") & vbLf & vbCr
                End If
            Catch ex As Exception
            End Try
        Next
        Return s
    End Function

    Public Sub CloseAllClient()
        For Each c As Object In Sessions
            Try
                c.Enable = False
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>SEND(ip,Message): gives Message to the logged-in sessions of ip and tells the sender.</summary>
    Public Sub SendMsg(ByVal fromIp As IPAddress, ByVal sS As String, ByVal msg As String)
        Dim sArgs As String = Args(msg)
        Dim nComma As Integer = sArgs.IndexOf(",")
        Dim sTo As String = sArgs.Substring(0, nComma).Trim()
        Dim sText As String = sArgs.Substring(nComma + 1)
        Dim nSent As Integer = 0
        For Each c As Object In Sessions
            Try
                If c.Autenticated AndAlso Key(c.m_myip) = sTo Then
                    c.GiveMsg("*Message from " & Key(fromIp).Replace(".", "-") & " : " & sText & "." & vbLf & vbCr)
                    nSent += 1
                End If
            Catch ex As Exception
            End Try
        Next
        For Each c As Object In Sessions
            If Key(c.m_myip) = Key(fromIp) AndAlso c.Autenticated Then
                c.GiveMsg("*SEND : " & nSent.ToString & " client(s) of " & sTo.Replace(".", "-") & " got the message." & vbLf & vbCr)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>GETLOGS(ip): gives the session sId the logs of the sessions of ip.</summary>
    Public Sub GetLogs(ByVal sId As String, ByVal fromIp As IPAddress, ByVal sS As String, ByVal msg As String)
        Dim sIp As String = Args(msg).Trim()
        Dim sLogs As String = ""
        Dim all = Sessions
        For Each c As Object In all
            Try
                If Key(c.m_myip) = sIp Then sLogs &= CStr(c.Logs)
            Catch ex As Exception
            End Try
        Next
        For Each c As Object In all
            If c.m_iId.ToString = sId Then
                c.GiveMsg("LOGS OF " & sIp.Replace(".", "-") & " : " & vbLf & vbCr & sLogs.Replace(".", "-") & "." & vbLf & vbCr)
            End If
        Next
    End Sub

    ''' <summary>The text between the first "(" and the last ")" of a command.</summary>
    Private Shared Function Args(ByVal s As String) As String
        Dim nOpen As Integer = s.IndexOf("(")
        Dim nClose As Integer = s.LastIndexOf(")")
        If nOpen < 0 OrElse nClose <= nOpen Then Return ""
        Return s.Substring(nOpen + 1, nClose - nOpen - 1)
    End Function
End Class
