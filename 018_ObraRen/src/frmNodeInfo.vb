Imports NorvivexSecurityManager
Imports System.Collections.ObjectModel
Imports System.Windows.Forms.TreeNode
Imports ObneTorClient


''' <summary>
''' The explicit values 0 to 3 fix each kind's integer value, so casts to and from integers stay
''' stable if the members are reordered.
''' </summary>
Public Enum enmNodeType
    Root = 0
    Server = 1
    Card = 2
    Channel = 3
End Enum

Public Class TNodeInfo

    Public m_sName As String
    Public m_sId As String
    Public m_Type As enmNodeType
    Public m_nd As TreeNode
    ''' <summary>
    ''' Each instance starts with an empty collection, and the constructor never fills it, so
    ''' children appear here only when other code adds them.
    ''' </summary>
    Public m_childs As New Collection(Of TNodeInfo)
    Public m_Parent As TNodeInfo

    ''' <summary>
    ''' Sets only this node's upward link to parent and does not add itself to parent.m_childs.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Id As String, ByVal tp As enmNodeType, _
                    ByRef nd As Windows.Forms.TreeNode, ByRef parent As TNodeInfo)
        m_Parent = parent
        m_sId = Id
        m_sName = Name
        m_Type = tp
        m_nd = nd
    End Sub
End Class
