''' <summary>
''' Five enumerations of client activity, connection, login, message-type and recorder codes;
''' members count up from zero in declared order.
''' </summary>
Public Enum enmIsActive
    NotConnected
    Active
    Disable
    NotDeleted
    Registered
    ''' <summary>
    ''' UnKnown is pinned at 100 instead of following the 0 to 4 run above.
    ''' </summary>
    UnKnown = 100
End Enum
Public Enum enmConnectionState
    DisConnect
    Connecting
    Connect
    UnKnown
End Enum
Public Enum enmClientstate
    DisConnect
    LogOut
    inGetPassowrd
    inGetUserName
    Autenticated
    Rejected
    Unknown
End Enum
Public Enum enmMsgType
    Comment
    [Event]
    Report
    Command
    Unknown
End Enum

Public Enum enmRecorderType
    TVS
    NORDAREX
End Enum
