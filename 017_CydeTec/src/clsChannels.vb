''' <summary>
''' The channels of one server, keyed "Card c Channel n", each with its display name and the
''' data client that listens to it.
''' </summary>
Public Class clsChannels
    Inherits Collections.ObjectModel.KeyedCollection(Of String, TChannelItem)

    Protected Overrides Function GetKeyForItem(ByVal item As TChannelItem) As String
        Return item.m_sKey
    End Function

    ''' <summary>Stops the data clients of every channel.</summary>
    Public Sub DisConnectAll()
        For Each ch As TChannelItem In Me
            Try
                If ch.m_Client IsNot Nothing Then ch.m_Client.StopData()
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class

Public Class TChannelItem
    Public m_sKey As String
    Public m_sName As String
    Public m_Client As clsChannelClient
End Class
