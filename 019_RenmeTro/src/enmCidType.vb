''' <summary>
''' Caller-ID types numbered from 1, so the default zero names no member.
''' </summary>
Public Enum enmCidType
    DTMF = 1
    FSK = 2
    Signalling = 3
End Enum
