Imports System.Data.SqlClient

''' <summary>
''' Marks archived calls in the main database (the call-info table) and deletes them after archiving.
''' </summary>
Friend Class clsRecordsArchive
    Public Shared m_sCallInfoTable As String = "OfflineCallInfo"
    Private m_sql As New clsSQLConnection

    Public Function UpdateArchived(ByVal sCallId As String, ByRef sDes As String) As TArchiveState
        Dim con As SqlConnection = Nothing
        Try
            con = m_sql.SimpleConnectToDB(con)
            If con Is Nothing Then
                sDes = "Can not connect to sql server"
                Return TArchiveState.Error
            End If
            Dim cmd As New SqlCommand("Update " & m_sCallInfoTable & " Set IsArchived = 1 Where CallId = @CallId", con)
            cmd.Parameters.AddWithValue("@CallId", If(sCallId, ""))
            If cmd.ExecuteNonQuery() > 0 Then Return TArchiveState.Success
            sDes = "Call not found"
            Return TArchiveState.Error
        Catch ex As Exception
            sDes = ex.Message
            Return TArchiveState.Error
        Finally
            If con IsNot Nothing Then con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Deletes (IsDeleted = 1) an archived call. A locked call (PlayLock = 1) is kept: NotAccessToDeleting.
    ''' </summary>
    Public Function UpdateDelted(ByVal sCallId As String, ByVal oSecurityCartablId As Object, ByRef tStatus As TArchiveState) As TArchiveState
        Dim con As SqlConnection = Nothing
        Try
            con = m_sql.SimpleConnectToDB(con)
            If con Is Nothing Then
                tStatus = TArchiveState.Error
                Return tStatus
            End If
            Dim cmd As New SqlCommand("Update " & m_sCallInfoTable & " Set IsDeleted = 1 Where CallId = @CallId And (PlayLock = 0 or PlayLock is Null)", con)
            cmd.Parameters.AddWithValue("@CallId", If(sCallId, ""))
            If cmd.ExecuteNonQuery() > 0 Then
                tStatus = TArchiveState.Success
            Else
                tStatus = TArchiveState.NotAccessToDeleting
            End If
        Catch ex As Exception
            tStatus = TArchiveState.Error
        Finally
            If con IsNot Nothing Then con.Close()
        End Try
        Return tStatus
    End Function
End Class
