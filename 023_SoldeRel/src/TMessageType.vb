''' <summary>
''' Message categories header, trash and data, valued 0 to 2 implicitly.
''' </summary>
Public Enum TMessageType
    msgHeader
    msgTrash
    msgData
End Enum
