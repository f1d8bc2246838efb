''' <summary>
''' Call direction: Incomming, spelled as it stands, is 0 and the default.
''' </summary>
Public Enum TDirection
    Incomming
    Outgoing
End Enum
