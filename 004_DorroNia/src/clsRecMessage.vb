' Carries one received message as public fields of strings, an event type and any object; without
' a constructor, strings start as Nothing.
Imports System
Public Class clsRecMessage
    Public sCardNumOrName As String
    Public sChannelNumOrCompany As String
    Public strChannelName As String
    Public sNumberOrIconIdOrSaveType As String
    Public Type As ObneTorClient.EventType
    Public Obj As Object
    Public Server As String
    Public Refrence As String
End Class
