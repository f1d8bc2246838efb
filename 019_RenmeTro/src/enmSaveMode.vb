#Region " INFORMATION "
'Description      :      Enumeration for Save Mode.

#End Region
''' <summary>
''' Values are distinct powers of two; 64 is skipped.
''' </summary>
Public Enum enmSaveMode
    ManualSave = 1
    Scheduling = 2
    Signalling = 4
    VOX = 8
    Ring = 16
    CID = 32
    UNKNOWN = 128
End Enum
