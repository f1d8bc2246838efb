''' <summary>
''' Declares shared types: a message holding server, receiver id and text, an Object-typed
''' five-argument Main contract, and numbered client states.
''' </summary>
Public Structure TMsg
    Public sServer As String
    Public sReceiverId As String
    Public sMsg As String

End Structure


Public Interface TelsaDlls
    Function Main(ByVal param1 As Object, ByVal param2 As Object, ByVal param3 As Object, ByVal param4 As Object, ByVal param5 As Object) As Object
End Interface

''' <summary>
''' Each member has an explicit value from 0 to 6, so its number stays the same even if members are
''' reordered.
''' </summary>
Public Enum enmClientstate
    DisConnect = 0
    LogOut = 1

    inGetPassowrd = 2
    inGetUserName = 3
    Autenticated = 4
    Rejected = 5
    Unknown = 6
End Enum
