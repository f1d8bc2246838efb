' Loads fax call records from the call info table into a cached DataSet that callers take by
' reading Ds. SelectQuery builds the SELECT over non-deleted fax rows, joined to the path, card,
' channel and record server tables. All and Top30 run that query through the shared adapter into
' m_dsTotal while holding m_oLock, and they store the filled row count in m_Count. Reading Ds
' returns the filled DataSet and swaps in an empty one under the same lock. RecordsCount and
' Search query separately, and Dispose sets m_bDisposed so that a later failed fill in All exits
' without prompting.
Imports MSISQL
Imports System.Threading
Imports System.Data.SqlClient

Public Class clsFaxVirtualCache

    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Holds the row count from the last successful Top30 or All fill, and stays 0 until one
    ''' succeeds.
    ''' </summary>
    Private m_Count As Long = 0
    Private ReadOnly m_oLock As New Object

    Public Shared m_bE1 As Boolean = True

    Public ReadOnly Property Count As Long
        Get
            Return m_Count
        End Get
    End Property

    Public ReadOnly Property Ds As DataSet
        Get

            ' Holding the lock that Top30 and All fill under keeps a reader from taking a
            ' half-filled DataSet. The swap means a second read before the next fill returns an
            ' empty DataSet.
            SyncLock m_oLock
                Try
                    Ds = m_dsTotal
                    m_dsTotal = New DataSet
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" & ex.Message & "occured in Get a copy of dataset", enmLogState.Mediume)
                    ' A failed handover returns Nothing, so callers must check for it.
                    Ds = Nothing
                End Try
            End SyncLock

        End Get

    End Property
    Public ReadOnly Property SelectQuery(Optional ByVal bArchive As Boolean = True) As String
        Get

            ' The text must start with " SELECT TOP " followed by m_iCount, because Top30 finds
            ' and rewrites exactly that prefix. With the default m_iCount of 2500 it begins "
            ' SELECT TOP 2500".
            Return " SELECT TOP " & m_iCount.ToString() & _
                   " i.[CallId]," & _
                   "  i.[PlayLock] as lock,i.[Played]," & _
                   "rs.[ServerName] as ServerName ," & _
                   "  ca.[CardNum] as CardId," & _
                   "  c.[ChannelNum] as ChannelId ," & _
                   "  c.[name] as ChannelName ," & _
                   "  [CallerID] as cid," & _
                   "  [CallerIDType] as CIDType," & _
                   "  [CallType] as CallType," & _
                   "  [CallNumbers] as  HWCall, " & _
                   "  [Duration] as Duration," & _
                   "  [CallCenterSubscriber] as Subscribers," & _
                   "  [RingCount] as RingCount, " & _
                   "  [StartSaveMode], [EndSaveMode], " & _
                   " [OfflineTone] as SWCall, [OfflineCid] as SWCid, " & _
                   "  [CallCenterTone] as PBXCall , [CallCenterCid] as PBXCid , " & _
                   "  [StartSaveDataGregorian] as GregorianSaveDate," & _
                   "  [StartSaveDatePersian]  as PersianSaveDate," & _
                   "  [StartSaveTime] as SaveTime, " & _
                   "  p.[Path] +  i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN'  " & _
                   " WHEN 1 THEN '.WAV'" & _
                   " WHEN 2 THEN '.WAV' WHEN 4" & _
                   " THEN '.tif' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' " & _
                   " ELSE '.OUT' END as Path , " & _
                   " [WeekDay] as DayOfweek ," & _
                   " [Comment]," & _
                   "  [Mdc] as Mdc,  " & _
                   " [PRICallerId],[PRISubscriber], " & _
                   " i.[PlayLock], i.[CartablID], i.[FaxID] as FaxID , " & _
                   "  i.[IsDeleted], i.[IsProcessed], i.[IsArchived], " & _
                   " i.[PalsNumber]," & _
                   "   [PhoneBookID], i.[PhoneBookName] as PhoneBookName ," & _
                   " i.[SaveType] as SaveType , i.[SecurityCartablId] as SecurityCartablId ," & _
                   " i.[IsMark] " & _
                   " FROM [" & g_main.Setting.strCallInfoTable & "] i  " & _
                   "inner join OfflinePath p  on  i.[LocationID] = p.TF_Id    " & _
                   " inner join OfflineCard ca on i.CardID = ca.CardID " & _
                   " inner join OfflineChannel c on i.ChannelId = c.ChannelId  " & _
                   " inner join OfflineRecordServers rs on  " & _
                   " i.[RecordServerID] = rs.[ServerId]  " & _
                   " Where IsDeleted = 0 And i.[IsFax] = 1 " & clsVirtualCache.GetChannels() & _
                   IIf(m_iStart = 0, "", " order by startsavedatepersian desc , startsavetime desc ") & _
                   " " & m_sOrder

        End Get
    End Property

    ''' <summary>
    ''' Returns the number of non-deleted fax rows. It returns 0 when the reader has no rows and -1
    ''' when there is no connection or the query fails.
    ''' </summary>
    Public Function RecordsCount() As Long

        Dim cmd As New SqlCommand("Select count(*) as M FROM    " & g_main.Setting.strCallInfoTable & "  Where IsDeleted = 0 And IsFax = 1  ")
        Dim cn As New clsSQLConnection
        ' The returned connection replaces m_cn, so every query method reuses and refreshes the
        ' same field. A Nothing result means the database could not be reached.
        m_cn = cn.SimpleConnectToDB(m_cn, "NorvivexCo")

        cmd.Connection = m_cn


        cmd.CommandTimeout = 1000

        If cmd.Connection Is Nothing Then
            Return -1
        End If

        Dim dr As SqlDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                dr.Read()
                RecordsCount = dr("M")
            Else
                RecordsCount = 0
            End If

        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " accoured in Records Count", enmLogState.Mediume)
            RecordsCount = -1
        Finally
            ' The reader is closed here whether the read succeeded or failed.
            If Not dr Is Nothing Then
                If dr.IsClosed = False Then
                    dr.Close()
                End If
            End If
        End Try

    End Function

    Public Sub Top30()
        Dim strQuery As String = SelectQuery
        ' Rewrites only the TOP clause, so the joins, filters and ordering stay the same as the
        ' full query. With m_iCount at 2500, " SELECT TOP 2500" becomes " SELECT TOP 30".
        strQuery = strQuery.Replace(" SELECT TOP " & m_iCount.ToString(), " SELECT TOP 30")
        Dim cmd As New SqlCommand(strQuery)
        cmd.CommandTimeout = 200

        Dim cn As New clsSQLConnection
        m_cn = cn.SimpleConnectToDB(m_cn, "NorvivexCo")

        cmd.Connection = m_cn


        If cmd.Connection Is Nothing Then

            Exit Sub

        End If

        SyncLock m_oLock
            Try
                m_da.SelectCommand = cmd
                ' The DataSet is cleared before filling so rows from an earlier fill are not kept
                ' alongside the new ones.
                m_dsTotal.Clear()
                m_Count = m_da.Fill(m_dsTotal)


            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message & "accured in Top30", enmLogState.Mediume)
            End Try
        End SyncLock

    End Sub

    Public Sub Dispose()
        Try
            m_bDisposed = True
            ' ClearAllPools empties every SqlClient connection pool in the process, not only the
            ' pool behind m_cn. Any exception during disposal is swallowed.
            SqlConnection.ClearAllPools()
            m_da.Dispose()
            If m_cn IsNot Nothing Then m_cn.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' dt is assigned only when the fill produced at least one table. Otherwise the caller's
    ''' reference is left unchanged.
    ''' </summary>
    Public Sub All(ByRef dt As DataTable)

        Dim strQuery As String = SelectQuery
        Dim cmd As New SqlCommand(strQuery)
        cmd.CommandTimeout = 5000

        ' bRetry is reset at the start of each attempt, so only the prompt in the latest failure
        ' decides whether another attempt runs.
        Dim bRetry As Boolean = False
Retry:
        Dim cn As New clsSQLConnection
        m_cn = cn.SimpleConnectToDB(m_cn, "NorvivexCo")

        cmd.Connection = m_cn


        If cmd.Connection Is Nothing Then

            Exit Sub

        End If
        Dim dr As SqlDataReader = Nothing
        SyncLock m_oLock
            Try
                bRetry = False

                m_da.SelectCommand = cmd

                ' The fill runs with this 200-second timeout, which replaces the 5000 set when the
                ' command was created.
                cmd.CommandTimeout = 200
                m_dsTotal.Clear()

                m_Count = m_da.Fill(m_dsTotal)


            Catch ex As Exception
                ' After Dispose, a failed fill exits quietly instead of showing a dialog on a
                ' torn-down object.
                If m_bDisposed = True Then Exit Sub
                ' Answering Yes closes the connection and jumps back to Retry, which reconnects
                ' and runs the whole query again.
                If MsgBox(ex.Message & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_cn.Close()
                    bRetry = True
                End If

                ' On failure the counters are set to sentinels: m_iDef to Int32.MinValue and the
                ' totals to -1.
                m_iDef = Int32.MinValue
                m_iTotal = -1
                m_iManaged = -1


                g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Refresh Fax***********", enmLogState.Mediume)
            End Try
        End SyncLock

        ' The jump happens outside the SyncLock, so the lock is released before reconnecting and
        ' running the query again.
        If bRetry = True Then GoTo Retry
        If Me.m_dsTotal.Tables.Count > 0 Then dt = Me.m_dsTotal.Tables(0)

    End Sub

    ''' <summary>
    ''' Maps a call type value to a display label. Values outside the four known types give an empty
    ''' string.
    ''' </summary>
    Public Function GetCallType(ByVal ct As Short) As String
        Dim s As String = ""
        Select Case ct
            Case CType(TFSClientTraffic.CallType.None, Short)
                s = "Manual/None"
            Case CType(TFSClientTraffic.CallType.MissCall, Short)
                s = "MissedCall"
            Case CType(TFSClientTraffic.CallType.IncomingCall, Short)
                s = "Incoming"
            Case CType(TFSClientTraffic.CallType.OutgoingCall, Short)
                s = "Outgoing"
            Case Else
                s = ""
        End Select

        GetCallType = s

    End Function
    Public m_sServer As String = ""

    Public m_iDef As Int32 = 0
    Public m_iTotal As Int32 = 0
    Public m_iManaged As Int32 = 0
    Public m_bDisposed As Boolean = False
    Private m_evt As ManualResetEvent

    Public m_iStart As Integer = 0
    ''' <summary>
    ''' Sets the row limit used in the TOP clause of SelectQuery.
    ''' </summary>
    Public m_iCount As Integer = 2500
    ''' <summary>
    ''' This text is appended at the very end of SelectQuery. When m_iStart is nonzero, a fixed
    ''' order clause is also added before it.
    ''' </summary>
    Public m_sOrder As String = " order by startsavedatepersian desc , startsavetime desc"
    Public m_sSum As String = "00:00:00"
    Public m_sSearchSum As String = "00:00:00"
    ''' <summary>
    ''' Fills a new DataSet, so the cached m_dsTotal and m_Count are left untouched. On failure it
    ''' shows the error and returns Nothing.
    ''' </summary>
    Public Function Search(ByVal sq As SqlCommand) As DataSet
        m_da.SelectCommand = sq
        Try
            Dim ds As New DataSet
            m_da.Fill(ds)
            Search = ds
        Catch ex As Exception
            ShowError(ex.Message, "Search Fax", enmLogState.Mediume)
            Search = Nothing
        End Try

    End Function
    Public Sub New()

        ' The adapter has no command yet; each fill method assigns its own SelectCommand before
        ' calling Fill.
        m_da = New SqlDataAdapter
        ' This DataSet must exist before any fill or read of Ds.
        m_dsTotal = New DataSet


    End Sub


End Class
