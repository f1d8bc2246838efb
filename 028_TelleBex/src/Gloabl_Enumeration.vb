Public Enum enmLoginState
    ConnectToSql
    GetUserLists
    LogIn
    Manage
End Enum

Public Enum enmMsgType
    [Comment]
    [Event]
    Report
    Command
    Unknown
End Enum

Public Enum enmSecurityAccessMod
    Read = 1
    Write = 10
    Delete = 100
    Play = 1000
    DelUser = 10000
    CreateUser = 100000
    Search = 1000000
    ''' <summary>
    ''' Each value is ten times the previous one: OnlinePlay is 10,000,000 and Setting is
    ''' 100,000,000.
    ''' </summary>
    OnlinePlay = enmSecurityAccessMod.Search * 10
    Setting = enmSecurityAccessMod.Search * 100
    ''' <summary>
    ''' RLStatus is 1,000,000 × 1000 = 1,000,000,000, within this enum's Integer range.
    ''' </summary>
    RLStatus = enmSecurityAccessMod.Search * 1000
End Enum
Public Enum enmSecurityUserAccess
    HasAccess = 1
    DontAccess = 0
End Enum
Public Enum enmSecurityUserLevel
    Guest
    Limited
    Administrator
    Custom
End Enum
