''' <summary>
''' Entry of the cartable module: Main(connection string, user id, query, password) opens frmMain with
''' ucCartables. With an empty query OK collects the checked cartables' DTMF numbers, which Main returns
''' (e.g. "123_456"); with a query (a Where clause over OfflineCallInfo) OK files those calls.
''' </summary>
Public Class clsSolsaBex
    Public Shared m_uc As NorvivexSecurityManager.clsSecurityManager
    Public Shared m_sc As New SyvaTix.clsSecurityCartabls
    Public Shared m_sQuery As String = ""
    Public Shared m_sDTMFNums As String = ""

    Public Function Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sQuery As String, ByVal sPassword As String) As String
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
        NorvivexSecurityManager.clsSQLConnection.iUserId = iUserId
        m_uc = New NorvivexSecurityManager.clsSecurityManager
        m_uc.m_UserInfo = New NorvivexSecurityManager.TUserInfo
        m_uc.m_UserInfo.iId = iUserId
        Try
            m_uc.GetUserAccesses(iUserId.ToString, m_uc.m_UserInfo)
        Catch ex As Exception
        End Try
        m_sQuery = If(sQuery, "")
        m_sDTMFNums = ""
        Dim f As New frmMain
        f.ShowDialog()
        Return m_sDTMFNums
    End Function
End Class
