''' <summary>
''' Declares save modes as distinct bit values, icon-window kinds where All is 10 and Subscriber 11,
''' and caller-ID signal kinds.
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

Public Enum enmIconType
    [Call] = 0
    Answer
    Ring = 3
    Cid = 2
    None = 9
    All
    Subscriber
    LongCall = 17
    Scheduling = 33
End Enum

Public Enum enmCidType
    DTMF = 1
    FSK
    Signalling
End Enum
