''' <summary>
''' Holds one message as three strings: a server, a receiver id and the message text.
''' </summary>
Public Structure TMsg
    Public sServer As String
    Public sReceiverId As String
    Public sMsg As String
End Structure
