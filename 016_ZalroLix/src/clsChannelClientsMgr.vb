' Holds channel clients keyed by the text of each client's port, and a client whose port cannot be
' read gets the empty key.
Imports System.Collections.ObjectModel

Public Class clsChannelClientsMgr
    Inherits KeyedCollection(Of String, clsChannelClient)
    Protected Overrides Function GetKeyForItem(ByVal item As clsChannelClient) As String
        Dim strItem As String
        Try
            strItem = item.port.ToString
        Catch ex As Exception
            strItem = ""
        End Try
        Return strItem
    End Function
End Class
