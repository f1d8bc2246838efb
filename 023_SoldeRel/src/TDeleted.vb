''' <summary>
''' Deletion flag: NotDelete is 0 and the default, DeletedByUser is 1.
''' </summary>
Public Enum TDeleted
    NotDelete
    DeletedByUser
End Enum
