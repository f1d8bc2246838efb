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
    ' The names frmFileInfo logs its actions under (the same values).
    DeletingFile = Delete
    ArchivingFile = Archive
    SeeingFax = ViewFax
    CallLocking = Lock
    CallUnLocking = UnLock
    Finding = FindDirectory
End Enum
