' A user control that passes requests from any thread onto its own UI thread. Each public Raise
' method hands its arguments to BeginInvoke with a delegate bound in the constructor, and the
' callback then raises the matching public event or drives the online player. Display settings
' live in Shared fields, so every instance and other classes see the same values through the
' designer properties. Init must run before the handlers do any useful work, because it creates
' the log, event, security and main managers they rely on. Client and player notifications are
' turned into messages for the shared event manager. A timer asks for time sync while connected,
' and disposal sets the exit flag and disables the main manager.
<System.Drawing.ToolboxBitmap("D:\Vendor\devuser\Icons\TelsaStorExported\servicestate\ndImage.png")> _
Partial Public Class ucIconWindows

#Region "Events And Delegates"
    ''' <summary>
    ''' The delegate matches the event's signature, so BeginInvoke can carry the same five arguments
    ''' to the control's thread.
    ''' </summary>
    Private Delegate Sub dlgUpdateInPhoneBook(ByVal iPhoneBookId As Integer, ByVal sServer As String, ByVal iCardNum As Integer, ByVal iChannelNum As Integer, ByVal sNum As String)

    Private _dlgUpdateInPhoneBook As dlgUpdateInPhoneBook

    ''' <summary>
    ''' Runs on the control's UI thread and raises OnWantUpdateInPhoneBook with its arguments
    ''' unchanged.
    ''' </summary>
    Private Sub cb_dlgUpdateInPhoneBook(ByVal iPhoneBookId As Integer, ByVal sServer As String, ByVal iCardNum As Integer, ByVal iChannelNum As Integer, ByVal sNum As String)
        RaiseEvent OnWantUpdateInPhoneBook(iPhoneBookId, sServer, iCardNum, iChannelNum, sNum)
    End Sub

    ''' <summary>
    ''' Safe to call from any thread. BeginInvoke queues the call and returns at once, so this Try
    ''' only catches failures to post the call, such as a window handle that does not exist yet. It
    ''' does not catch exceptions thrown later by event handlers.
    ''' </summary>
    Public Sub RaiseOnWantUpdateInPhoneBook(ByVal iPhoneBookId As Integer, ByVal sServer As String, ByVal iCardNum As Integer, ByVal iChannelNum As Integer, ByVal sNum As String)
        Try
            BeginInvoke(_dlgUpdateInPhoneBook, iPhoneBookId, sServer, iCardNum, iChannelNum, sNum)
        Catch ex As Exception
            AddLog(ex.Message, "RaiseOnWantUpdateInPhoneBook")
        End Try
    End Sub

    Public Event OnConnectionStateChanged(ByVal state As ObneTorClient.ConnectionStateType, ByVal iCount As Integer)

    Private Delegate Sub dlgAddToCartable(ByVal sServer As String, ByVal sRef As String, ByVal iCardId As Integer, ByVal iChannelid As Integer)

    Private _dlgAddToCartable As dlgAddToCartable

    ''' <summary>
    ''' Before the event is raised, clsSolsaBex.Main is asked for a DTMF string for the logged-in
    ''' user. It uses the shared connection string and m_uc's user id, so Init must have run first.
    ''' Otherwise the exception is logged and the event is skipped.
    ''' </summary>
    Private Sub cb_dlgAddToCartable(ByVal sServer As String, ByVal sRef As String, ByVal iCardId As Integer, ByVal iChannelid As Integer)
        Try
            Dim telsa4 As New SolsaBex.clsSolsaBex
            Dim UserDTMF As String
            UserDTMF = telsa4.Main(TelsaSecurityManager.clsSQLConnection.sConnectionString, m_uc.m_UserInfo.iId, "", "")
            ' The client's UserDTMF is called for this server, card and channel only when a
            ' non-empty string came back.
            If UserDTMF.Length > 0 Then
                UserDTMF = UcObneTorClient1.UserDTMF(sServer, iCardId.ToString, iChannelid.ToString, UserDTMF, sRef)
            End If
            ' The event is inside the same Try, so it is raised only if the DTMF steps above did
            ' not throw.
            RaiseEvent OnWantAddToCartable(sServer, sRef, iCardId, iChannelid)
        Catch ex As Exception
            AddLog(ex.Message, "cb_dlgAddToCartable")
        End Try
    End Sub


    ''' <summary>
    ''' This follows the same queue-and-return pattern as RaiseOnWantUpdateInPhoneBook.
    ''' </summary>
    Public Sub RaiseOnWantAddToCartable(ByVal sServer As String, ByVal sRef As String, ByVal iCardId As Integer, ByVal iChannelid As Integer)
        Try
            BeginInvoke(_dlgAddToCartable, sServer, sRef, iCardId, iChannelid)
        Catch ex As Exception
            AddLog(ex.Message, "RaiseOnWantAddToCartable")
        End Try
    End Sub


    Public Event OnWantUpdateInPhoneBook(ByVal iPhoneBookId As Integer, ByVal sServer As String, ByVal iCardNum As Integer, ByVal iChannelNum As Integer, ByVal sNum As String)

    Public Event OnWantAddToCartable(ByVal sServer As String, ByVal sRef As String, ByVal iCardId As Integer, ByVal iChannelid As Integer)
    Private Delegate Sub dlgWantOnlinePlay(ByVal sServer As String, ByVal iCard As Integer, ByVal iChannel As Integer, ByVal iPort As Integer, ByVal bStart As Boolean)

    Private _dlgWantOnlinePlay As dlgWantOnlinePlay

    ''' <summary>
    ''' A port lookup happens only when starting with iPort zero or negative. A positive
    ''' caller-supplied port is used as given, and stopping ignores the port.
    ''' </summary>
    Private Sub cb_dlgWantOnlinePlay(ByVal sServer As String, ByVal iCard As Integer, ByVal iChannel As Integer, ByVal iPort As Integer, ByVal bStart As Boolean)
        Dim sMsg As String
        Dim sRet() As String
        Try
            If iPort <= 0 And bStart Then
                sMsg = UcObneTorClient1.OnlineInfo(sServer, iCard, iChannel)
                ' The whole OnlineInfo reply must mention "Port". Otherwise the user is told and
                ' nothing starts.
                If sMsg.Contains("Port") Then
                    sRet = sMsg.Split(ControlChars.CrLf)
                    ' The port is read from the eighth line of the reply, after its first colon.
                    ' With fewer than eight lines, iPort keeps the caller's value and the request
                    ' is refused below.
                    If sRet.Length > 7 Then
                        ' If the eighth line were "Port: 5000", this would give "Port" and "
                        ' 5000", which parses to 5000. A line without a colon throws on sRet(1),
                        ' and the exception is logged.
                        sRet = sRet(7).Split(":")
                        ' If parsing fails, TryParse sets iPort to 0, so the check below refuses
                        ' the request.
                        If Integer.TryParse(sRet(1), iPort) Then
                        End If
                    End If
                Else
                    MsgBox("Can not Get Port Number.")
                    Exit Sub
                End If
                ' This rejects a reply that was too short, a failed parse and a parsed value of
                ' zero or less.
                If iPort <= 0 Then
                    MsgBox("Can not Get Port Number.")
                    Exit Sub
                End If
            End If
            If bStart Then
                UcOnlinePlayer1.StartOnlinePlay(sServer, iPort, iCard, iChannel)
            Else
                UcOnlinePlayer1.StopOnlinePlay()
            End If
        Catch ex As Exception
            AddLog(ex.Message, "cb_dlgWantOnlinePlay")
        End Try
    End Sub

    ''' <summary>
    ''' This uses the same BeginInvoke pattern, so player calls always run on the UI thread.
    ''' </summary>
    Public Sub RaiseOnWantOnlinePlay(ByVal sServer As String, ByVal iCard As Integer, ByVal iChannel As Integer, ByVal iPort As Integer, ByVal bStart As Boolean)
        Try
            BeginInvoke(_dlgWantOnlinePlay, sServer, iCard, iChannel, iPort, bStart)
        Catch ex As Exception
            AddLog(ex.Message, "RaiseOnWantOnlinePlay")
        End Try
    End Sub

#End Region

#Region "Property"

    ''' <summary>
    ''' Connection state and count pass straight through to this control's own event.
    ''' </summary>
    Private Sub UcObneTorClient1_OnConntionStateChanged(ByVal state As ObneTorClient.ConnectionStateType, ByVal iCount As Integer) Handles UcObneTorClient1.OnConntionStateChanged
        RaiseEvent OnConnectionStateChanged(state, iCount)
    End Sub

    ''' <summary>
    ''' Set to True when the control is disposed. It is Shared, so one disposed instance sets it for
    ''' every user of the class.
    ''' </summary>
    Public Shared m_bExit As Boolean = False
    ''' <summary>
    ''' This Shared field backs the instance property Enable, so setting it on any instance changes
    ''' it for all of them. The same is true of the fields below.
    ''' </summary>
    Public Shared m_bEnableIconWindow As Boolean = True

    <System.ComponentModel.DefaultValue(True)> _
    <ComponentModel.Description("Enable Showing or Hiding IconWindows")> _
    <System.ComponentModel.Category("IconWindow")> _
    Public Property Enable() As Boolean
        Get
            Return m_bEnableIconWindow
        End Get
        Set(ByVal value As Boolean)
            m_bEnableIconWindow = value
        End Set
    End Property

    Public Shared m_bAutoAdjustTime As Boolean = False

    ''' <summary>
    ''' The value is in seconds, as the property description states, and defaults to 3.
    ''' </summary>
    Public Shared m_iLongtimeCall As System.UInt16 = 3

    <System.ComponentModel.Description("Spesify Log Time (in second(s))Call for blinking iconwindow")> _
    <System.ComponentModel.DefaultValue(3)> _
    <ComponentModel.Category("IconWindow")> _
    Public Property LongtimeCall() As System.UInt16
        Get
            Return m_iLongtimeCall
        End Get
        Set(ByVal value As System.UInt16)
            m_iLongtimeCall = value
        End Set
    End Property

    ''' <summary>
    ''' The field is Integer while the property is UInt16. The getter throws OverflowException if
    ''' the field was set directly to a value outside 0 to 65535.
    ''' </summary>
    Public Shared m_iIconWindowWidth As Integer = 180

    <System.ComponentModel.Description("Spesify Width of iconwindow")> _
    <System.ComponentModel.DefaultValue(180)> _
    <ComponentModel.Category("IconWindow")> _
    Public Property IconWindowWidth() As System.UInt16
        Get
            Return m_iIconWindowWidth
        End Get
        Set(ByVal value As System.UInt16)
            m_iIconWindowWidth = value
        End Set
    End Property


    ''' <summary>
    ''' Height follows the same Integer-field and UInt16-property rule as the width.
    ''' </summary>
    Public Shared m_iIconWindowHeight As Integer = 234

    <System.ComponentModel.Description("Spesify Height of iconwindow")> _
        <System.ComponentModel.DefaultValue(234)> _
    <ComponentModel.Category("IconWindow")> _
    Public Property IconWindowHeight() As System.UInt16
        Get
            Return m_iIconWindowHeight
        End Get
        Set(ByVal value As System.UInt16)
            m_iIconWindowHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Without an initializer this starts as False, which matches the DefaultValue(False) on its
    ''' property.
    ''' </summary>
    Public Shared m_bTopmostIconWindow As Boolean

    <System.ComponentModel.Category("IconWindow")> _
    <System.ComponentModel.DefaultValue(False)> _
    <ComponentModel.Description("Detemine topmust property in iconwindows")> _
    Public Property TopmostIconWindow() As Boolean
        Get
            Return m_bTopmostIconWindow
        End Get
        Set(ByVal value As Boolean)
            m_bTopmostIconWindow = value
        End Set
    End Property

    Public Shared m_bDecodeFSK As Boolean = True

    <System.ComponentModel.DefaultValue(True)> _
    <ComponentModel.Description("Detemine if decode DecodeFSK in fsk cids")> _
    <System.ComponentModel.Category("IconWindow")> _
    Public Property DecodeFSK() As Boolean
        Get
            Return m_bDecodeFSK
        End Get
        Set(ByVal value As Boolean)
            m_bDecodeFSK = value
        End Set
    End Property

    ''' <summary>
    ''' The default enmIconType.All has the value 10, which is why ShowIcon declares
    ''' DefaultValue(10).
    ''' </summary>
    Public Shared m_icontypeShowIcon As enmIconType = enmIconType.All

    <System.ComponentModel.Description("Detemine itype of showing iconwindows")> _
        <System.ComponentModel.DefaultValue(10)> _
    <ComponentModel.Category("IconWindow")> _
    Public Property ShowIcon() As enmIconType
        Get
            Return m_icontypeShowIcon
        End Get
        Set(ByVal value As enmIconType)
            m_icontypeShowIcon = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' These stay Nothing until Init assigns them. Handlers that use them before then throw
    ''' NullReferenceException, which is caught and logged.
    ''' </summary>
    Public Shared m_MainMgr As clsMainManager
    Public Shared m_uc As TelsaSecurityManager.clsSecurityManager

    Public Shared m_EventManager As clsEventManager
    ''' <summary>
    ''' This holds the most recently constructed instance and is set in the constructor.
    ''' </summary>
    Public Shared [this] As ucIconWindows

    ''' <summary>
    ''' The refresh-all message is posted through a new clsEventManager instance rather than
    ''' m_EventManager.
    ''' </summary>
    Public Sub RefreshAll()
        Dim eventManager As New clsEventManager
        eventManager.AddMessage(ObneTorClient.EventType.EventRefreshAll, "", "", "", "", Nothing, "", "")
    End Sub

    Private Sub UcOnlinePlayer1_OnError(ByVal sError As String) Handles UcOnlinePlayer1.OnError
        AddLog(sError, "UcOnlinePlayer1")
    End Sub

    ''' <summary>
    ''' The player's start notification becomes an EventStartOnlinePlay message, with card and
    ''' channel passed as strings and the port dropped. Errors are logged under the source name
    ''' UcObneTorClient1_OnEvent.
    ''' </summary>
    Private Sub UcOnlinePlayer1_OnStartOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer) Handles UcOnlinePlayer1.OnStartOnlinePlay
        Try
            m_EventManager.AddMessage(ObneTorClient.EventType.EventStartOnlinePlay, sServer, nCardNum.ToString, nChannelNum.ToString, "", Nothing, "", "")
        Catch ex As Exception
            AddLog(ex.Message, "UcObneTorClient1_OnEvent")
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors the start handler with EventStopOnlinePlay and logs errors under the same
    ''' source name.
    ''' </summary>
    Private Sub UcOnlinePlayer1_OnStopOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer) Handles UcOnlinePlayer1.OnStopOnlinePlay
        Try
            m_EventManager.AddMessage(ObneTorClient.EventType.EventStopOnlinePlay, sServer, nCardNum.ToString, nChannelNum.ToString, "", Nothing, "", "")
        Catch ex As Exception
            AddLog(ex.Message, "UcObneTorClient1_OnEvent")
        End Try
    End Sub

    ''' <summary>
    ''' With the network available, the name is the DataSource of the shared connection string, so
    ''' "Data Source=SRV1;Initial Catalog=X" yields "SRV1". Otherwise it is "LOCALHOST". An invalid
    ''' string throws to Init's handler.
    ''' </summary>
    Private Function GetServerName() As String
        If My.Computer.Network.IsAvailable Then
            Dim cnstring As New System.Data.SqlClient.SqlConnectionStringBuilder(TelsaSecurityManager.clsSQLConnection.sConnectionString)
            Return cnstring.DataSource
        Else
            Return "LOCALHOST"
        End If

    End Function

    ''' <summary>
    ''' Order matters: the connection string must be set before clsSecurityManager and GetServerName
    ''' use it. The log manager is created first, so a failure that leaves the later fields unset
    ''' is logged.
    ''' </summary>
    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String)
        Try
            ' The log file DorroNia.log is placed in the application path. Until this succeeds,
            ' AddLog writes nothing.
            m_LogMgr = New PelneRex.clsMain().Main( _
                        PelneRex.clsMain.GetApplicationPath, _
                        "DorroNia.log", Nothing, Nothing, Nothing)
            m_EventManager = New clsEventManager
            TelsaSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
            m_uc = New TelsaSecurityManager.clsSecurityManager
            m_uc.InitUsers(iUserId)
            UcObneTorClient1.ServerName = GetServerName()
            ' The client is marked connected only after its server name is set. The sync timer
            ' checks this flag.
            UcObneTorClient1.IsConnected = True
            m_MainMgr = New clsMainManager
            ' The main manager is enabled last. The Disposed handler turns it off again.
            m_MainMgr.Enable = True
        Catch ex As Exception
            AddLog(ex.Message, "Init")
        End Try
    End Sub

    ''' <summary>
    ''' Card and channel numbers come as Int16 and are sent as text. ChannelName and sInfo are not
    ''' forwarded, and sAdditionalInfo fills the fifth message slot.
    ''' </summary>
    Private Sub UcObneTorClient1_OnEvent(ByVal eventType As ObneTorClient.EventType, ByVal ServerName As String, ByVal nCardNum As System.Int16, ByVal nChannelNum As System.Int16, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String) Handles UcObneTorClient1.OnEvent
        Try
            m_EventManager.AddMessage(eventType, ServerName, nCardNum.ToString, nChannelNum.ToString, sAdditionalInfo, Nothing, "", sOthers)
        Catch ex As Exception
            AddLog(ex.Message, "UcObneTorClient1_OnEvent")
        End Try

    End Sub

    ''' <summary>
    ''' The exit flag is raised first. The Nothing check covers an Init that never ran or failed
    ''' before m_MainMgr was created.
    ''' </summary>
    Private Sub ucIconWindows_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        m_bExit = True
        If m_MainMgr IsNot Nothing Then
            m_MainMgr.Enable = False
        End If
    End Sub

    ''' <summary>
    ''' Logs as "message in source" under the Errors type. Every exception, including one from the
    ''' log manager itself, is swallowed so logging never breaks a caller.
    ''' </summary>
    Public Shared Sub AddLog(ByVal sError As String, ByVal sSource As String)
        Try
            If m_LogMgr IsNot Nothing Then
                m_LogMgr.AddLog(sError & " in " & sSource, PelneRex.clsMain.enmLogType.Errors)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shared m_LogMgr As PelneRex.clsMain.clsTextLogManager

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _dlgUpdateInPhoneBook = AddressOf cb_dlgUpdateInPhoneBook
        ' All three delegates must be bound here, before any Raise method can call BeginInvoke. A
        ' null delegate would make BeginInvoke throw.
        _dlgAddToCartable = AddressOf cb_dlgAddToCartable
        _dlgWantOnlinePlay = AddressOf cb_dlgWantOnlinePlay
        ' Assigned last, so [this] always points to an instance whose delegates are ready.
        [this] = Me
    End Sub

    ''' <summary>
    ''' Each tick posts an EventSyncTime message for "All" servers, but only while the client
    ''' reports it is connected. Any exception is silently discarded.
    ''' </summary>
    Private Sub timerSync_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerSync.Tick
        Try
            If UcObneTorClient1.IsConnected Then
                Dim eventManager As New clsEventManager
                eventManager.AddMessage(ObneTorClient.EventType.EventSyncTime, "All", "", "", "", Nothing, "", "")
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
