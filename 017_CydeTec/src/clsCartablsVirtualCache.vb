Imports System.Threading
Imports CydeTec.EnumMdl
Imports System.Data
Imports System.Data.SqlClient
Imports Norvivex4Framework
Public Class clsCartablsVirtualCache
    ''' <summary>
    ''' Holds the most recent call rows filled by Top30 or All; Ds hands this set to the caller and
    ''' leaves an empty one in its place.
    ''' </summary>
    Dim m_dsTotal As DataSet
    ''' <summary>
    ''' Serializes the fills of m_dsTotal and m_dtbcartabel and the swap in Ds, so a reader never
    ''' receives a set that is still being filled.
    ''' </summary>
    Private ReadOnly m_oLock As New Object
    ''' <summary>
    ''' One adapter is shared by every query method, and each one assigns its own SelectCommand just
    ''' before calling Fill.
    ''' </summary>
    Dim m_da As SqlDataAdapter
    ''' <summary>
    ''' Passed to SimpleConnectToDB and replaced by its result; when the result is Nothing, the
    ''' query methods return early without touching any data.
    ''' </summary>
    Dim m_cn As SqlConnection
    ''' <summary>
    ''' Row count returned by the last successful Fill in Top30 or All; a failed fill leaves the
    ''' previous value in place.
    ''' </summary>
    Dim m_Count As Long = 0
    Public m_sServer As String = ""
    ''' <summary>
    ''' m_iDef is set to Integer.MinValue, and m_iTotal and m_iManaged to -1, whenever a fill in All
    ''' or Costum fails.
    ''' </summary>
    Public m_iDef As Integer = 0
    Public m_iTotal As Integer = 0
    Public m_iManaged As Integer = 0
    ''' <summary>
    ''' Set by Dispose, so that a failing query afterwards returns quietly instead of showing the
    ''' retry prompt.
    ''' </summary>
    Public m_bDisposed As Boolean = False
    Dim m_evt As ManualResetEvent
    ''' <summary>
    ''' SecurityCartable rows visible to the current user, reloaded by RefreshCartableTables; All
    ''' may give it a MessageID primary key.
    ''' </summary>
    Public m_dtbcartabel As DataTable
    ''' <summary>
    ''' Number of leading rows SelectQuery skips; zero adds no paging clause at all.
    ''' </summary>
    Public m_iStart As Integer = 0
    Public m_iCount As Integer = 50
    Public m_sOrder As String = " order by startsavedatepersian desc , startsavetime desc"
    Public m_sSum As String = "00:00:00"
    Public m_sSearchSum As String = "00:00:00"
    Public Shared m_bE1 As Boolean = True
    Public m_sc As New clsSecurityCartabls

    Public ReadOnly Property Count() As Long
        Get
            Return m_Count
        End Get
    End Property
    Public ReadOnly Property Ds() As DataSet
        Get
            ' Swaps rather than copies: the caller receives the filled set and owns it, and the
            ' next fill writes into a fresh DataSet.
            SyncLock m_oLock
                Try
                    Dim dsTotal As DataSet = m_dsTotal
                    m_dsTotal = New DataSet
                    Return dsTotal
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" + ex.Message + "occured in Get a copy of dataset", enmLogState.Mediume)
                    Return Nothing
                End Try
            End SyncLock
        End Get
    End Property
    ''' <summary>
    ''' Joins call rows to their path, channel, card and record server, keeping only rows with
    ''' IsDeleted = 0. Path is folder plus file name plus an extension chosen by SaveType: 0 gives
    ''' .BIN, 1 or 2 give .WAV, 6 gives .MP3, and unknown values give .OUT. With bAllTable the outer
    ''' query reads OfflineCallInfo, otherwise the configured table. When m_iStart is 50, rows whose
    ''' CallID is among the first 51 are excluded. All and Costum inject filters by replacing the
    ''' text "Where", which also matches the paging subquery.
    ''' </summary>
    ReadOnly Property SelectQuery(ByVal bAllTable As Boolean, Optional ByVal bArchive As Boolean = True) As String
        Get
            Return " SELECT i.[CallId],  i.[PlayLock] as lock,i.[Played],rs.[ServerName] as ServerName , " + _
                        " ca.[CardNum] as CardId, " + _
                        " c.[ChannelNum] as ChannelId , " + _
                        " c.[name] as ChannelName , " + _
                        " [CallerID] as cid, " + _
                        " [CallerIDType] as CIDType, " + _
                        " [CallType] as CallType, " + _
                        " [CallNumbers] as  HWCall, " + _
                        "  [Duration] as Duration, " + _
                        " [CallCenterSubscriber] as Subscribers, " + _
                        " [RingCount] as RingCount, " + _
                        "  [StartSaveMode], [EndSaveMode], " + _
                        " [OfflineTone] as SWCall, [OfflineCid] as SWCid, " + _
                        "  [CallCenterTone] as PBXCall , [CallCenterCid] as PBXCid , " + _
                        "  [StartSaveDataGregorian] as GregorianSaveDate, " + _
                        " [StartSaveDatePersian] as PersianSaveDate, " + _
                        " p.[Path] +  i.[FileName] + " + _
                        " CASE i.SaveType WHEN 0 THEN '.BIN' " + _
                        "  WHEN 1 THEN '.WAV' WHEN 2 THEN '.WAV' WHEN 4 THEN '.tif' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' " + _
                        " ELSE '.OUT' END as Path , " + _
                        " [WeekDay] as DayOfweek , i.[Comment], " + _
                        " [Mdc] as Mdc, " + _
                        "  [PRICallerId],[PRISubscriber], " + _
                        " i.[CartablID], i.[FaxID] as FaxID ,  " + _
                        " i.[IsDeleted], i.[IsProcessed], i.[IsArchived], " + _
                        " i.[PalsNumber],  " + _
                        " [PhoneBookID], i.[PhoneBookName] as PhoneBookName , i.[SaveType] as SaveType , i.[SecurityCartablId] as SecurityCartablId , i.IsMark as IsMark, " + _
                                            " i.[persianstartsavedatetime] as persianstartsavedatetime " + _
                        " FROM [" + IIf(bAllTable, "OfflineCallInfo", g_main.Setting.strCallInfoTable) + "] i " + _
                        " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]  " + _
                        " inner join OfflineChannel c on i.ChannelId = c.ChannelId  " + _
                        " inner join OfflineCard ca on i.CardId = ca.CardId " + _
                        " inner join OfflineRecordServers rs on   i.[RecordServerID] = rs.[ServerId]  " + _
                        " Where IsDeleted = 0 " + _
                      IIf(m_iStart = 0, "", " AND i.CallID  NOT IN (Select TOP " + (m_iStart + 1).ToString + " [CallID]  FROM [" + g_main.Setting.strCallInfoTable + "]  i " + _
                                          " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]  " + _
                                          " inner join OfflineChannel c on i.ChannelId = c.ChannelId  " + _
                                          " inner join OfflineCard ca on i.CardId = ca.CardId " + _
                                          " inner join OfflineRecordServers rs on  " + _
                                          " i.[RecordServerID] = rs.[ServerId]  " + _
                                          " Where IsDeleted = 0 )")
        End Get
    End Property
    ''' <summary>
    ''' Counts non-deleted rows in the configured call table only. It returns -1 when no connection
    ''' is available or the query throws, 0 when no row comes back, and the count otherwise.
    ''' </summary>
    Function RecordsCount() As Long
        Dim sq As New SqlCommand("Select count(*) as M FROM    " + g_main.Setting.strCallInfoTable + "  Where IsDeleted = 0  ")
        Dim sql As New clsSQLConnection
        m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        sq.CommandTimeout = 1000
        ' SimpleConnectToDB gives Nothing when it cannot connect; -1 tells the caller the count is
        ' unknown rather than zero.
        If sq.Connection Is Nothing Then
            Return -1
        End If
        Dim dr As SqlDataReader = Nothing
        Try
            dr = sq.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Return CLng(dr("M"))
            Else
                Return 0
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " accoured in Records Count", enmLogState.Mediume)
            Return -1
        Finally
            ' The reader is closed in Finally, so the shared connection is free for the next
            ' command even after a failure.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
            End If
        End Try
    End Function
    ''' <summary>
    ''' Loads at most 30 rows by rewriting the opening text of SelectQuery, so it depends on that
    ''' query starting with exactly "SELECT i.[CallId]". After the fill it reloads the cartable
    ''' table as well. Errors are only logged.
    ''' </summary>
    Sub Top30(ByVal bAllTable As Boolean)
        Dim s As String = SelectQuery(bAllTable)
        s = s.Replace("SELECT i.[CallId]", "SELECT TOP 30 i.[CallId]")
        Dim sq As New SqlCommand(s)
        sq.CommandTimeout = 200

        Dim sql As New clsSQLConnection
        m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        If sq.Connection Is Nothing Then

            Return
        End If

        SyncLock m_oLock
            Try
                m_da.SelectCommand = sq
                ' Clear first so that Fill replaces the previous rows instead of appending to
                ' them.
                m_dsTotal.Clear()
                m_Count = m_da.Fill(m_dsTotal)
                ' Called while m_oLock is held; SyncLock can be re-entered by the same thread, so
                ' the nested lock in RefreshCartableTables does not block.
                RefreshCartableTables()
            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message + "accured in Top30", enmLogState.Mediume)
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' The flag is set first, so that retry handlers running during shutdown return instead of
    ''' prompting. ClearAllPools empties every SqlClient pool in the process, not just this
    ''' object's. Any exception is swallowed.
    ''' </summary>
    Public Sub Dispose()
        Try
            m_bDisposed = True
            If m_cn IsNot Nothing Then
                m_cn.Dispose()
            End If
            SqlConnection.ClearAllPools()
            m_da.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reloads SecurityCartable, limited to the rows the user may read; with no readable cartables
    ''' the filter is empty and every row is loaded. On failure the user is asked whether to retry.
    ''' Yes closes the connection and jumps back to label 10 after leaving the lock, so the retry
    ''' reconnects and rebuilds the reader state.
    ''' </summary>
    Public Sub RefreshCartableTables()

        Dim s As String = "select * From SecurityCartable"

        Dim str As String = GetCartablAccessID()

        If str.Length > 0 Then
            s &= " Where " & str
        End If

        Dim sq As New SqlCommand(s)
        ' Overwritten with 200 inside the lock before Fill, so each attempt actually runs with a
        ' 200-second timeout.
        sq.CommandTimeout = 5000
        Dim bTryAgain As Boolean = False

10:

        ' Runs on every pass through label 10, which reopens the connection closed by a retry.
        Dim sql As New clsSQLConnection
        m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        If sq.Connection Is Nothing Then

            Return
        End If
        Dim dr As SqlDataReader = Nothing
        SyncLock m_oLock
            Try
                bTryAgain = False
                m_da.SelectCommand = sq
                sq.CommandTimeout = 200
                'LOADing Cartableds
                If m_dtbcartabel Is Nothing Then
                    m_dtbcartabel = New DataTable
                End If
                ' Clearing keeps only the rows of the current reload; otherwise Fill would add
                ' them to the old ones.
                m_dtbcartabel.Clear()
                m_da.Fill(m_dtbcartabel)

            Catch ex As Exception
                If m_bDisposed Then
                    Return
                End If
                If MsgBox(ex.Message + vbCrLf + "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_cn.Close()
                    bTryAgain = True
                End If
                g_main.p_LogMgr.Addlog("************" + ex.Message + " accured in Refresh Cartables***********", enmLogState.Mediume)

            End Try
        End SyncLock
        If bTryAgain Then
            GoTo 10
        End If


    End Sub
    ''' <summary>
    ''' Builds a WHERE clause for SecurityCartable from each cartable the user can read, and ORs in
    ''' the cartables the user created. Example: readable ids 3 and 7 and user id 12 give (
    ''' (CHARINDEX('|3|','|'+ID+'|')&gt;0) OR (…'|7|'…) Or Creator = 12 ). Wrapping ID in pipes
    ''' makes '|3|' match ID 3 but not 13. With nothing readable the result is empty, and the
    ''' Creator test is dropped as well.
    ''' </summary>
    Shared Function GetCartablAccessID() As String
        Dim str As String = ""
        Dim dr As SqlDataReader = Nothing
        Try
            For i As Integer = 0 To g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls.Count - 1

                If g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls(i).m_bRead Then
                    If str.Length > 0 Then
                        str &= " OR "
                    Else
                        str &= " ( "
                    End If
                    str &= "( CHARINDEX('|" + g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls(i).m_sId + "|' ,'|' + Cast (ID as nvarchar(100)) + '|',0) > 0 )  "
                End If
            Next
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in getting cardtabl names", enmLogState.high)
        Finally
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
            End If
        End Try
        If str.Length > 0 Then
            str &= " Or Creator = " & g_main.m_SimpleSecurityManager.m_UserInfo.iId.ToString & " ) "
        End If
        Return str

    End Function

    ''' <summary>
    ''' Users who may see the whole record list get an empty string. Otherwise the clause allows fax
    ''' rows when fax access is granted, ORs in the cartable clause, and then ANDs in the channel
    ''' restriction from clsVirtualCache.GetChannels. Only the text from that string's first opening
    ''' parenthesis onward is kept.
    ''' </summary>
    Shared Function GetSecurity() As String
        Dim str As String = ""
        If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRRecordsList Then
            Return ""
        End If
        If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSFax Then
            str &= " not (i.FaxId is null) "
        End If
        Dim strCartabl As String = GetCartablAccess()
        If strCartabl.Length > 0 Then
            If str.Length > 0 Then
                str &= " OR "
            End If
            str &= " ( " + strCartabl + " )"
        End If
        strCartabl = clsVirtualCache.GetChannels()
        If strCartabl.Length > 0 Then
            If str.Length > 0 Then
                str &= " AND "
            End If
            Dim i As Integer = strCartabl.IndexOf("(")
            str &= " ( " + strCartabl.Substring(i, strCartabl.Length - i) + " ) "
        End If
        Return " ( " + str + " ) "
    End Function

    ''' <summary>
    ''' Builds a clause over the call rows' SecurityCartablId column, which holds pipe-delimited
    ''' ids. A row matches when any readable id appears between pipes. Example: ids 3 and 7 give (
    ''' (CHARINDEX('|3|',SecurityCartablId,0)&gt;0) OR (…'|7|'…) ). With no readable cartable the
    ''' result is empty.
    ''' </summary>
    Shared Function GetCartablAccess() As String
        Dim str As String = ""
        Dim dr As SqlDataReader = Nothing
        Try
            For i As Integer = 0 To g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls.Count - 1

                If g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls(i).m_bRead Then
                    If str.Length > 0 Then
                        str &= " OR "
                    Else
                        str &= " ( "
                    End If
                    str &= " ( CHARINDEX('|" + g_main.m_SimpleSecurityManager.m_UserInfo.arCartabls(i).m_sId + "|' ,SecurityCartablId,0) > 0 ) "
                End If
            Next

        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in getting cardtabl names", enmLogState.high)
        Finally
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
            End If
        End Try
        If str.Length > 0 Then
            str &= " ) "
        End If
        Return str
    End Function


    ''' <summary>
    ''' Uses its own short-lived connection, not m_cn, and passes the name and id as parameters. It
    ''' returns "" on success and also when no connection could be opened, because the update is
    ''' then skipped. It returns the exception message on failure, and errors while closing are
    ''' ignored.
    ''' </summary>
    Function Rename(ByVal sId As String, ByVal sNewName As String) As String
        Dim cn As SqlConnection = Nothing
        Try
            Dim sql As New clsSQLConnection
            cn = sql.SimpleConnectToDB(cn, "NorvivexCo")
            Dim sc As New clsSecurityCartabls

            If (cn IsNot Nothing) Then
                Dim sq As New SqlCommand("Update SecurityCartable Set CartableName = @CartableName Where ID = @ID", cn)
                sq.Parameters.AddWithValue("@CartableName", sc.SetUTF8(sNewName))
                sq.Parameters.AddWithValue("@ID", sId)
                sq.ExecuteNonQuery()
            End If
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            Try
                If cn IsNot Nothing Then
                    cn.Close()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Fills m_dsTotal with the user's visible calls. The filter starts with GetCartablAccess and
    ''' is ANDed with either the configured cartable ids or any row assigned to a cartable. An extra
    ''' query from frmRecords is then added. If that query names the call-center table, it replaces
    ''' the whole filter and the base query comes from m_vcCC. Fill and retry then work as in
    ''' RefreshCartableTables.
    ''' </summary>
    Sub All(ByVal bAllTable As Boolean)
        Dim s As String = SelectQuery(bAllTable)
        Dim sql As New clsSQLConnection
        Dim str As String = GetCartablAccess()

        ' Runs only when the setting holds more than two characters and frmRecords has neither a
        ' cached id filter nor a query, so the shared filter is built once and reused.
        If Not g_main.Setting.m_sCartableIds.Length > 2 Then

        Else
            If (frmRecords.m_sCartableIds.Length = 0) AndAlso frmRecords.m_sCartableQuery.Length = 0 Then
                m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")

                ' A value of "|4|9|" splits into "", "4", "9", ""; only the numeric parts become
                ' clauses, giving [SecurityCartablId] LIKE '%|4|%' Or [SecurityCartablId] LIKE
                ' '%|9|%'.
                Dim arIDs() As String = g_main.Setting.m_sCartableIds.Split("|"c)
                Dim sqim As New SqlCommand("", m_cn)
                For j As Integer = 0 To arIDs.Length - 1
                    If arIDs.Length > 0 Then
                        If IsNumeric(arIDs(j)) Then
                            If frmRecords.m_sCartableIds.Length > 0 Then
                                frmRecords.m_sCartableIds &= " Or "
                            End If

                            frmRecords.m_sCartableIds &= " [SecurityCartablId] LIKE  '%|" & arIDs(j) & "|%' "
                        End If
                    End If

                Next
            End If
        End If
        If (frmRecords.m_sCartableIds.Length) > 0 Then
            If str.Length > 0 Then
                str &= " And "
            End If
            str &= "  ( " + frmRecords.m_sCartableIds & " ) "

        Else
            If str.Length > 0 Then
                str &= " AND "
            End If
            ' Without configured ids, the filter still requires at least one pipe in
            ' SecurityCartablId, which excludes calls not assigned to any cartable.
            str &= " [SecurityCartablId] LIKE '%|%' "

        End If
        Try
            ' An extra query of more than three characters that does not mention the call-center
            ' table widens the filter with OR. The table name is compared case-insensitively.
            If frmRecords.m_sCartableQuery.Length > 3 AndAlso Not frmRecords.m_sCartableQuery.ToUpper().Contains(g_main.Setting.strCallCenterTable.ToUpper()) Then
                If (str.Length > 0) Then
                    str &= " Or "
                End If
                str &= " ( " & frmRecords.m_sCartableQuery & ") "
            Else
                If (frmRecords.m_sCartableQuery.ToUpper().Contains(g_main.Setting.strCallCenterTable.ToUpper())) Then
                    str = frmRecords.m_sCartableQuery
                    ' A call-center query replaces the accumulated filter entirely, and the
                    ' cartable table is then keyed by MessageID.
                    If m_dtbcartabel IsNot Nothing Then
                        m_dtbcartabel.PrimaryKey = New DataColumn() {m_dtbcartabel.Columns("MessageID")}
                    End If
                End If
            End If

        Catch

        End Try
        If (str.Length > 0) Then

            ' The call-center branch replaces the upper-case "WHERE " produced by m_vcCC. The
            ' other branch replaces SelectQuery's mixed-case "Where"; String.Replace is
            ' case-sensitive, so each must match its own source.
            If (str.Contains(g_main.Setting.strCallCenterTable)) Then
                s = g_main.m_mdi.m_Records.m_vcCC("", False, True)

                s = s.Replace("WHERE ", "WHERE  " + str + " AND ")

            Else
                s = s.Replace("Where", "Where " + str & " AND ")
            End If
        End If
        If bAllTable Then
            ' Replace leaves the text unchanged when this ORDER BY is absent; the ordering passed
            ' to MakeQueryForAllCallInfoTable is then applied to the rewritten query.
            s = s.Replace("order by persianstartsavedatetime desc", "")
            s = clsGeneralTools.MakeQueryForAllCallInfoTable(gConnectionString.g_strConnectionString, s, "order by PersianStartSaveDateTime desc")
        End If
        Dim sq As New SqlCommand(s)
        sq.CommandTimeout = 5000
        Dim bTryAgain As Boolean = False

10:

        m_cn = sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        If sq.Connection Is Nothing Then

            Return
        End If
        Dim dr As SqlDataReader = Nothing
        SyncLock m_oLock
            Try
                bTryAgain = False
                m_da.SelectCommand = sq
                sq.CommandTimeout = 200
                m_dsTotal.Clear()
                m_Count = m_da.Fill(m_dsTotal)
                RefreshCartableTables()
            Catch ex As Exception
                If m_bDisposed Then
                    Return
                End If
                If MsgBox(ex.Message + vbCrLf + "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_cn.Close()
                    bTryAgain = True
                End If
                ' Sentinel values mark the counters as unknown after a failed load; they are not
                ' reset on a later success here.
                m_iDef = Integer.MinValue
                m_iTotal = -1
                m_iManaged = -1
                g_main.p_LogMgr.Addlog("************" + ex.Message + " accured in Refresh Cartables records***********", enmLogState.Mediume)

            End Try
        End SyncLock
        If bTryAgain Then
            GoTo 10
        End If

    End Sub

    ''' <summary>
    ''' Returns, through sCartableFilter, an ID test for each non-empty cartable id. It also selects
    ''' the matching rows of Records.m_dtbCartabls into m_arCartabls. Example: {"3","","7"} gives "
    ''' ID = 3 OR  ID = 7" and two LIKE '%|id|%' clauses. A null array leaves both filters empty,
    ''' and DataTable.Select with an empty filter returns every row.
    ''' </summary>
    Sub Costum(ByVal bAllTable As Boolean, ByVal cartabls() As String, ByRef sCartableFilter As String)
        Dim s As String = SelectQuery(bAllTable)
        Dim str As String = GetCartablAccess()
        If str.Length > 0 Then
            s = s.Replace("Where", "Where " + str + " AND ")
        End If
        If bAllTable Then
            s = clsGeneralTools.MakeQueryForAllCallInfoTable(gConnectionString.g_strConnectionString, s, "order by PersianStartSaveDateTime desc")
        End If

        sCartableFilter = ""
        Dim sFilter As String = ""
        ' Empty entries are skipped without adding an OR, so blank slots in the array cannot
        ' produce a dangling operator.
        If Not (cartabls Is Nothing) Then

            For i As Integer = 0 To cartabls.Length - 1

                If cartabls(i).Length > 0 Then
                    If sCartableFilter.Length > 0 Then
                        sCartableFilter &= " OR "
                    End If
                    If (sFilter.Length > 0) Then
                        sFilter &= " OR "
                    End If

                    sFilter = sFilter & "[SecurityCartablId] LIKE  '%|" & cartabls(i) & "|%' "

                    sCartableFilter = sCartableFilter & " ID = " & cartabls(i)
                End If
            Next

        End If
        Dim bTryAgain As Boolean = False
10:
        SyncLock m_oLock
            Try
                bTryAgain = False

                ' Runs under m_oLock like the other loaders; a failure offers the same retry loop
                ' through label 10 and sets the counters to their sentinel values.
                g_main.m_mdi.Records.m_arCartabls = g_main.m_mdi.Records.m_dtbCartabls.Select(sFilter)

            Catch ex As Exception
                If m_bDisposed Then
                    Return
                End If
                If MsgBox(ex.Message + vbCrLf + "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If m_cn IsNot Nothing Then m_cn.Close()
                    bTryAgain = True
                End If
                m_iDef = Integer.MinValue
                m_iTotal = -1
                m_iManaged = -1
                g_main.p_LogMgr.Addlog("************" + ex.Message + " accured in Refresh Fax***********", enmLogState.Mediume)

            End Try
        End SyncLock
        If bTryAgain Then
            GoTo 10
        End If

    End Sub

    ''' <summary>
    ''' Maps the four known call-type values to display labels; any other value gives an empty
    ''' string.
    ''' </summary>
    Public Function GetCallType(ByVal ct As Short) As String
        Dim str As String = ""
        Select Case ct
            Case Norvivex.Common.g_Const.enmCallType.enmct_Manual
                str = "Manual/None"
            Case Norvivex.Common.g_Const.enmCallType.enmct_Miss
                str = "MissedCall"
            Case Norvivex.Common.g_Const.enmCallType.enmct_InComing
                str = "Incoming"
            Case Norvivex.Common.g_Const.enmCallType.enmct_OutGoing
                str = "Outgoing"
            Case Else
                str = ""
        End Select
        Return str
    End Function


    ''' <summary>
    ''' Runs a caller-built command through the shared adapter into a new DataSet, leaving m_dsTotal
    ''' untouched and not taking m_oLock. The caller must set the command's connection. On error it
    ''' shows the message and returns Nothing.
    ''' </summary>
    Function Search(ByVal sq As SqlCommand) As DataSet
        m_da.SelectCommand = sq
        Try
            Dim dsFax As New DataSet
            m_da.Fill(dsFax)
            Return dsFax
        Catch ex As Exception
            ShowError(ex.Message, "Search Fax", enmLogState.Mediume)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only the adapter and an empty result set are created here; each query method opens the
    ''' connection itself through SimpleConnectToDB.
    ''' </summary>
    Sub New()

        m_da = New SqlDataAdapter
        m_dsTotal = New DataSet
    End Sub
End Class
