' Plain holder for one message's values in public fields: three strings, a channel name, a
' MsgType, an untyped Obj payload, a server and a reference.
Imports System.Net.Sockets
Imports CydeTec.clsConstants
Imports CydeTec.clsUtil
Imports CydeTec.EnumMdl

Public Class clsRecMessage
    Public strlm As String
    Public strlp As String
    Public strlr As String
    Public strChannelName As String
    Public Type As MsgType
    Public Obj As Object
    Public Server As String
    Public Refrence As String

End Class
