Imports Norvivex.CentralizerClient

''' <summary>
''' this class saves the active clients channel
''' </summary>
Public Class clsChannelClientsMgr
    Inherits Collections.ObjectModel.KeyedCollection(Of String, clsChannelClient)

    ''' <summary>
    ''' Each client is keyed by its port as text; if reading the port throws, the key is "", so only
    ''' one such client fits.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As clsChannelClient) As String
        'return int data field
        Try
            Return item.port.ToString
        Catch ex As Exception

        End Try
        Return ""

    End Function
End Class
