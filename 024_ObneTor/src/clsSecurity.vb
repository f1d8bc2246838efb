''' <summary>
''' Enumerations for a user's access flag, user level and access modes.
''' </summary>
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
''' <summary>
''' Values are powers of ten, giving each mode its own decimal digit; Read plus Write would be 11.
''' </summary>
Public Enum enmSecurityAccessMod
    Read = 1
    Write = 10
    Delete = 100
    Play = 1000
    DelUser = 10000
    CreateUser = 100000
    OnlinePlay = 1000000
    Setting = 10000000
End Enum
