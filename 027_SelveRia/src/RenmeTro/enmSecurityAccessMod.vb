#Region " INFORMATION "
'Description      :      Enumeration for Identifying Access Mode.

#End Region
''' <summary>
''' Values are powers of ten, not two; RLStatus, 1000000000, still fits Integer.
''' </summary>
Public Enum enmSecurityAccessMod
    Read = 1
    Write = 10
    Delete = 100
    Play = 1000
    DelUser = 10000
    CreateUser = 100000
    ''' <summary>Special Access for Suspect File</summary>
    OnlinePlay = 10000000

    ''' <summary>If Have this mode access allow user one advance setting</summary>
    Setting = 10000000

    ''' <summary>if have this mode access allow user to use search</summary>
    Search = 1000000

    ''' <summary>Cartabled records of the records list (the free power of ten below RLStatus)</summary>
    Cartabled = 100000000

    ' Special Access for Radio Line
    RLStatus = 1000000000
End Enum
