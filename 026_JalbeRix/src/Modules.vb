' Declares the shared enums used across the service; several map stored numbers straight to names,
' and some are bit flags or give second names to the same values.
Option Strict Off
Option Explicit On
#Region "Enum"
Public Enum TValidation
    No = 0
    ''' <summary>
    ''' Yes is -1 because VB converts True to -1, so a Boolean cast to Integer lands on Yes.
    ''' </summary>
    Yes = -1
End Enum

Public Enum TModeUse
    UserMode = 0
    AdminMode = 1
End Enum

Public Enum enmClientstate
    DisConnect = 0
    LogOut = 1
    inGetPassowrd = 2
    inGetUserName = 3
    Autenticated = 4
    Rejected = 5
    Unknown = 6
End Enum

Public Enum TProgramName
    JalbeRixServer = 0
    JalbeRixClient = 1
    SoldeRel = 2
End Enum

Public Enum TLogType
    None = 0
    All = 1
    ErrorEvent = 2
    SuccessfulyEvent = 3
    StartStop = 4
    DataBaseInfo = 5
    TcpIpEvent = 6
    Exception = 7
End Enum

Public Enum TDeleted
    NotDeleted = 0
    DeletedByUser = 1
    DeletedByRecycle = 2
End Enum

Public Enum TRecordServerIsActiveInfo
    BeforeProcess = 0
    AfterProcess = 1
    DisableByUser = 2
    NotDelete = 3
    Registered = 4
End Enum

Public Enum TIsProcessedVaue
    BeforeProcess = -1
    ProcessWithError = 0
    ProcessSuccessfully = 1
End Enum

Public Enum TCartablValue
    ''' <summary>
    ''' These are powers of two so values can be combined with Or: Fax Or Order is 9, and And tests
    ''' a single bit.
    ''' </summary>
    Fax = 1
    Sell = 2
    Suport = 4
    Order = 8
    Technical = 16
    Personal = 32
    Internet = 64
End Enum

Public Enum TFileType
    bin = 1
    wavAlaw_8000HZ = 2
    wav24_48000HZ = 3
    tif = 4
    tls = 5
    mp3 = 6
End Enum

Public Enum TWeekDay
    Saturday = 0
    Sunday = 1
    Monday = 2
    Tuesday = 3
    Wednesday = 4
    Thursday = 5
    Friday = 6
End Enum

Public Enum TFaxResult
    IsFaxBeforeProcess = 0
    IsNotFax = 1
    IsFaxWhitoutTiff = 2
    IsFaxWhitTiff = 3
End Enum

Public Enum TCallerIDType
    Dtmf = 1
    Fsk = 2
    Signaling = 3
    ''' <summary>
    ''' The aliases share the numbers above, so DTMFCID and Dtmf compare equal.
    ''' </summary>
    DTMFCID = Dtmf
    SEMICID = Fsk
    ShusterdCID = Signaling
End Enum

''' <summary>
''' A channel's detection setting as the channel getters of CSetting return it (TValidation).
''' </summary>
Public Enum TActiveDetection
    Deactive = TValidation.No
    Active = TValidation.Yes
End Enum

Public Enum TCallType
    Manual = 0
    ''' <summary>
    ''' In hex, &amp;H10 is 16, &amp;H11 is 17 and &amp;H20 is 32.
    ''' </summary>
    MissedCall = &H10
    Incoming = &H11
    Outgoing = &H20
End Enum

Public Enum TSaveMode
    ManualSave = 1
    Scheduling = 2
    Signalling = 4
    VOX = 8
    Ring = 16
    CID = 32
    ''' <summary>
    ''' The alias names reuse the flag values above, so Manual and ManualSave are the same value, 1.
    ''' </summary>
    Manual = ManualSave
    SaveByScheduling = Scheduling
    SaveBySinaling = Signalling
    SaveByVox = VOX
    SaveByRing = Ring
    SaveBySemiCID = CID

End Enum

Public Enum TLanguage
    English = 0
    Farsi = 1
End Enum
#End Region
