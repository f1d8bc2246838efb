''' <summary>
''' Activity states 0 to 2, where DisableByUser is distinct from plain NotActive.
''' </summary>
Public Enum TIsActive
    NotActive
    Active
    DisableByUser
End Enum
