''' <summary>
''' Field names numbered from 1, so msgDate is 1 and msgCallType is 10.
''' </summary>
Public Enum TMsgName
    msgDate = 1
    msgTime
    msgExt
    msgCo
    msgNumber
    msgRing
    msgDuration
    msgAccCodeCD
    msgCID
    msgCallType
End Enum
