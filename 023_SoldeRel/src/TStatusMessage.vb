''' <summary>
''' Status codes Raw 0 through NotSureAll 5, with Error set apart at 10.
''' </summary>
Public Enum TStatusMessage As Integer
    Raw = 0
    Decoded
    Header
    Trash
    NotSureDate
    NotSureAll

    [Error] = 10
End Enum
