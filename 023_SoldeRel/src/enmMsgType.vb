''' <summary>
''' Message kinds 0 to 4; Event is bracketed because it is a keyword.
''' </summary>
Public Enum enmMsgType
    Comment
    [Event]
    Report
    Command
    Unknown
End Enum
