Imports System.IO

''' <summary>
''' The main form of the client (g_main). clsCydeTec.Main builds it after the password check and
''' sets m_sData to "connection string|query of the user's row". It reads the settings from
''' Config\CydeTecConfig.xml, signs the user in, owns the log, the security manager, the live
''' voice client and player, the pop-up manager and the setting and about windows, and opens the
''' records list (mdiRecordsList). It stays as a small clock window with a tray icon.
''' </summary>
Public Class frmClock
    Inherits System.Windows.Forms.Form

    ''' <summary>The file types of the FileType column of the call tables.</summary>
    Public Enum enmGravAudioFileType
        Bin = 1
        G711Wave = 2
        PhilipWave = 3
        TIFFImage = 4
        Norvivex = 5
        MP3 = 6
        AuCodeC3GPP = 7
    End Enum

    Public Delegate Sub dlgSqlConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
    Public Delegate Sub dlgConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
    Public Delegate Sub dlgTryToConnect(ByVal sServer As String, ByVal nCount As Integer)
    Public _dlgSqlConnectionStateChanged As dlgSqlConnectionStateChanged
    Public _dlgConnectionStateChanged As dlgConnectionStateChanged
    Public _dlgTryToConnect As dlgTryToConnect

    Public m_sData As String = ""
    Public Setting As clsSettingRecord
    Public p_LogMgr As clsLogMgr
    Public m_SimpleSecurityManager As clsSecurityManager
    Public m_mdi As mdiRecordsList
    Public m_GetVoice As clsChannelClient
    Public m_Play As clsOnlinePlay
    ''' <summary>The centralizer client (ObneTor console): OnlineInfo, GetCallId, AddToCartable.</summary>
    Public m_TCentralizer As Object
    Public m_MainMgr As clsMainManager
    Public p_bExitAll As Boolean = False
    Public bRetry As Boolean = False
    Public WithEvents TimerMsg As System.Windows.Forms.Timer
    Friend WithEvents FaMonthView1 As FarsiLibrary.Win.Controls.FAMonthView
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblSql As System.Windows.Forms.Label
    Friend WithEvents TimerClock As System.Windows.Forms.Timer
    Private m_Settingform As frmSetting
    Private m_AboutForm As frmAboutTCM

    Public Sub New()
        TimerMsg = New System.Windows.Forms.Timer With {.Interval = 1000}
        TimerClock = New System.Windows.Forms.Timer With {.Interval = 1000}
        FaMonthView1 = New FarsiLibrary.Win.Controls.FAMonthView With {.Visible = False}
        NotifyIcon1 = New System.Windows.Forms.NotifyIcon With {.Text = "CydeTec", .Icon = SystemIcons.Application}
        lblTime = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Tahoma", 14)}
        lblSql = New Label With {.Dock = DockStyle.Bottom, .Height = 16}
        Me.Controls.Add(lblTime)
        Me.Controls.Add(lblSql)
        Me.Controls.Add(FaMonthView1)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(180, 60)
        Me.Text = "CydeTec"
        _dlgSqlConnectionStateChanged = AddressOf OnSqlConnectionStateChanged
        _dlgConnectionStateChanged = AddressOf OnConnectionStateChanged
        _dlgTryToConnect = AddressOf OnTryToConnect
        g_main = Me
        p_LogMgr = New clsLogMgr
        Setting = New clsSettingRecord
        m_SimpleSecurityManager = New clsSecurityManager
    End Sub

    Public Property Mdi() As mdiRecordsList
        Get
            Return m_mdi
        End Get
        Set(ByVal value As mdiRecordsList)
            m_mdi = value
        End Set
    End Property

    Public ReadOnly Property AboutForm() As frmAboutTCM
        Get
            If m_AboutForm Is Nothing OrElse m_AboutForm.IsDisposed Then m_AboutForm = New frmAboutTCM
            Return m_AboutForm
        End Get
    End Property

    Public ReadOnly Property Settingform() As frmSetting
        Get
            If m_Settingform Is Nothing OrElse m_Settingform.IsDisposed Then m_Settingform = New frmSetting
            Return m_Settingform
        End Get
    End Property

    Public Sub ShowSetting()
        If Not m_SimpleSecurityManager.m_UserInfo.bAccessToSetting Then
            ShowAccessDenied()
            Return
        End If
        Settingform.Show()
        Settingform.Activate()
    End Sub

    ''' <summary>Shows a balloon from the tray icon; timeout is in seconds.</summary>
    Public Sub ToolTipShow(ByVal sText As String, ByVal sTitle As String, ByVal icon As ToolTipIcon, ByVal nTimeOut As Integer)
        If Setting IsNot Nothing AndAlso Not Setting.bShowtooltip Then Return
        Try
            NotifyIcon1.ShowBalloonTip(nTimeOut * 1000, sTitle, sText, icon)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads Config\CydeTecConfig.xml. A missing or unreadable file, or one of another version,
    ''' gives the defaults, which are then written to the file.
    ''' </summary>
    Public Function LoadSetting() As Boolean
        Dim sFile As String = Path.Combine(Application.StartupPath, "Config", "CydeTecConfig.xml")
        Dim bOk As Boolean = False
        If File.Exists(sFile) Then
            Try
                Dim fs As Stream = New FileStream(sFile, FileMode.Open, FileAccess.ReadWrite)
                bOk = Setting.GetSetting(fs)
                fs.Close()
            Catch ex As Exception
                p_LogMgr.Addlog(ex.Message & " in reading the setting file", enmLogState.Mediume)
            End Try
        End If
        If Not bOk Then
            Setting.DefaultSetting()
            Directory.CreateDirectory(Path.GetDirectoryName(sFile))
            Setting.SaveSetting(Nothing, True)
        End If
        Return bOk
    End Function

    ''' <summary>Reads the user's row (the query in m_sData) and signs the user in.</summary>
    Public Function LogIn() As Boolean
        Dim p() As String = m_sData.Split("|"c)
        If p.Length < 2 Then Return False
        clsSQLConnection.sConnectionString = p(0)
        If gConnectionString.g_strConnectionString.Length = 0 Then gConnectionString.g_strConnectionString = p(0)
        Dim info As New TUserInfo
        Using cn As New SqlClient.SqlConnection(p(0))
            cn.Open()
            Using cm As New SqlClient.SqlCommand(p(1), cn)
                Using r As SqlClient.SqlDataReader = cm.ExecuteReader()
                    If Not r.Read() Then Return False
                    info.iId = CInt(r("Id"))
                    info.sUserName = r("NickName").ToString.Trim
                    info.sPassword = IIf(IsDBNull(r("Password")), "", r("Password").ToString.Trim)
                    info.chDes = IIf(IsDBNull(r("iLevel")), "", r("iLevel").ToString)
                End Using
            End Using
        End Using
        Return m_SimpleSecurityManager.TryLogIn(info.sUserName, info.sPassword, info)
    End Function

    Private Sub frmClock_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            LoadSetting()
            If Not LogIn() Then
                MsgBox("The user could not sign in.", MsgBoxStyle.Exclamation)
                Me.Close()
                Return
            End If
            NotifyIcon1.Visible = True
            CreateTables()
            m_GetVoice = New clsChannelClient
            m_Play = New clsOnlinePlay
            m_MainMgr = New clsMainManager(p_LogMgr)
            g_Status = Settingform
            m_MainMgr.Enable = True
            ' The centralizer's call events and the pop-ups' own requests go to the pop-up manager.
            Dim centralizer As New ObneTorClient.ucObneTorClient
            AddHandler centralizer.OnEvent, AddressOf m_TCentralizer_OnEvent
            AddHandler DorroNia.clsEventManager.OnMessage, AddressOf IconWindow_OnMessage
            m_TCentralizer = centralizer
            centralizer.IsConnected = True
            m_mdi = New mdiRecordsList
            m_mdi.Show()
            TimerClock.Start()
        Catch ex As Exception
            p_LogMgr.Addlog(ex.ToString & " in starting the main window", enmLogState.high)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Creates or upgrades the client's tables (clsCreateTables, clsCreateFunction) on NorvivexCo.</summary>
    Private Sub CreateTables()
        Dim cn As SqlClient.SqlConnection = New clsSQLConnection().SimpleConnectToDB(Nothing, "NorvivexCo")
        If cn Is Nothing Then Return
        Try
            Call New clsCreateTables(cn).Createtables(True)
            Call New clsCreateFunction().AlterSixField(cn)
        Finally
            cn.Close()
        End Try
    End Sub

    Private Sub TimerClock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerClock.Tick
        lblTime.Text = Now.ToString("HH:mm:ss")
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles NotifyIcon1.DoubleClick
        If m_mdi IsNot Nothing AndAlso Not m_mdi.IsDisposed Then
            m_mdi.Show()
            m_mdi.Activate()
        End If
    End Sub

    Private Sub frmClock_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        p_bExitAll = True
        bRetry = False
        NotifyIcon1.Visible = False
        Try
            If m_Play IsNot Nothing Then m_Play.Dispose()
            If m_MainMgr IsNot Nothing Then g_Status.ExitAll = True : m_MainMgr.m_mEvt.Set()
            RemoveHandler DorroNia.clsEventManager.OnMessage, AddressOf IconWindow_OnMessage
            If m_GetVoice IsNot Nothing Then m_GetVoice.StopData()
            ' The records window only hides when closed; it goes with the main form.
            If m_mdi IsNot Nothing AndAlso Not m_mdi.IsDisposed Then m_mdi.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A recorder's event that the centralizer relays: the pop-up manager's message of the same
    ''' name (as clsASClient's GetEventType names them), with the number or text as lr and Obj.
    ''' </summary>
    Private Sub m_TCentralizer_OnEvent(ByVal eventType As ObneTorClient.EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String)
        Dim eMsgType As MsgType
        Select Case eventType
            Case ObneTorClient.EventType.OffHook : eMsgType = MsgType.OffHook
            Case ObneTorClient.EventType.OnHook : eMsgType = MsgType.OnHook
            Case ObneTorClient.EventType.RING : eMsgType = MsgType.Ringing
            Case ObneTorClient.EventType.CID : eMsgType = MsgType.Cid
            Case ObneTorClient.EventType.NUMBER : eMsgType = MsgType.Dialling
            Case ObneTorClient.EventType.SubDetect : eMsgType = MsgType.SubscriberDetect
            Case ObneTorClient.EventType.UserDTMF : eMsgType = MsgType.UserDTMF
            Case ObneTorClient.EventType.RecordStarted : eMsgType = If(Array.IndexOf(New String() {"BYRING", "BYCID", "BYTIME"}, UCase(sAdditionalInfo).Replace(" ", "")) >= 0, MsgType.RingSave, MsgType.StartSave)
            Case ObneTorClient.EventType.RecordStopped : eMsgType = MsgType.StopSave
            Case ObneTorClient.EventType.ExchgeInfoWithArchive : eMsgType = MsgType.FindContact
            Case ObneTorClient.EventType.ServerDisconnected : eMsgType = MsgType.DestroyAll
            Case Else : Exit Sub
        End Select
        Call New clsEventManager().AddMessage(eMsgType, ServerName, nCardNum.ToString, nChannelNum.ToString, sAdditionalInfo, sAdditionalInfo, ChannelName, sOthers)
    End Sub

    ''' <summary>A pop-up's (004's frmIconwindow) request, for the pop-up manager that owns it.</summary>
    Private Sub IconWindow_OnMessage(ByVal mtype As ObneTorClient.EventType, ByVal server As String, ByVal lm As String, ByVal lp As String, ByVal lr As String, ByVal obj As Object, ByVal sChn As String, ByVal sRef As String)
        Dim eMsgType As MsgType
        Select Case mtype
            Case ObneTorClient.EventType.EventStartOnlinePlay : eMsgType = MsgType.StartOnlinePlay
            Case ObneTorClient.EventType.EventStopOnlinePlay : eMsgType = MsgType.StopOnlinePlay
            Case ObneTorClient.EventType.Hide : eMsgType = MsgType.Hide
            Case ObneTorClient.EventType.UnregisterMe : eMsgType = MsgType.Destroy
            Case ObneTorClient.EventType.ShowLongtimeAlarm : eMsgType = MsgType.Show
            Case Else : Exit Sub
        End Select
        Call New clsEventManager().AddMessage(eMsgType, server, lm, lp, lr, obj, sChn, sRef)
    End Sub

    Private Sub OnSqlConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
        lblSql.Text = "SQL " & sServer & ": " & state.ToString
    End Sub

    Private Sub OnConnectionStateChanged(ByVal sServer As String, ByVal state As enmConnectionState)
        p_LogMgr.Addlog(sServer & " " & state.ToString, enmLogState.high)
    End Sub

    Private Sub OnTryToConnect(ByVal sServer As String, ByVal nCount As Integer)
        p_LogMgr.Addlog("Try " & nCount & " to connect to " & sServer, enmLogState.high)
    End Sub
End Class
