Imports System.Collections.ObjectModel
Imports System.Windows.Forms

''' <summary>
''' Keys each tree node by its place in the tree, so a node can be looked up from its ancestors'
''' text alone.
''' </summary>
Public Class clsOnlineIcons
    Inherits KeyedCollection(Of String, TreeNode)
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A root uses its own text and a child joins its parent's text and its own with "&amp;". For
    ''' example, child "B" under root "A" gets the key "A&amp;B".
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As TreeNode) As String
        If item.Parent Is Nothing Then
            Return item.Text
        Else
            If item.Parent.Parent Is Nothing Then
                Return item.Parent.Text + "&" + item.Text
            Else
                ' Nodes two or more levels down use their Tag instead of their Text, so Tag must
                ' be set or ToString throws. Two nodes giving the same key cannot both be added.
                Return item.Parent.Parent.Text + "&" + item.Parent.Text + "&" + item.Tag.ToString
            End If
        End If

    End Function
End Class
