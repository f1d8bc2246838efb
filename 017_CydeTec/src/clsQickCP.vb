''' <summary>
''' Loads the undeleted company-person rows into a DataSet, along with three code tables (cities,
''' job groups and job titles) that turn numeric codes into descriptions. Refresh must run first: it
''' opens the connection, fills the DataSet from sQuery and then reloads the three lookup DataTables
''' using the same command object. Until then, GETCT, GETJT and GETJG have nothing to match and
''' return an empty string. Correction is a separate pass that writes defaults over NULL columns in
''' the person table, so its rows fit the query's bDelete filter and the lookups' "no code" path.
''' </summary>
Public Class clsQickCP
    ''' <summary>
    ''' Replaced by Refresh on each call and handed out through the DataSet property, which returns
    ''' Nothing until Refresh has reached its fill step.
    ''' </summary>
    Private m_dsTotal As DataSet
    Private m_da As New SqlClient.SqlDataAdapter
    Private m_cn As SqlClient.SqlConnection 'Link to Database
    ''' <summary>
    ''' Number of rows the last Fill added; Refresh overwrites it each time.
    ''' </summary>
    Private m_Count As Long = 0
    Public sSearch As String = ""
    ''' <summary>
    ''' Job-group codes loaded from tblIMS_CJobGroup and searched by GETJG; Refresh reloads it
    ''' together with m_JT and m_CT, and the lookups filter on iCD and read chDEs.
    ''' </summary>
    Private m_JG As New DataTable
    Private m_JT As New DataTable
    Private m_CT As New DataTable

    ''' <summary>
    ''' Returns chDEs of the first city row whose iCD equals i; for example, i = 7 builds the filter
    ''' "iCD  = 7". The result is "" for zero or negative codes (such as the -1 that Correction
    ''' writes), when no row matches, and on any exception, such as Select failing on a table that
    ''' Refresh has not loaded and so has no iCD column.
    ''' </summary>
    Public Function GETCT(i As Integer) As String
        Try
            If i <= 0 Then
                Return ""
            End If
            If Not m_JG Is Nothing Then
                Dim drs() As DataRow
                drs = m_CT.Select("iCD  = " & i.ToString)
                If drs.Length > 0 Then
                    Return drs(0)("chDEs").ToString
                End If
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same lookup against the job-title table; its codes match the query's job column when bC is
    ''' 0.
    ''' </summary>
    Public Function GETJT(i As Integer) As String
        Try
            If i <= 0 Then
                Return ""
            End If
            If Not m_JG Is Nothing Then
                Dim drs() As DataRow
                drs = m_JT.Select("iCD  = " & i.ToString)
                If drs.Length > 0 Then
                    Return drs(0)("chDEs").ToString
                End If
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same lookup against the job-group table; its codes match the query's job column when bC is
    ''' 1.
    ''' </summary>
    Public Function GETJG(i As Integer) As String
        Try
            If i <= 0 Then
                Return ""
            End If
            If Not m_JG Is Nothing Then
                Dim drs() As DataRow
                drs = m_JG.Select("iCD  = " & i.ToString)
                If drs.Length > 0 Then
                    Return drs(0)("chDEs").ToString
                End If
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function GETCTY(i As Integer) As String
        Try
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The job column takes iPJobTitleCd when bC is 0 and iCJobGroupCd when bC is 1; any other bC,
    ''' NULL included, gives NULL because the CASE has no ELSE. Only rows with bDelete = 0 are
    ''' returned, so a NULL bDelete hides a row until Correction sets it to 0. Rows are sorted by
    ''' chName ascending, then chPFName descending.
    ''' </summary>
    Public ReadOnly Property sQuery As String
        Get
            Return " SELECT " & _
                      "[iUserId],   " & _
                      "[iId], " & _
                      "[chName], " & _
                      "[chPFName], " & _
                      " CASE cp.bC WHEN 0 THEN [iPJobTitleCd] " & _
                      " WHEN 1 THEN [iCJobGroupCd] END as job, " & _
                      " [iCType], " & _
                      " [chTel1], " & _
                      "[chTel2], " & _
                      "[chTel3],   " & _
                      "[chTel4], " & _
                      "[chTel5], " & _
                      "[chTel6], " & _
                      "[chTel7],   " & _
                      "[chTel8], " & _
                      "[chTel9], " & _
                      "[chTel10], " & _
                      " [chFax], " & _
                      " [chMobile],   " & _
                      "[chE_Mail], " & _
                      "[chWeb_Page],   " & _
                      "[chPostalCode],   " & _
                      "[iCityCd], " & _
                      " [chAddress], " & _
                      "[chNote],   " & _
                      "[bC],   " & _
                      "[iCId], " & _
                      "[iDate] " & _
                      " FROM  [dbo].[tblIMS_CompanyPerson] cp " & _
                      " where bDelete = 0 order by chname,chpfname desc "
        End Get
    End Property
    ''' <summary>
    ''' Typed as Object, so callers must cast it to a DataSet before use.
    ''' </summary>
    Public ReadOnly Property DataSet() As Object
        Get
            Return Me.m_dsTotal
        End Get
    End Property
    ''' <summary>
    ''' Returns False when no connection is obtained or when preparing or filling the main query
    ''' throws; that exception is logged. A failure in one of the three lookup reads is swallowed
    ''' and the method still returns True. That table keeps its earlier rows if ExecuteReader threw
    ''' before the Clear, and may be partial if Load threw partway through.
    ''' </summary>
    Public Function Refresh() As Boolean
        Dim sql As New clsSQLConnection
        m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then Return False
        Dim cmd As New SqlClient.SqlCommand(sQuery, m_cn)
        Try
            ' A fresh DataSet and adapter on each call drop the previous rows, and with the
            ' mappings cleared Fill puts the result into a single default-named table.
            Me.m_dsTotal = New DataSet
            Me.m_da = New SqlClient.SqlDataAdapter
            Me.m_dsTotal.Clear()
            Me.m_da.SelectCommand = cmd
            Me.m_da.TableMappings.Clear()

            m_Count = Me.m_da.Fill(Me.m_dsTotal)


            ' The command is reused for each lookup, so each block closes its reader before the
            ' next ExecuteReader. The Finally closes the reader when Load throws, so it does not
            ' stay open on the shared connection.
            Dim drU As SqlClient.SqlDataReader = Nothing
            cmd.CommandText = "Select * from tblIMS_City "
            Try
                drU = cmd.ExecuteReader()
                Me.m_CT.Clear()
                Me.m_CT.Load(drU)
                drU.Close()
            Catch ex As Exception
            Finally
                If (Not (drU Is Nothing) AndAlso (Not (drU.IsClosed))) Then
                    drU.Close()
                End If
            End Try

            ' As with cities, Clear runs only after ExecuteReader succeeds.
            cmd.CommandText = "Select * from tblIMS_CJobGroup "
            Try
                drU = cmd.ExecuteReader()
                Me.m_JG.Clear()
                Me.m_JG.Load(drU)
                drU.Close()
            Catch ex As Exception
            Finally
                If (Not (drU Is Nothing) AndAlso (Not (drU.IsClosed))) Then
                    drU.Close()
                End If
            End Try


            cmd.CommandText = "Select * from tblIMS_PJobTitle "
            Try
                drU = cmd.ExecuteReader()
                Me.m_JT.Clear()
                Me.m_JT.Load(drU)
                drU.Close()
            Catch ex As Exception
            Finally
                If (Not (drU Is Nothing) AndAlso (Not (drU.IsClosed))) Then
                    drU.Close()
                End If
            End Try
            ' Set even when some lookup loads failed, because their errors are caught inside.
            Refresh = True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog("++++++++++++" & ex.Message & "++++++++++++", enmLogState.Mediume)
            Refresh = False
        End Try
    End Function
    ''' <summary>
    ''' Writes defaults over NULLs in tblIMS_CompanyPerson: text columns become '', code columns
    ''' become -1, and bC, bDelete and iDate become 0. After this, sQuery's bDelete = 0 filter and
    ''' bC CASE treat those rows predictably, and the lookups return "" for the -1 codes. Nothing is
    ''' reported to the caller. If the connection is not obtained, the first ExecuteNonQuery throws
    ''' and the exception is swallowed.
    ''' </summary>
    Public Sub Correction()
        Try


            Dim sql As New clsSQLConnection
            m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            Dim sQt As String
            sQt = "Update tblIMS_CompanyPerson set chPFName = '' where chPFName is null"
            Dim cmd As New SqlClient.SqlCommand(sQt, m_cn)
            ' The statements run one after another with no transaction, so an error partway leaves
            ' the earlier updates applied and skips the rest.
            cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set iCJobGroupCd = -1 where iCJobGroupCd is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set iCType = -1 where iCType is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set iCJobGroupCd = -1 where iCJobGroupCd is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set iCityCd  = -1 where iCityCd  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set chFax = '' where chFax is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel1] = '' where [chTel1] is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel2] = '' where [chTel2] is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel3] = '' where [chTel3] is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel4] = '' where [chTel4]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel5] = '' where [chTel5]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel6] = '' where [chTel6]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel7] = '' where [chTel7]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel8] = '' where [chTel8]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel9] = '' where [chTel9]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chTel10]  = '' where [chTel10]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chMobile] = '' where [chMobile]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chE_Mail] = '' where [chE_Mail]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chWeb_Page] = '' where [chWeb_Page]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chPostalCode] = '' where [chPostalCode]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chAddress]    = '' where [chAddress]    is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [chNote]       = '' where [chNote]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [iPJobTitleCd] = -1 where [iPJobTitleCd]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [bC]           = 0 where [bC]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [iCId]         = -1 where [iCId]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [bDelete]      = 0 where [bDelete]   is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
            sQt = "Update tblIMS_CompanyPerson set [iDate]        = 0 where [iDate]  is null "
            cmd.CommandText = sQt : cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
End Class
