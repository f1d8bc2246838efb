''' <summary>
''' The events the control raises (parsed from the centralizer's "**" lines) and the messages its
''' callers post to their own event managers. Members that several callers name differently for
''' the same event share one value: OffHook/Off_Hook, OnHook/On_Hook, a started recording
''' (RecordStarted, Recording_OnhookHurry, AlarmIw_Offhook), a stopped one (RecordStopped,
''' ChannelCheckMonitoring, AlarmIw_OnHook), and 004's own requests (Hide = CloseIconWindows,
''' UnregisterMe = DestroyICONWINDOW, ShowLongtimeAlarm = ShowIconwindow, EventRefreshAll =
''' DestroyAll, EventSyncTime = SyncAllAlarm, EventStartOnlinePlay = WantOnlinePlay,
''' EventStopOnlinePlay = StopOnlinePlay).
''' </summary>
Public Enum EventType
    NULL = 0
    ' hook, ring, numbers (recorder events)
    OffHook = 1
    Off_Hook = 1
    OnHook = 2
    On_Hook = 2
    NUMBER = 3
    CID = 4
    Ident = 5
    Cid_Display = 6
    RING = 7
    DoorBell = 8
    SubDetect = 9
    UserDTMF = 10
    ' recording
    RecordStarted = 11
    Recording_OnhookHurry = 11
    AlarmIw_Offhook = 11
    RecordStopped = 12
    ChannelCheckMonitoring = 12
    AlarmIw_OnHook = 12
    AlarmIw_OnHook_sch = 13
    SaveStateChange = 14
    ForceStopSave = 15
    ' centralizer / archive server
    ExchgeInfoWithArchive = 16
    WantOnlinePlay = 17
    EventStartOnlinePlay = 17
    StopOnlinePlay = 18
    EventStopOnlinePlay = 18
    ServerStatus = 19
    RecordServer_StateChange = 19
    RecordServer_DisConnect = 20
    ServerDisconnected = 21
    ServerAttached = 22
    ServerDetached = 23
    PrepareOfflieSearch = 24
    ' the pop-up manager's own requests (004)
    CloseIconWindows = 30
    Hide = 30
    DestroyICONWINDOW = 31
    UnregisterMe = 31
    DestroyAll = 32
    EventRefreshAll = 32
    SyncAllAlarm = 33
    EventSyncTime = 33
    ShowIconwindow = 34
    ShowLongtimeAlarm = 34
    FrmIconWindowResHeigthChanged = 35
    DestoryAllSwich = 36
    ControlPanelExit = 37
    ModifyInfoIconWindows = 38
    Disable = 39
    ' cards and channels (016, 018)
    CardAdded = 40
    CardIDChanged = 41
    CardRemoved = 42
    CardStatus = 43
    CardDetached = 44
    CardChannelAdded = 45
    CardChannelRemoved = 46
    SignalingVFDChanged = 47
    DcVfdChanged = 48
    HDLC = 49
    HDLCError = 50
    ModuleQuerySampling = 51
    ModuleQueryOnline = 52
    ModuleOnline = 53
    ModuleOffline = 54
    ' firmware and downloads
    DownloadFirmwareStatus = 60
    UpdateFirmware = 61
    UpgradeFirmware = 62
    DownloadCptStatus = 63
    DownLoaderEnded = 64
    DownLoaderError = 65
    Wait = 66
    StartWait = 67
    Started = 68
    SendingCVC = 69
    ServerIsFree = 70
    ' channel states 016 shows from its online info
    OFF_HOOKBIG = 80
    ON_HOOKBIG = 81
    OFF_HOOKSMALL = 82
    ON_HOOKSMALL = 83
    OPENSAVEFILE = 84
    CHANGEHOOKLEVEL = 85
    ONLINEPLAY = 86
    ONLINEOVER = 87
    re = 88
    rs = 89
    hf = 90
    hn = 91
    specialdial = 92
End Enum

''' <summary>The state of the control's connection to the centralizer (OnConntionStateChanged).</summary>
Public Enum ConnectionStateType
    Connected = 0
    DisConnected = 1
    ResolvingHostName = 2
    Connecting = 3
    Authentication = 4
End Enum

''' <summary>The kind of a console line the control reports through OnMessage.</summary>
Public Enum enmMsgType
    NotificationMsg = 0
    SuccessMsg = 1
    ServerErroMsg = 2
    ErrorMsg = 3
    DebugMsg = 4
End Enum
