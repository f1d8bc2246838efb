' Loads call records for the black-list view into one shared DataSet through a single
' SqlDataAdapter guarded by a lock. All and Top30 fill that set, and the Ds property hands the
' filled set to the caller while putting an empty one in its place, so each load is taken once.
' Search runs a caller-built command through the same adapter but returns its own set. SelectQuery
' builds the SQL text from the paging fields, the configured call-info table name, the channel
' filter and the sort clause. Dispose raises a flag that makes a later failed load in All return
' silently.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.IO
Public Class clsVirtualBlackList

    ''' <summary>
    ''' Filled by All or Top30 under m_lock and swapped out by Ds.
    ''' </summary>
    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Serializes use of the adapter and m_dsTotal between loads, searches and Ds.
    ''' </summary>
    Private ReadOnly m_lock As New Object
    ''' <summary>
    ''' Row count from the last Fill, set to 0 when a load fails.
    ''' </summary>
    Private m_Count As Long = 0
    Public Shared m_bE1 As Boolean = True
    Public m_sServer As String = ""
    Public m_iDef As Integer = 0
    Public m_iTotal As Integer = 0
    Public m_iManaged As Integer = 0
    Public m_bDisposed As Boolean = False
    Private m_evt As ManualResetEvent
    Public m_iStart As Integer = 0
    ''' <summary>
    ''' Page size placed in the outer TOP clause; Top30 replaces it textually.
    ''' </summary>
    Public m_iCount As Integer = 2500
    ''' <summary>
    ''' Appended verbatim as the last part of SelectQuery.
    ''' </summary>
    Public m_sOrder As String = " order by startsavedatepersian desc , startsavetime desc"
    Public m_sSum As String = "00:00:00"
    Public m_sSearchSum As String = "00:00:00"
    ''' <summary>
    ''' A value of -1 means the id has not been looked up yet; All fetches it once per instance.
    ''' </summary>
    Public nBlackListCartableId As Integer = -1
    Public ReadOnly Property Count() As Long
        Get
            Return Me.m_Count
        End Get
    End Property

    Public ReadOnly Property Ds() As DataSet
        Get
            SyncLock (Me.m_lock)
                Try
                    Dim dsT As DataSet = Me.m_dsTotal
                    ' A second call with no load in between returns this new, empty set.
                    Me.m_dsTotal = New DataSet
                    Return dsT
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" & ex.Message & "occured in Get a copy of dataset", enmLogState.Mediume)
                    Return Nothing
                End Try

            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns only undeleted recordings stored as a single file. When m_iStart &gt; 0, the
    ''' first m_iStart CallIDs in date order are skipped. For example, m_iStart = 2500 with
    ''' m_iCount = 2500 skips 2500 ids and returns up to the next 2500. The skipped set always
    ''' follows date order, whatever m_sOrder is.
    ''' </summary>
    Public ReadOnly Property SelectQuery(Optional ByVal bArchive As Boolean = True) As String
        Get
            ' The file path is the location's Path plus FileName plus an extension chosen by
            ' SaveType, so SaveType 1 and 2 both give ".WAV" and any unlisted type gives ".OUT".
            Return " SELECT TOP " & Me.m_iCount.ToString & " i.[CallID], " & _
                   " i.[PlayLock] as lock," & _
                   "i.[Played],rs.[ServerName] as ServerName , " & _
                   " ca.[CardNum] as CardId, " & _
                   " c.[ChannelNum] as ChannelId , " & _
                   " c.[name] as ChannelName , " & _
                   " [CallerID] as cid, " & _
                   " [CallerIDType] as CIDType," & _
                   " [CallType] as CallType, " & _
                   " [CallNumbers] as  HWCall, " & _
                   "  [Duration] as Duration, " & _
                   " [CallCenterSubscriber] as Subscribers, " & _
                   " [RingCount] as RingCount,  " & _
                   " [StartSaveMode], [EndSaveMode], " & _
                   " [OfflineTone] as SWCall, [OfflineCid] as SWCid,  " & _
                   " [CallCenterTone] as PBXCall , [CallCenterCid] as PBXCid ,  " & _
                   " [StartSaveDataGregorian] as GregorianSaveDate, " & _
                   " [StartSaveDatePersian] " & _
                   " as PersianSaveDate, " & _
                   " [StartSaveTime] as SaveTime,  " & _
                   " p.[Path] +  i.[FileName] +  " & _
                   "CASE i.SaveType" & _
                   " WHEN 0 THEN '.BIN'  " & _
                   " WHEN 1 THEN '.WAV'" & _
                   " WHEN 2 THEN '.WAV'" & _
                   " WHEN 4 THEN '.tif'" & _
                   " WHEN 5 THEN '.tls'" & _
                   " WHEN 6 THEN '.MP3' " & _
                   " ELSE '.OUT' END as Path , " & _
                   " [WeekDay] as DayOfweek , [Comment], " & _
                   " [Mdc] as Mdc,  " & _
                   " [PRICallerId],[PRISubscriber], " & _
                   " i.[PlayLock], i.[CartablID], i.[FaxID] as FaxID ,  " & _
                   " i.[IsDeleted], i.[IsProcessed], i.[IsArchived],  i.[PalsNumber],  " & _
                   " [PhoneBookID], i.[PhoneBookName] as PhoneBookName , i.[SaveType] as SaveType , i.[SecurityCartablId] as SecurityCartablId  " & _
                      " FROM [" & g_main.Setting.strCallInfoTable & "] i " & _
                          " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]  " & _
                          " inner join OfflineCard ca on i.CardId = ca.CardId " & _
                          " inner join OfflineChannel c on i.ChannelId = c.ChannelId  " & _
                          " inner join OfflineRecordServers rs on  " & _
                          " i.[RecordServerID] = rs.[ServerId]  " & _
                  " Where IsDeleted = 0 And (i.[FilesCount] = 1 ) " & clsVirtualCache.GetChannels + IIf(Me.m_iStart = 0, "", " AND i.CallID  NOT IN (Select TOP " & Me.m_iStart.ToString & " [CallID]  FROM [" & g_main.Setting.strCallInfoTable & "]  " & _
                " Where IsDeleted = 0 And i.[Filenumber] = 1  " & _
                " order by startsavedatepersian desc , startsavetime desc )") + " " + m_sOrder


        End Get
    End Property

    ''' <summary>
    ''' Counts every undeleted row in the table, without the FilesCount or channel filters, so the
    ''' total can exceed what SelectQuery returns; the result is -1 when there is no connection or
    ''' the query fails.
    ''' </summary>
    Public Function RecordsCount() As Long
        Dim cm As SqlClient.SqlCommand
        cm = New System.Data.SqlClient.SqlCommand("Select count(*) as M FROM    " & g_main.Setting.strCallInfoTable & "  Where IsDeleted = 0  ")
        Dim Sql As New clsSQLConnection
        Me.m_cn = Sql.SimpleConnectToDB(Me.m_cn, "NorvivexCo")
        cm.Connection = Me.m_cn
        ' CommandTimeout is in seconds.
        cm.CommandTimeout = 1000
        If cm.Connection Is Nothing Then
            Return -1
        End If
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            dr = cm.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Return CType(dr("M"), Long)
            Else
                Return 0
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " accoured in Records Count", enmLogState.Mediume)
            Return -1
        Finally
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try

    End Function
    Public Sub Top30()
        Dim sTop30 As String = Me.SelectQuery
        ' The replacement is case-sensitive and only matches the uppercase outer "SELECT TOP", so
        ' the lowercase "Select TOP" subquery is left alone; for example, "SELECT TOP 2500"
        ' becomes "SELECT TOP 30".
        sTop30 = sTop30.Replace("SELECT TOP " & Me.m_iCount.ToString, "SELECT TOP 30")
        Dim cm As New SqlClient.SqlCommand(sTop30)
        cm.CommandTimeout = 200
        Dim sql As New clsSQLConnection
        Me.m_cn = sql.SimpleConnectToDB(Me.m_cn, "NorvivexCo")
        cm.Connection = Me.m_cn
        If cm.Connection Is Nothing Then
            Exit Sub
        End If
        SyncLock (Me.m_lock)
            Try
                Me.m_da.SelectCommand = cm
                ' Fill appends to existing tables, so clearing first keeps the old rows from
                ' piling up.
                Me.m_dsTotal.Clear()
                Me.m_Count = Me.m_da.Fill(Me.m_dsTotal)
            Catch ex As Exception
                Me.m_Count = 0
                g_main.p_LogMgr.Addlog(ex.Message & "accured in Top30", enmLogState.Mediume)
            End Try

        End SyncLock
    End Sub

    ''' <summary>
    ''' The flag is set first so that a load in All that fails afterwards returns without prompting;
    ''' ClearAllPools affects every pooled SqlClient connection in the process, and any exception
    ''' here is swallowed.
    ''' </summary>
    Public Sub Dispose()
        Try
            Me.m_bDisposed = True
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            Me.m_da.Dispose()
            If Me.m_cn IsNot Nothing Then Me.m_cn.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the page from SelectQuery into m_dsTotal; on failure it asks the user whether to
    ''' retry, and a Yes closes the connection and restarts from the Retry label.
    ''' </summary>
    Public Sub All()

        Dim bRetry As Boolean = False

Retry:
        Dim sql As New clsSQLConnection
        Me.m_cn = sql.SimpleConnectToDB(Me.m_cn, "NorvivexCo")

        Dim cm As New SqlClient.SqlCommand
        ' This lookup sits outside the Try, so its exceptions reach the caller; if no row matches,
        ' ExecuteScalar yields Nothing, which CType turns into 0, so the lookup is not repeated.
        If Me.nBlackListCartableId = -1 AndAlso Me.m_cn IsNot Nothing Then
            cm.CommandText = "Select Id From SecurityCartable Where cartablename = 'BlackList'"
            cm.Connection = Me.m_cn
            Dim oCartableId As Object = cm.ExecuteScalar()
            Me.nBlackListCartableId = CType(oCartableId, Integer)
        End If
        cm.Connection = Me.m_cn
        If cm.Connection Is Nothing Then
            Exit Sub
        End If
        cm.CommandText = Me.SelectQuery
        cm.CommandTimeout = 5000
        cm.Connection = Me.m_cn
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim sError As String = Nothing
        SyncLock (Me.m_lock)
            Try
                bRetry = False

                Me.m_da.SelectCommand = cm
                ' This value is set after the 5000 above, so 200 seconds is the timeout the Fill
                ' actually uses.
                cm.CommandTimeout = 200
                Me.m_dsTotal.Clear()
                Me.m_Count = Me.m_da.Fill(Me.m_dsTotal)
            Catch ex As Exception
                ' After Dispose, a failure leaves the counters untouched and shows no prompt.
                If Me.m_bDisposed Then
                    Return
                End If
                sError = ex.Message
                Me.m_Count = 0

                ' These sentinel values mark a failed load for code that reads the public
                ' counters.
                Me.m_iDef = Integer.MinValue
                Me.m_iTotal = -1
                Me.m_iManaged = -1
                g_main.p_LogMgr.Addlog("************" & ex.Message + " accured in Refresh Fax***********", enmLogState.Mediume)
            End Try

        End SyncLock
        ' The dialog runs after the lock is released, so Ds and Search are not held up while it
        ' waits for an answer.
        If sError IsNot Nothing AndAlso MsgBox(sError & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The connection is closed before jumping back, and the retry reconnects through
            ' SimpleConnectToDB.
            Me.m_cn.Close()
            bRetry = True
        End If
        If bRetry = True Then
            GoTo Retry
        End If

    End Sub
    ''' <summary>
    ''' Maps a call-type code to a display label; any code outside the four listed cases gives an
    ''' empty string.
    ''' </summary>
    Public Function GetCallType(ByVal ct As Int16) As String

        Select Case ct
            Case TFSClientTraffic.CallType.None
                'Manual/None
                Return "Manual/None"
            Case TFSClientTraffic.CallType.MissCall
                'Missed Call
                Return "MissedCall"
            Case TFSClientTraffic.CallType.IncomingCall
                Return "Incoming"
            Case TFSClientTraffic.CallType.OutgoingCall
                Return "Outgoing"
            Case Else
                Return ""
        End Select


    End Function

    ''' <summary>
    ''' Shares the adapter and the lock with All and Top30 but not m_dsTotal. On error it shows
    ''' the message and returns Nothing.
    ''' </summary>
    Public Function Search(ByVal sq As SqlClient.SqlCommand) As DataSet
        Try
            Dim ds As New DataSet
            ' Because the Catch lies outside the SyncLock, a Fill error releases the lock before
            ' the error is shown.
            SyncLock (Me.m_lock)
                Me.m_da.SelectCommand = sq
                Me.m_da.Fill(ds)
            End SyncLock
            Return ds
        Catch ex As Exception
            ShowError(ex.Message, "Search Fax", enmLogState.Mediume)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The adapter created here is the single one shared by All, Top30 and Search.
    ''' </summary>
    Public Sub New()
        Me.m_da = New SqlClient.SqlDataAdapter
        ' Must exist before any load or Ds call, since those use this object directly.
        Me.m_dsTotal = New DataSet

    End Sub
End Class
