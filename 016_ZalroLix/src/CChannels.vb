''' <summary>
''' Keyed collection of Channel items, keyed by channelid as text, so id 10001 gives key "10001".
''' </summary>
Public Class CChannels
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Channel)

    Protected Overrides Function GetKeyForItem(ByVal item As Channel) As String
        Return item.channelid.ToString
    End Function
End Class
