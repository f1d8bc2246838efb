' Result codes, numbered 0 for Success through 4 for UnKnown.
Namespace NORDAREX
    Public Enum TProcessFileResult
        Success
        InUsed
        BadFormat
        Duplicate
        UnKnown
    End Enum
End Namespace
