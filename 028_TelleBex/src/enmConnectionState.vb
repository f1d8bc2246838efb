''' <summary>
''' Lists connection states: connecting, authentication, connection-string lookup, disconnection and
''' error.
''' </summary>
Public Enum enmConnectionState
    Connectiong
    Connected
    DisConnected
    Autenticated
    Autenticating
    GetConnectionString
    NoConnectionString
    [Error]
End Enum
