''' <summary>
''' Decode outcomes with implicit values 0 to 2, KnownFormat being 2.
''' </summary>
Public Enum TDecodeState
    UnKnownFormat
    UnKnownDateFormat
    KnownFormat
End Enum
