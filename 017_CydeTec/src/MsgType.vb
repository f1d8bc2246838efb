''' <summary>
''' The kinds of live events (from the recorders through the centralizer) that the pop-up manager
''' (clsMainManager) and the event manager handle.
''' </summary>
Public Enum MsgType
    Unknown
    AlarmSynchro
    AttachCard
    AttachCardFailed
    CardNumChanged
    ChannelCountChanged
    Cid
    CidSave
    ConnectionChanged
    Destroy
    DestroyAll
    DestroyAllFixed
    DestroyOneFixed
    DetachCard
    Dialling
    DisableAll
    DownloadFirmware
    DownloadTMS
    DxsNotFind
    E1Tone
    FindContact
    ForceStopSave
    FpgaLoopbackChanged
    GetHookState
    GetMassage
    GetSaveState
    Hide
    IgnoreSave
    LEDStateChanged
    Modify
    NoTransparency
    OffHook
    OnHook
    OnlineplayStarted
    OnlineplayStoped
    OpacityChanged
    PicChanged
    PulseDetect
    ReadWriteMode
    RefreshAll
    ResetSQLConnection
    Resize
    RingSave
    RingTimeout
    Ringing
    SendmodeChanged
    Show
    StartOnlinePlay
    StartSave
    StartSaveSchedul
    StopOnlinePlay
    StopSave
    StopSaveReceived
    StopSaveSchedul
    SubscriberDetect
    TransparencyChanged
    UpdatePhoneBook
    UserDTMF
    WatchDogTimerStateChanged
End Enum
