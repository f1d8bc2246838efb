''' <summary>
''' Client states valued 0 to 6: DisConnect is 0 and the default, Unknown is 6.
''' </summary>
Public Enum enmClientstate
    DisConnect
    LogOut
    inGetPassowrd
    inGetUserName
    Autenticated
    Rejected
    Unknown
End Enum
