' Pairs display text with a string tag, and ToString makes list controls show the text.
Imports System
Public Class NewCheckboxListItem
    Public Text As String
    Public Tag As String

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
