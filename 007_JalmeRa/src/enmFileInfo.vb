''' <summary>
''' Result of a file or folder check. The first four members keep the order and values of
''' CydeTec's enmFileInfo; UncConnectionLost is the reconnect case GetCheckedPath handles.
''' </summary>
Public Enum enmFileInfo
    DoeseNotExist
    AccessDenied
    NoProblem
    NotShare
    UncConnectionLost
End Enum
