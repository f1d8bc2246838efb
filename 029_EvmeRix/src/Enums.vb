''' <summary>
''' The answer kept for contacts that are already in the database: None asks each time.
''' </summary>
Public Enum enmAlreadyExitststate
    None
    YestoAll
    NotoAll
End Enum

''' <summary>
''' Log levels: a message is written when its level is at or above the chosen one, so All writes
''' everything and Errors only the errors.
''' </summary>
Public Enum LogState
    All
    Errors
End Enum
