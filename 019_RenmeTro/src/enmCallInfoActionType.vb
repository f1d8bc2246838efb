''' <summary>
''' Values are implicit, Play = 0 upward; reordering members changes them.
''' </summary>
Public Enum enmCallInfoActionType
    Play
    SendTo
    Cartable
    Archive
    ViewFax
    FindDirectory
    GetProperties
    Lock
    UnLock
    Delete
End Enum
