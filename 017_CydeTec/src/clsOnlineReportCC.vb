' Keeps an in-memory table of the newest call-center rows beyond the length of
' g_main.Mdi.Records.m_arCC. PrepareReport refreshes the table and Report hands it out. The lock
' object m_obj guards the table and both counters, so a refresh and a read do not interleave. A
' synchronized search queue is exposed alongside.
Imports MSISQL
Public Class clsOnlineReportCC
    Public Shared m_con As SqlClient.SqlConnection
    Private m_iCount As Long = 0
    Private m_prCount As Long = 0

    Private m_r As New ObjectModel.Collection(Of DataRow)
    Private m_da As New SqlClient.SqlDataAdapter
    Private m_tb As New DataTable
    Private m_obj As New Object


    Private qSearch As New Queue
    ''' <summary>
    ''' Selects live rows (Status 1, not deleted), newest first by StartDate then StartTime;
    ''' bArchive does not change the text.
    ''' </summary>
    ReadOnly Property SelectQuery(Optional ByVal bArchive As Boolean = False) As String
        Get
            Return " SELECT [PhoneBookname] , [MessageID],[Co], [RawMessage],   [Status], [StartDate], [StartTime],   [Ext],  [Direction], [CallNumber],   [CallerID], [Ring], [Duration], [IsInternal],  [IsTransfer], [IsNotAnswer], [RelatedID],   [CallId], [Pals], [Comment],[PhonebookId] FROM " + g_main.Setting.strCallCenterTable + "  WHERE Status = 1 And ( IsDeleted = 0 or IsDeleted is null)  order by startdate desc,starttime desc "
        End Get
    End Property
    Public Property Count() As Long

        Get
            SyncLock m_obj

                Return m_iCount
            End SyncLock
        End Get
        Set(ByVal Value As Long)
            ' Setting Count also resets m_prCount, the row count PrepareReport last fetched
            ' against.
            SyncLock m_obj
                m_iCount = Value
                m_prCount = Value
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' Returns the shared m_tb instance rather than a copy, so a later PrepareReport clears and
    ''' refills what the caller holds.
    ''' </summary>
    Public Function Report() As DataTable
        Dim dt As DataTable = Nothing
        SyncLock m_obj
            Try
                If Not m_tb Is Nothing Then
                    dt = m_tb
                End If
            Catch ex As Exception
                dt = Nothing
            End Try
        End SyncLock
        Return dt
    End Function

    Public Function PrepareReport(Optional ByVal bArchive As Boolean = True) As Boolean
        g_main.p_LogMgr.Addlog("Location: PrepareReport", enmLogState.high)
        Dim sql As New MSISQL.clsSQLConnection
        clsOnlineReport.m_con = sql.SimpleConnectToDB(clsOnlineReport.m_con, "NorvivexCo")
        If clsOnlineReport.m_con Is Nothing Then
            Return False
        End If
        If g_main.Mdi.Records.m_arCC Is Nothing Then
            Return False
        End If
        Dim cm As New SqlClient.SqlCommand("select count(*) as M FROM " + g_main.Setting.strCallCenterTable + "  WHERE Status = 1 And ( IsDeleted = 0 or IsDeleted is null) ", clsOnlineReport.m_con)
        If bArchive Then


            cm.CommandText = " SELECT COUNT(*) as M  FROM " + g_main.Setting.strCallCenterTable + "  WHERE Status = 1 And ( IsDeleted = 0 or IsDeleted is null) "
            cm.CommandTimeout = 120
        End If

        Dim reader As SqlClient.SqlDataReader = Nothing
        SyncLock m_obj
            ' Clearing first means Report yields an empty table whenever no new rows are found or
            ' the query fails.
            m_tb.Clear()
        End SyncLock
        Try

            reader = cm.ExecuteReader
            If reader.HasRows Then
                reader.Read()
                Dim lCount As Long
                lCount = reader("M")
                g_main.p_LogMgr.Addlog("In prepare online report CC", enmLogState.high)
                If lCount > g_main.Mdi.Records.m_arCC.Length Then
                    reader.Close()
                    g_main.p_LogMgr.Addlog("In prepare online report CC count " + lCount.ToString, enmLogState.high)
                    ' Inserts TOP n, where n is the surplus plus one. For example, 105 live rows
                    ' against an array of 100 gives TOP 6, the six newest rows.
                    cm.CommandText = Me.SelectQuery(bArchive).Replace("SELECT", "SELECT Top " + (lCount - g_main.Mdi.Records.m_arCC.Length + 1).ToString() + " ")
                    m_da.SelectCommand = cm
                    SyncLock m_obj
                        m_tb.Clear()
                        m_da.Fill(m_tb)
                        m_prCount = lCount
                    End SyncLock

                End If


            End If

        Catch ex As Exception
            ' Errors are logged unless the table is missing, and then the connection is closed.
            ' The method still returns True; False is reserved for a missing connection or array.
            If Not ex.Message.Contains("Invalid object name") Then
                g_main.p_LogMgr.Addlog(ex.Message + " in report online", enmLogState.Mediume)
            End If
            Try

                If Not clsOnlineReport.m_con Is Nothing Then
                    clsOnlineReport.m_con.Close()
                End If
            Catch ex1 As Exception

            End Try
        Finally
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End If
        End Try


        Return True
    End Function
    Public Property SearchQueue() As Queue
        Get
            Return qSearch
        End Get
        Set(ByVal Value As Queue)
            qSearch = Value
        End Set
    End Property
    Public Sub New()
        ' Wraps the queue in a synchronized wrapper; a queue assigned through SearchQueue replaces
        ' it as given.
        qSearch = Queue.Synchronized(qSearch)
    End Sub
End Class
