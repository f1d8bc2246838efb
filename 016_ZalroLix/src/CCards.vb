''' <summary>
''' Keyed collection of Card items. Each key is the card's label text with spaces and "CARD"
''' removed, so "Card 3" gives "3".
''' </summary>
Public Class CCards
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Card)

    Protected Overrides Function GetKeyForItem(ByVal item As Card) As String
        Return item.lblCardNum.Text.Replace(" ", "").ToUpper.Replace("CARD", "")
    End Function
End Class
