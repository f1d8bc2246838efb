''' <summary>
''' Looks up one OfflineFax row by FaxId and copies its page number and description into this
''' object's public fields. GetFaxInfo returns the same instance on success, and Nothing if the
''' connection fails, no row matches or reading throws. sTiffName is never set here.
''' </summary>
Public Class clsFax
    Public nPageNo As Integer = 0
    Public sDescription As String = ""
    Public sTiffName As String = ""

    Dim m_con As SqlClient.SqlConnection
    Dim m_cs As New clsSQLConnection

    Public Function GetFaxInfo(ByVal gid As String) As clsFax
        Dim command As SqlClient.SqlCommand
        Dim sSql As String
        Dim dbReader As SqlClient.SqlDataReader = Nothing

        Try
            m_con = m_cs.SimpleConnectToDB(m_con, "NorvivexCo")
            If m_con Is Nothing Then Return Nothing
            sSql = "Select * From OfflineFax Where FaxId = @FaxId"
            'Create and execute commands
            '----------------------------
            command = New SqlClient.SqlCommand(sSql, m_con)
            ' A null id is sent as an empty string instead of a null parameter.
            command.Parameters.AddWithValue("@FaxId", If(gid, ""))
            Try
            'Execute the command
            '---------------------
                dbReader = command.ExecuteReader(CommandBehavior.CloseConnection)

            'reading the information
                If dbReader.HasRows Then
                    ' Only the first matching row is read, even if several share the id.
                    dbReader.Read()
                    nPageNo = dbReader.Item("PageNo")
                    sDescription = CStr(dbReader.Item("Description"))
                    dbReader.Close()
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message + " in GetFaxInfo", enmLogState.Mediume)
                Return Nothing
            Finally
                If dbReader IsNot Nothing Then
                    If Not dbReader.IsClosed Then dbReader.Close()
                End If
            End Try
            ' The caller gets this same instance, so a later call overwrites the fields of any
            ' result already handed out.
            Return Me
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in GetFaxInfo", enmLogState.Mediume)
            GetFaxInfo = Nothing
        End Try
    End Function



End Class
