''' <summary>
''' The connection states and message kinds that clsClient reports to its control; the values are
''' those of the login client's enums of the same names (028).
''' </summary>
Public Enum enmConnectionState
    Connectiong = 0
    Connected = 1
    DisConnected = 2
End Enum

Public Enum enmMsgType
    [Event] = 1
    Report = 2
    Unknown = 4
End Enum
