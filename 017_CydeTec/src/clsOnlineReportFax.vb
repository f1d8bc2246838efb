' Polls a SQL Server call-information table for fax records and keeps the newest ones in a table
' that callers read. PrepareReport counts non-deleted rows on the connection held in
' clsOnlineReport.m_con and compares the result with the stored count. Only when the count has
' grown does it fill the table with the newly arrived rows, using the query from SelectQuery. The
' stored count, the table and the clear-and-fill steps share one lock object, so Report and Count
' can be read from another thread while a poll runs.
Imports System.Data.SqlClient

Public Class clsOnlineReportFax

    Public Shared m_con As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Row count seen by the last poll; zero means no baseline yet, so the next poll only records a
    ''' count.
    ''' </summary>
    Private m_iCount As Long = 0
    Private m_prCount As Long = 0

    Private m_r As Collections.ObjectModel.Collection(Of DataRow) = New Collections.ObjectModel.Collection(Of DataRow)
    Private m_da As SqlDataAdapter = New SqlDataAdapter()
    Private m_tb As DataTable = New DataTable()
    Private qSearch As Queue = New Queue()
    ''' <summary>
    ''' Single lock shared by Count, Report and PrepareReport around the counter and the table.
    ''' </summary>
    Private m_obj As New Object

    ''' <summary>
    ''' The Path column joins the folder path and file name, then appends an extension chosen by
    ''' SaveType, so SaveType 4 yields ".tif" and any unlisted value yields ".OUT". Rows come newest
    ''' first, so putting a TOP n prefix on this query keeps the latest n. The text from
    ''' clsVirtualCache.GetChannels is spliced directly after the WHERE conditions, so it has to
    ''' continue that condition or be empty.
    ''' </summary>
    Public ReadOnly Property SelectQuery(Optional bArchive As Boolean = False) As String
        Get
            Dim strCardAccess As String = clsCartablsVirtualCache.GetCartablAccess
            Return " SELECT i.[CallId], " & _
                    " i.[PlayLock] as lock,i.[Played],rs.[ServerName] as ServerName ,  ca.[CardNum] as CardId,  c.[ChannelNum] as ChannelId ,  c.[name] as ChannelName ,  [CallerID] as cid,  [CallerIDType] as CIDType,  [CallType] as CallType,  [CallNumbers] as  HWCall,  " & _
                    " [Duration] as Duration,  [CallCenterSubscriber] as Subscribers,  [RingCount] as RingCount,  " & _
                    " [StartSaveMode], [EndSaveMode],  [OfflineTone] as SWCall, [OfflineCid] as SWCid,  " & _
                    " [CallCenterTone] as PBXCall , [CallCenterCid] as PBXCid ,  " & _
                    " [StartSaveDataGregorian] as GregorianSaveDate,  [StartSaveDatePersian]  as PersianSaveDate,  [StartSaveTime] as SaveTime,  " & _
                    " p.[Path] +  i.[FileName] + " & _
                    " CASE i.SaveType WHEN 0 THEN '.BIN'  " & _
                    " WHEN 1 THEN '.WAV' WHEN 2 THEN '.WAV' WHEN 4 THEN '.tif' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3'  ELSE '.OUT' END as Path , " & _
                    " [WeekDay] as DayOfweek , [Comment],  [Mdc] as Mdc,  " & _
                    " [PRICallerId],[PRISubscriber], " & _
                    " i.[PlayLock], i.[CartablID], i.[FaxID] as FaxID ,  " & _
                    " i.[IsDeleted], i.[IsProcessed], i.[IsArchived], " & _
                    " i.[PalsNumber],  " & _
                    " [PhoneBookID], i.[PhoneBookName] as PhoneBookName , i.[SaveType] as SaveType , i.[SecurityCartablId] as SecurityCartablId " & _
                    " FROM [" & g_main.Setting.strCallInfoTable & "] i " & _
                    " inner join OfflinePath p " & _
                    " on  i.[LocationID] = p.[TF_Id]  " & _
                    " inner join OfflineChannel c" & _
                    " on i.ChannelId = c.ChannelId  " & _
                    " inner join OfflineCard ca" & _
                    " on i.CardId = ca.CardId " & _
                    " inner join OfflineRecordServers rs" & _
                    " on  " & _
                    " i.[RecordServerID] = rs.[ServerId]  " & _
                    " Where IsDeleted = 0 And NOT (i.[FaxId] is null ) " & _
                    clsVirtualCache.GetChannels() & _
                    " order by startsavedatepersian desc,startsavetime desc"
        End Get
    End Property

    Public Property Count() As Long
        Get
            SyncLock (m_obj)
                Return m_iCount
            End SyncLock
        End Get
        Set(ByVal value As Long)
            ' Both counters change together; setting zero makes the next PrepareReport record a
            ' fresh baseline instead of loading rows.
            SyncLock (m_obj)
                m_iCount = value
                m_prCount = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Hands out the same DataTable instance that PrepareReport clears and refills, not a copy, so
    ''' callers see the changes made by later polls.
    ''' </summary>
    Public Function Report() As DataTable
        Report = Nothing
        SyncLock (m_obj)
            Try
                If Not (m_tb Is Nothing) Then
                    Report = m_tb
                End If
            Catch ex As Exception
                Report = Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns False only when no connection is available; query failures are logged and still
    ''' yield True.
    ''' </summary>
    Public Function PrepareReport(Optional ByVal bArchive As Boolean = True) As Boolean
        g_main.p_LogMgr.Addlog("Location: PrepareReport", enmLogState.high)
        Dim oSQlConnection As New clsSQLConnection
        ' The connection lives in clsOnlineReport's shared field, so this class and
        ' clsOnlineReport poll over one connection object.
        clsOnlineReport.m_con = oSQlConnection.SimpleConnectToDB(clsOnlineReport.m_con, "NorvivexCo")
        If clsOnlineReport.m_con Is Nothing Then
            Return False
        End If

        Dim reader As SqlDataReader = Nothing
        ' Without bArchive this counts every non-deleted row, whether or not it has a FaxId, and
        ' keeps the default command timeout.
        Dim cm As New SqlCommand("SELECT Count(*) as M FROM " & g_main.Setting.strCallInfoTable & " where isDeleted = 0 ", clsOnlineReport.m_con)
        If bArchive Then
            ' ExecuteScalar returns Nothing when sys.tables has no matching row, so a missing
            ' OfflineLocation table selects the count without the location join.
            Dim cmLocation As New SqlCommand("SELECT 1 FROM sys.tables WHERE name = 'OfflineLocation'", clsOnlineReport.m_con)
            Dim bLoCation As Boolean = False
            Try
                bLoCation = (cmLocation.ExecuteScalar() IsNot Nothing)
            Catch ex As Exception
                bLoCation = False
            End Try
            If bLoCation Then
                cm.CommandText = "SELECT Count(*) as M FROM  [" & g_main.Setting.strCallInfoTable & "] i " & _
                                " inner join OfflineLocation l " & _
                                " on  i.[LocationID] = l.[LocationID]  " & _
                                " inner join OfflineChannel c" & _
                                " on i.ChannelId = c.ChannelId  " & _
                                " inner join OfflineCard ca" & _
                                " on i.CardId = ca.CardId " & _
                                " inner join OfflineRecordServers rs" & _
                                " on  " & _
                                " i.[RecordServerID] = rs.[ServerId]  " & _
                                " Where IsDeleted = 0 And NOT (i.[FaxId] is null ) "
            Else
                cm.CommandText = "SELECT Count(*) as M FROM  [" & g_main.Setting.strCallInfoTable & "] i " & _
                    " inner join OfflineChannel c" & _
                    " on i.ChannelId = c.ChannelId  " & _
                    " inner join OfflineCard ca" & _
                    " on i.CardId = ca.CardId " & _
                    " inner join OfflineRecordServers rs" & _
                    " on  " & _
                    " i.[RecordServerID] = rs.[ServerId]  " & _
                    " Where IsDeleted = 0 And NOT (i.[FaxId] is null ) "
            End If
            ' The 120-second timeout is set only on this path, since the count here runs over
            ' several joins.
            cm.CommandTimeout = 120
        End If

        SyncLock (m_obj)
            ' The table is emptied at the start of every poll, so Report returns an empty table
            ' unless this poll finds new rows.
            m_tb.Clear()
        End SyncLock
        Try
            reader = cm.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                Dim iCount As Long = CLng(reader("M"))
                g_main.p_LogMgr.Addlog("In prepare online report", enmLogState.high)
                ' The first nonzero count only sets the baseline; no rows are loaded until a later
                ' call sees the count grow. A lower count (records deleted) becomes the new baseline.
                If m_iCount = 0 Then
                    SyncLock (m_obj)
                        m_iCount = iCount
                    End SyncLock
                Else
                    If iCount > m_iCount Then
                        reader.Close()
                        g_main.p_LogMgr.Addlog("In prepare online report count " & iCount.ToString, enmLogState.high)
                        ' The row limit is the growth plus one: with a baseline of 50 and a new
                        ' count of 53, the query becomes TOP 4, which returns the three new rows
                        ' and the newest earlier one. String.Replace rewrites every uppercase
                        ' "SELECT" in the query text, not just the first.
                        cm.CommandText = SelectQuery().Replace("SELECT", "SELECT Top " & (iCount - m_iCount + 1).ToString & " ")
                        m_da.SelectCommand = cm
                        SyncLock (m_obj)
                            m_tb.Clear()
                            m_da.Fill(m_tb)
                            m_iCount = iCount
                        End SyncLock
                    ElseIf iCount < m_iCount Then
                        SyncLock (m_obj)
                            m_iCount = iCount
                        End SyncLock
                    End If
                End If
            End If
        Catch exData As Exception
            ' Errors about a missing table are dropped silently and all other errors are logged;
            ' either way the shared connection is then closed.
            If exData.Message.Contains("Invalid object name") Then

            Else
                g_main.p_LogMgr.Addlog(exData.Message & " in report online", enmLogState.Mediume)
            End If
            Try
                If Not (clsOnlineReport.m_con Is Nothing) Then
                    clsOnlineReport.m_con.Close()
                End If
            Catch ex As Exception

            End Try
        Finally
            ' The reader may already be closed on the growth path, or still open after an error,
            ' so it is checked before closing.
            If (Not (reader Is Nothing)) Then
                If (Not (reader.IsClosed)) Then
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
        Set(ByVal value As Queue)
            qSearch = value
        End Set
    End Property

    Sub New()
        ' The constructor wraps the queue for thread-safe access, but the SearchQueue setter
        ' stores whatever queue it is given without wrapping it.
        qSearch = Queue.Synchronized(qSearch)
    End Sub
End Class
