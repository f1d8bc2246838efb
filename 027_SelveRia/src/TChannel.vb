' TChannel and TCartabl as in 017_CydeTec's clsSql.vb: the user's channel and cartable access entries
' that TUserInfo holds (callers name them NorvivexSecurityManager.TChannel / TCartabl).
Public Class TChannel
    Public m_sServer As String
    Public m_nCardNum As String
    Public m_channelnum As String
    Public m_sChannelName As String
    Public m_nChannelId As Integer
    Public m_bActive As Boolean
End Class

''' <summary>
''' Read, edit, delete and play flags for the item m_sId.
''' </summary>
Public Class TCartabl
    Public m_sId As String
    Public m_bRead As Boolean
    Public m_bEdit As Boolean
    Public m_bDelete As Boolean
    Public m_bPlay As Boolean
End Class
