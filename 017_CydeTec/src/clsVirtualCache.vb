' Builds SQL text for the call-info tables and runs it. It fills a shared DataSet that callers
' take through Ds, counts records, computes totals and a duration sum, and builds delimited
' server, card and channel strings. Top30 and All share one path: they build the query with
' SelectQuery, connect through SimpleConnectToDB into m_cn, and fill m_dsTotal under a lock. Then
' they run ValidateCallinfo, and run RefreshCards only when the configured server differs from
' m_sServer. All later methods reuse m_cn. GetReptetedPhone opens no connection, so it depends on
' an earlier call having set m_cn.
Option Compare Text
Imports System.Data.SqlClient

Public Class clsVirtualCache
    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter

    Private m_cn As SqlConnection
    ''' <summary>
    ''' Number of rows returned by the last Fill in Top30 or All.
    ''' </summary>
    Private m_Count As Long = 0
Private Shared m_bE1 As Boolean = True
Private m_bHasE1 As Boolean = True
    ''' <summary>
    ''' Built by RefreshCards: each card number is followed by "|", and each server's group ends
    ''' with "~", even when that server has no cards.
    ''' </summary>
    Public m_sCardsInfo As String
    ''' <summary>
    ''' Server names, each followed by "|", in server-name order; they match m_sServerId position by
    ''' position.
    ''' </summary>
    Public m_sServerInfo As String
    Public m_sServerId As String
    ''' <summary>
    ''' Built by RefreshCards: "id~name~" for each channel, then "|" after each card and "^" after
    ''' each server.
    ''' </summary>
    Public m_sChannelInfo As String
    Public m_sAdditionalInfo As String
    ''' <summary>
    ''' Uppercased server name recorded by RefreshCards. It starts as "", so the first Top30 or All
    ''' calls RefreshCards unless the configured name is also empty.
    ''' </summary>
    Public m_sServer As String = ""
    ''' <summary>
    ''' Set by ValidateCallinfo to total minus managed rows. On a failure in Top30 or All it becomes
    ''' Integer.MinValue, and the two counts below become -1.
    ''' </summary>
    Public m_iDef As Integer = 0
    Public m_iTotal As Integer = 0
    Public m_iManaged As Integer = 0
    Public m_bDisposed As Boolean = False
    Private m_evt As System.Threading.ManualResetEvent
    ''' <summary>
    ''' Paging offset: this many leading CallIds are excluded by the subquery in SelectQuery; 0 adds
    ''' no subquery.
    ''' </summary>
    Public m_iStart As Integer = 0
    ''' <summary>
    ''' Row limit placed after SELECT TOP in SelectQuery; Top30 swaps it for 30.
    ''' </summary>
    Public m_iCount As Integer = 2500
    ''' <summary>
    ''' Appended to the outer query only when bAllFields and bOrderBy are set and bInAllTable is
    ''' not. The leading space keeps it apart from the text before it.
    ''' </summary>
    Public m_sOrder As String = " order by persianstartsavedatetime desc"
    ''' <summary>
    ''' Duration sum as hh:mm:ss, written by ValidateCallinfo; it is "0" when the sum is NULL.
    ''' </summary>
    Public m_sSum As String = "00:00:00"
    Public m_sSearchSum As String = "00:00:00"
    ''' <summary>
    ''' Created on the first GetCallInfoLists and cleared on later calls, so holders of this
    ''' reference see the refreshed rows.
    ''' </summary>
    Public m_CallInfoDtb As DataTable = Nothing

    ''' <summary>
    ''' Channel names with their outgoing phone numbers; cleared before each fill so the rows don't
    ''' build up.
    ''' </summary>
    Public m_RepPhoneDataTable As New DataTable
    ''' <summary>
    ''' A second adapter, so filling the phone table leaves m_da.SelectCommand alone.
    ''' </summary>
    Private da As New SqlDataAdapter

    Public Sub New()
        m_da = New SqlDataAdapter
        m_dsTotal = New DataSet
    End Sub

    ''' <summary>
    ''' Runs on m_cn exactly as it stands. Errors are dropped without logging, and the table can
    ''' then be left empty or partly filled.
    ''' </summary>
    Public Sub GetReptetedPhone()
        Try

            da.SelectCommand = New SqlCommand("select Name,choutphonenum from OfflineChannel where not(choutphonenum is null) and LEN(choutphonenum ) > 0 ", m_cn)
            m_RepPhoneDataTable.Clear()
            da.Fill(m_RepPhoneDataTable)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rows read by the last Top30 or All fill.
    ''' </summary>
    Public ReadOnly Property Count() As Long
        Get
            Return m_Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the DataSet as filled and puts an empty one in its place. Each loaded result is
    ''' therefore handed out only once, and the next fill writes into the new set.
    ''' </summary>
    Public ReadOnly Property Ds() As DataSet
        Get
            SyncLock m_dsTotal
                Try
                    Dim dsRet As DataSet = m_dsTotal
                    m_dsTotal = New DataSet
                    Return dsRet
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" & ex.Message & "occured in Get a copy of dataset", enmLogState.Mediume)
                    Return Nothing
                End Try
            End SyncLock
        End Get
    End Property
    ''' <summary>
    ''' Builds a WHERE fragment that drops the current user's inactive channels. With two inactive
    ''' channels (server a, card 1, channel 2) and (server b, card 3, channel 4), it returns " and (
    ''' not ( rs.[ServerName] = 'A' and c.[CardNum] = 1 and ch.[ChannelNum] = 2 )  and  not ( ...
    ''' 'B' ... ) ) ". The text uses the aliases rs, c and ch, so the host query must join those
    ''' tables. It returns "" when there is no channel list, when no channel is inactive, or on any
    ''' error.
    ''' </summary>
    Shared Function GetChannels() As String
        REM if e1 is not licenced we should show just requested e1
        Try
            If g_main.m_SimpleSecurityManager.m_UserInfo.arChannels Is Nothing Then Return ""
            Dim strRet As String = ""
            Dim ch As TChannel
            For il As Integer = 0 To g_main.m_SimpleSecurityManager.m_UserInfo.arChannels.Count - 1
                ch = g_main.m_SimpleSecurityManager.m_UserInfo.arChannels(il)
                If ch.m_bActive = False Then
                    If strRet.Length > 0 Then strRet &= " and "
                    strRet &= " not ( rs.[ServerName] = " & " '" & UCase(ch.m_sServer) & "' and c.[CardNum] = " & ch.m_nCardNum & " and ch.[ChannelNum] = " & ch.m_channelnum & " ) "
                End If
            Next
            If strRet.Length > 0 Then strRet = " and ( " & strRet & " ) "
            Return strRet
        Catch ex As Exception

        End Try : Return ""
    End Function

    ''' <summary>
    ''' Builds the call-info SELECT. OfflineCard (c) and OfflinePath (p) are always joined.
    ''' OfflineChannel (ch) is joined when bAllFields or bInnerJoinChannel is set, and
    ''' OfflineRecordServers (rs) when bAllFields or bInnerRecordServers is set. Rows with IsDeleted
    ''' = 0 are kept, then the GetChannels and fax filters are applied. The paging subquery reads
    ''' g_main.Setting.strCallInfoTable even when the outer query reads the combo-selected table.
    ''' </summary>
    Default ReadOnly Property SelectQuery(ByVal bInAllTable As Boolean, ByVal bShowCartable As Boolean, ByVal bAllFields As Boolean, ByVal bOrderBy As Boolean, ByVal bInnerJoinLocation As Boolean, ByVal bInnerJoinChannel As Boolean, ByVal bInnerRecordServers As Boolean, Optional ByVal nCount As Integer = 0) As String
        Get
            ' Extra columns, added only when bAllFields is set; the leading comma joins them to
            ' i.[CallId]. Path is p.Path + FileName + an extension picked by SaveType: for
            ' example, 6 gives ".MP3", 1 or 2 give ".WAV", and an unlisted value such as 3 falls
            ' to ".OUT".
            Dim sMoreColumns As String = ",  i.[PlayLock] as lock, " & _
                                        " i.[Played] as played, " & _
                                        " rs.[ServerName] as ServerName , " & _
                                        " c.[CardNum] as CardId, " & _
                                        " ch.[ChannelNum] as ChannelId , " & _
                                        " ch.[name] as ChannelName , " & _
                                        " i.[CallerID] as cid, " & _
                                        " i.[CallerIDType] as CIDType, " & _
                                        " i.[CallType] as CallType, " & _
                                        " i.[CallNumbers] as  HWCall,  " & _
                                        " i.[Duration] as Duration, " & _
                                        " i.[CallCenterSubscriber] as Subscribers, " & _
                                        " i.[RingCount] as RingCount,  " & _
                                        " i.[StartSaveMode], " & _
                                        " i.[EndSaveMode], " & _
                                        " i.[OfflineTone] as SWCall, " & _
                                        " i.[OfflineCid] as SWCid,  " & _
                                        " i.[CallCenterTone] as PBXCall , " & _
                                        " i.[CallCenterCid] as PBXCid ,  " & _
                                        " i.[StartSaveDataGregorian] as GregorianSaveDate, " & _
                                        " i.[StartSaveDatePersian]  as PersianSaveDate,  " & _
                                        " i.[StartSaveTime] as SaveTime,  " & _
                                        " p.[Path] +  i.[FileName] + " & _
                                        " CASE i.SaveType" & _
                                        " WHEN 0 THEN '.BIN'" & _
                                        " WHEN 1 THEN '.WAV'" & _
                                        " WHEN 2 THEN '.WAV'" & _
                                        " WHEN 4 THEN '.tif'" & _
                                        " WHEN 5 THEN '.tls'" & _
                                        " WHEN 6 THEN '.MP3' " & _
                                        " ELSE '.OUT' END as Path , " & _
                                        " i.[WeekDay] as DayOfweek , " & _
                                        " i.[Comment],  i.[Mdc] as Mdc,  " & _
                                        " i.[PRICallerId],  i.[PRISubscriber],  i.[CartablID],  i.[FaxID] as FaxID ,  " & _
                                        " i.[IsDeleted],  i.[IsProcessed],  i.[IsArchived],  i.[PalsNumber],  " & _
                                        " i.[PhoneBookID],  i.[PhoneBookName] as PhoneBookName , " & _
                                        " i.[SaveType] as SaveType,  i.[SecurityCartablId] as SecurityCartablId,  i.[IsMark] as IsMark,  i.[PersianStartSaveDateTime] "
            ' When m_iStart is 2500, the subquery excludes the first 2500 ids. Its descending date
            ' order applies only when bOrderBy is set and bInAllTable is not. With fax records
            ' hidden, a FaxId that is NULL or shorter than 3 characters counts as a non-fax call.
            ' bInAllTable takes the last entry of the active call-info combo as the table suffix.
            Dim strRet As String = " SELECT TOP " & m_iCount.ToString & " i.[CallId] " & IIf(bAllFields = True, sMoreColumns, "") & " FROM [" & IIf(bInAllTable = True, "OfflineCallInfo_" & g_main.m_mdi.cmbActiveCallInfo.Items(g_main.m_mdi.cmbActiveCallInfo.Items.Count - 1), g_main.Setting.strCallInfoTable) & "] i " & _
            " inner join OfflineCard c on i.CardID = c.CardID " & " inner join OfflinePath p on i.LocationID=p.TF_Id " & _
            IIf(bAllFields = False And bInnerJoinChannel = False, "", " inner join OfflineChannel ch on i.ChannelId = ch.ChannelId  ") & _
            IIf(bAllFields = False And bInnerRecordServers = False, "", " inner join OfflineRecordServers rs on   i.[RecordServerID] = rs.[ServerId]  ") & _
            " Where IsDeleted = 0 " & GetChannels() & _
            IIf(g_main.Setting.bShowFaxRecord = True, "", " And ( i.FaxId is null Or len(i.FaxId) < 3 ) ") & _
            IIf(m_iStart = 0, "", " AND i.CallId " & " NOT" & " IN (Select TOP " & m_iStart & " i.[CallId] " & " FROM [" & g_main.Setting.strCallInfoTable & "]" & " i Where IsDeleted = 0  " & IIf(g_main.Setting.bShowFaxRecord = True, "", " And ( i.FaxId is null Or len(i.FaxId) < 3 ) ") & GetChannels() & IIf(bOrderBy = True And bInAllTable = False, " order by i.persianstartsavedatetime desc )", "")) & " " & IIf(bAllFields = True And bOrderBy = True And bInAllTable = False, m_sOrder, "")
            Return strRet
        End Get
    End Property

    ''' <summary>
    ''' Counts rows under the same deletion, channel and fax filters as SelectQuery, without TOP or
    ''' paging. It joins all four tables, so the rs, c and ch aliases from GetChannels always
    ''' resolve.
    ''' </summary>
    ReadOnly Property CountQuery(ByVal bShowCartable As Boolean) As String
        Get
            Dim strRet As String = " SELECT Count(*) as M "
            strRet &= " FROM [" & g_main.Setting.strCallInfoTable & "]" & " i " & _
            " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]   inner join OfflineCard c on i.CardID = c.CardID  " & _
            " inner join OfflineChannel ch on i.ChannelId = ch.ChannelId   inner join OfflineRecordServers rs on   i.[RecordServerID] = rs.[ServerId]  " & _
            " Where IsDeleted = 0  " & GetChannels() & _
            IIf(g_main.Setting.bShowFaxRecord = True, "", " And ( i.FaxId is null Or len(i.FaxId) < 3 ) ")
            Return strRet
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the filtered row count, 0 when the reader has no rows, and -1 when there is no
    ''' connection or the query fails. The reader is closed in Finally on every path.
    ''' </summary>
    Public Function RecordsCount() As Long
        Dim cmd As New SqlClient.SqlCommand(CountQuery(True))
        Dim obj As New clsSQLConnection
        ' The helper gets the current m_cn and its result replaces m_cn. If the result is Nothing,
        ' the check below returns -1.
        m_cn = obj.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn
        cmd.CommandTimeout = 1000
        If cmd.Connection Is Nothing Then Return -1
        Dim dr As SqlDataReader = Nothing
        Try
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Return dr("M")
            Else
                Return 0
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " accoured in Records Count", enmLogState.Mediume)
            Return -1
        Finally
            If Not dr Is Nothing Then
                If dr.IsClosed = False Then dr.Close()
            End If
        End Try
    End Function

    Public m_sCard As String
    ''' <summary>
    ''' Rebuilds the server, card and channel strings with one query for the servers, one per server
    ''' for its cards, and one per card for its channels. All of them run on m_cn, one reader at a
    ''' time.
    ''' </summary>
    Public Sub RefreshCards()
        Dim dr As SqlDataReader = Nothing
        Try
            Dim cmd As New SqlClient.SqlCommand("")
            cmd.CommandTimeout = 200
            Dim obj As New clsSQLConnection
            m_cn = obj.SimpleConnectToDB(m_cn, "NorvivexCo")
            cmd.Connection = m_cn
            Dim s As String
            ' The strings are cleared first, because the loops below only append to them.
            m_sChannelInfo = ""
            m_sCardsInfo = ""
            m_sAdditionalInfo = ""
            m_sServerInfo = ""
            m_sServerId = ""
            s = ""
            ' s is non-empty only when inactive cards are hidden. The card loop relies on this to
            ' switch in its own active-card filter.
            If g_main.Setting.bShowInActiveCard = False Then
                s = " Where rs.IsActive = 1 "
            End If
            cmd.CommandText = " SELECT distinct rs.ServerName as  rsName , i.RecordServerId as rsid FROM  " & _
            g_main.Setting.strCallInfoTable & " i inner join OfflineRecordServers rs on rs.ServerID = i.RecordServerID " & s & "order by rs.servername"
            ' Recorded before any query runs, so even when the queries later fail, Top30 and All
            ' see the server as already refreshed.
            m_sServer = UCase(g_main.Setting.SqlServerName)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                Do While dr.Read
                    m_sServerInfo &= dr("rsName") & "|"
                    m_sServerId &= dr("rsid") & "|"
                Loop
            End If
            dr.Close()
            Dim dt As New DataTable
            ' The trailing "|" leaves an empty last entry, which is skipped: "3|7|" splits into
            ' "3", "7" and "".
            Dim st() As String = m_sServerId.Split("|")
            Dim stcard As String = ""
            Dim i As Integer
            For i = 0 To st.Length - 1
                If st(i).Length <= 0 Then Continue For
                ' Same test on s: the server-level filter is replaced by a card-level one that
                ' also accepts a NULL iActive.
                If s.Length > 0 Then s = " And (iActive = 1 or iActive Is null ) "
                cmd.CommandText = " SELECT DISTINCT CardNum as card FROM  OfflineCard where RecordServerID = " & st(i) & s
                dr = cmd.ExecuteReader
                stcard = ""
                If dr.HasRows Then
                    Do While dr.Read
                        m_sCardsInfo &= dr("card") & "|"
                        stcard = stcard & dr("card") & "|"
                    Loop
                End If
                dr.Close()
                m_sCardsInfo &= "~"
                Dim stCards() As String = stcard.Split("|")
                Dim j As Integer
                For j = 0 To stCards.Length - 1
                    ' The first empty entry is the one left after the final "|", so the loop stops
                    ' there.
                    If stCards(j).Length <= 0 Then Exit For
                    cmd.CommandText = "select ch.channelid ,ch.channelNum,ch.[name] from OfflineChannel ch inner join OfflineCard ca on ch.cardid = ca.cardid " & _
                    " where ca.cardNum = " & stCards(j) & " and ca.RecordServerID = " & st(i)
                    dr = cmd.ExecuteReader
                    If dr.HasRows Then
                        Do While dr.Read
                            m_sChannelInfo &= dr("channelid") & "~" & dr("name") & "~"
                        Loop
                    End If
                    m_sChannelInfo &= "|"
                    dr.Close()
                Next
                ' Server groups follow the same order as m_sServerId, so the "^" groups line up
                ' with the "~" groups in m_sCardsInfo.
                m_sChannelInfo &= "^"
            Next
        Catch ex As Exception
            ' After a failure the strings keep whatever was appended up to that point.
            g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Get Channel info***********", enmLogState.Mediume)
        Finally
            If Not dr Is Nothing Then
                If dr.IsClosed = False Then dr.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Loads at most 30 rows using the full query. String.Replace is case-sensitive, so it changes
    ''' only the outer "SELECT TOP n". The paging subquery, written "Select TOP", is left as it is.
    ''' </summary>
    Public Sub Top30()
        Dim s As String = SelectQuery(False, True, True, True, True, True, True)
        s = s.Replace("SELECT TOP " & m_iCount.ToString, "SELECT TOP 30")
        Dim cmd As New SqlCommand(s)
        Try

        Catch ex As Exception

        End Try
        cmd.CommandTimeout = 200
        Dim bRetry As Boolean = False
' Each retry comes back here, reconnects and fills again.
RET:
        bRetry = False
        Dim obj As New clsSQLConnection
        m_cn = obj.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn
        If cmd.Connection Is Nothing Then Exit Sub
        ' Filling under the lock keeps Ds from swapping the DataSet out in the middle of a fill.
        SyncLock m_dsTotal
            Try

                m_da.SelectCommand = cmd
                m_dsTotal.Clear()
                ' A fill error is only logged; the retry prompt below covers validation and card
                ' refresh only.
                m_Count = m_da.Fill(m_dsTotal)

            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message & "accured in Top30", enmLogState.Mediume)
            End Try
        End SyncLock
        Try
            Me.ValidateCallinfo(cmd)
            If UCase(m_sServer) <> UCase(g_main.Setting.SqlServerName) Then
                Me.RefreshCards()
            End If

        Catch ex As Exception
            ' After Dispose, errors end the call without showing a prompt.
            If m_bDisposed = True Then Exit Sub
            If MsgBox(ex.Message & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' m_cn is closed before the retry, and the next round passes it to
                ' SimpleConnectToDB again.
                m_cn.Close()
                bRetry = True
            End If
            m_iDef = Integer.MinValue
            m_iTotal = -1
            m_iManaged = -1
            g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Validate infos***********", enmLogState.Mediume)
        End Try
        If bRetry Then GoTo RET
    End Sub
    ''' <summary>
    ''' Sets m_bDisposed so that pending error handlers in Top30 and All exit without prompting.
    ''' ClearAllPools empties every SqlClient pool in the process, not only this object's. Errors
    ''' are ignored.
    ''' </summary>
    Public Sub Dispose()
        Try
            m_bDisposed = True
            SqlConnection.ClearAllPools()
            m_da.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Loads m_iCount rows. Unlike Top30, the fill, the validation, the card refresh and the phone
    ''' load all run inside the lock, so a failure in any of them can lead to a retry.
    ''' </summary>
    Public Sub All()
        Dim s As String = SelectQuery(False, True, True, True, True, True, True)
        Dim cmd As New SqlCommand(s)
        Dim obj As New clsSQLConnection
        ' The fill itself runs with the 200 seconds set inside the Try, which overrides this
        ' value.
        cmd.CommandTimeout = 5000
        Dim bRetry As Boolean = False
RET:
        m_cn = obj.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn
        If cmd.Connection Is Nothing Then Exit Sub
        SyncLock m_dsTotal
            Try
                ' Cleared inside the Try so that only a Yes answer to the prompt loops again.
                bRetry = False

                m_da.SelectCommand = cmd
                cmd.CommandTimeout = 200
                m_dsTotal.Clear()
                m_Count = m_da.Fill(m_dsTotal)

                Me.ValidateCallinfo(cmd)
                If UCase(m_sServer) <> UCase(g_main.Setting.SqlServerName) Then
                    Me.RefreshCards()
                End If
                GetReptetedPhone()
            Catch ex As Exception
                If m_bDisposed = True Then Exit Sub
                If MsgBox(ex.Message & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_cn.Close()
                    bRetry = True
                End If
                m_iDef = Integer.MinValue
                m_iTotal = -1
                m_iManaged = -1
                g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Refresh All***********", enmLogState.Mediume)
            End Try
        End SyncLock
        If bRetry Then GoTo RET
    End Sub

    ''' <summary>
    ''' Runs on a copy of the caller's command, so the caller's query (in Top30 and All also
    ''' m_da.SelectCommand) is kept for a retry.
    ''' </summary>
    Public Sub ValidateCallinfo(ByVal cmd As SqlCommand)
        cmd = cmd.Clone()
        ' Counts every row in the table, with no filter.
        cmd.CommandText = "select count(*) as T from " & g_main.Setting.strCallInfoTable
        Dim o As Object = cmd.ExecuteScalar
        If IsDBNull(o) = False Then
            m_iTotal = o
        Else
            m_iTotal = 0
        End If
        ' Counts rows that are not deleted and that have a matching path, channel and record
        ' server. m_iDef is this count subtracted from the one above: 1000 total and 940 managed
        ' give 60. Errors from ExecuteScalar go up to Top30 or All.
        cmd.CommandText = " SELECT Count(*) as M " & _
        " FROM [" & g_main.Setting.strCallInfoTable & "]" & " i " & _
        " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]   inner join OfflineChannel c on c.ChannelId = i.ChannelId  inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] Where IsDeleted = 0 "
        o = cmd.ExecuteScalar
        If IsDBNull(o) = False Then
            m_iManaged = o
        Else
            m_iManaged = 0
        End If
        cmd.CommandText = " SELECT Sum(i.Duration) as M " & _
        " FROM [" & g_main.Setting.strCallInfoTable & "]" & " i " & _
        " inner join OfflinePath p  on  i.[LocationID] = p.[TF_Id]   inner join OfflineChannel c on c.ChannelId = i.ChannelId  inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] Where IsDeleted = 0 "
        ' o starts as a boxed ULong 0, so when the reader fails or returns no row the sum comes
        ' out as "00:00:00".
        Dim dur As ULong = 0
        o = dur
        Dim dr As SqlDataReader = Nothing
        Try

            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                o = dr("M")
            End If
            dr.Close()
        Catch ex As Exception

        Finally
            If Not dr Is Nothing Then
                If dr.IsClosed = False Then
                    dr.Close()
                End If
            End If
        End Try
        ' A NULL sum, as happens when no rows match, gives "0". Otherwise Duration is split as
        ' seconds: 3725 gives 5 seconds and 62 minutes, then 1 hour and 2 minutes, so "01:02:05".
        ' Past 99 hours the hour part shows more digits.
        If IsDBNull(o) = False AndAlso Not o Is Nothing AndAlso o >= 0 Then
            dur = o
            Dim durmin As Int32 = 0
            Dim durhour As Integer = 0
            Dim durs As Integer = 0
            durs = dur Mod 60
            durmin = dur \ 60
            durhour = durmin \ 60
            durmin = durmin Mod 60
            m_sSum = durhour.ToString("00") & ":" & durmin.ToString("00") & ":" & durs.ToString("00")
        Else
            m_sSum = "0"
        End If
        m_iDef = m_iTotal - m_iManaged
    End Sub

    ''' <summary>
    ''' Lists base tables whose name contains offlinecallinfo_, longest name first and then
    ''' alphabetical. When con is given, the connection from SimpleConnectToDB is written back to
    ''' the caller's variable through ByRef; otherwise m_cn is used. Returns False when there is no
    ''' connection or the query fails.
    ''' </summary>
    Public Function GetCallInfoLists(ByRef con As SqlConnection) As Boolean
        Dim s As String = " SELECT TABLE_NAME, len(table_name) As l " & _
        " From INFORMATION_SCHEMA.TABLES " & _
        " Where TABLE_TYPE ='BASE TABLE' " & _
        " and table_name LIKE '%offlinecallinfo_%' " & _
        " ORDER BY len(table_name) desc, table_name   "

        Try
            Dim cmd As New SqlCommand(s)
            cmd.CommandTimeout = 5000
            Dim obj As New clsSQLConnection

            If con Is Nothing Then
                m_cn = obj.SimpleConnectToDB(m_cn, "NorvivexCo")
                cmd.Connection = m_cn
            Else
                con = obj.SimpleConnectToDB(con, "NorvivexCo")
                cmd.Connection = con
            End If
            If cmd.Connection Is Nothing Then Return False
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            cmd.CommandTimeout = 200
            If m_CallInfoDtb Is Nothing Then
                m_CallInfoDtb = New DataTable
            End If
            m_CallInfoDtb.Clear()
            da.Fill(m_CallInfoDtb)
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in Getting CallInfo Lists", enmLogState.Mediume)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a call type value to a display label; any value not listed gives "".
    ''' </summary>
    Public Function GetCallType(ByVal ct As Short) As String

        Dim strRet As String = ""
        Select Case ct
            Case TFSClientTraffic.CallType.None
                strRet = "Manual/None"
            Case TFSClientTraffic.CallType.MissCall
                strRet = "MissedCall"
            Case TFSClientTraffic.CallType.IncomingCall
                strRet = "Incoming"
            Case TFSClientTraffic.CallType.OutgoingCall
                strRet = "Outgoing"
            Case Else
                strRet = ""
        End Select
        Return strRet
    End Function


    ''' <summary>
    ''' Fills a new DataSet using the caller's command, which replaces m_da.SelectCommand. A timeout
    ''' is recognised by "TIMEOUT EXPIRED" in the uppercased message. The prompt is in English for
    ''' English_US and in the other language for everything else. On Yes the timeout goes to 1200
    ''' seconds and the fill is repeated, as often as the user agrees.
    ''' </summary>
    Public Function Search(ByVal sq As SqlCommand) As DataSet
        m_da.SelectCommand = sq
        Dim ds As DataSet
RET:
        Try
            ds = New DataSet
            m_da.Fill(ds)
            Return ds

        Catch ex As Exception
            If ex.Message.ToUpper.Contains("TIMEOUT EXPIRED") Then

                If g_main.Setting.iLanguage = enmLanguage.English_US Then
                    If MsgBox("Search Time out,do you want to retry?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        m_da.SelectCommand.CommandTimeout = 1200
                        GoTo RET
                    End If
                Else
                    If MsgBox("زمان جستجو طولانی شده است، آیا مایل به تلاش مجدد هستید؟", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        m_da.SelectCommand.CommandTimeout = 1200
                        GoTo RET
                    End If
                End If
            End If
            ' Any other error, or a No answer, is shown through ShowError and gives Nothing.
            ShowError(ex.Message, "Search ", enmLogState.Mediume)
            Return Nothing
        End Try
    End Function

End Class
