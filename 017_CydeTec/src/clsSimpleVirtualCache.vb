Option Compare Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports MSISQL

''' <summary>
''' Follows the same take-and-reset pattern as the call center cache, but over call info tables. It
''' also offers three count checks on call numbers and caller IDs.
''' </summary>
Public Class clsSimpleVirtualCache

    ''' <summary>
    ''' Filled by All and handed over, then replaced, by Ds.
    ''' </summary>
    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Set to 0 when All fails, so a failed refresh reports no rows.
    ''' </summary>
    Private m_Count As Long = 0

    Private m_evt As ManualResetEvent
    ''' <summary>
    ''' Taken by All and Ds. Search uses m_da without it.
    ''' </summary>
    Private ReadOnly m_lock As New Object

    Public ReadOnly Property Count() As Long
        Get
            Return m_Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the current set and swaps in a new empty one, so a second read with no refresh
    ''' between gets an empty set.
    ''' </summary>
    Public ReadOnly Property Ds() As DataSet
        Get
            SyncLock (m_lock)
                Try
                    Dim d As DataSet = m_dsTotal
                    m_dsTotal = New DataSet
                    Return d
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" & ex.Message & "occured in Get a copy of dataset", enmLogState.Mediume)
                    Return Nothing
                End Try
            End SyncLock
        End Get

    End Property

    ''' <summary>
    ''' A non-empty coms is run verbatim; an empty one uses SelectQuery(strTableName). Any error
    ''' prompts the user, and answering Yes closes m_cn and loops back through Retry.
    ''' </summary>
    Public Sub All(ByVal strTableName As String, ByVal coms As String)
        Dim strSql As String = coms
        If strSql.Length = 0 Then
            strSql = SelectQuery(strTableName)
        End If
        Dim sq As SqlCommand = New SqlCommand(strSql)
        sq.CommandTimeout = 5000


        Dim bRetry As Boolean = False
Retry:
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        If sq.Connection Is Nothing Then
            Exit Sub
        End If
        Dim dr As SqlDataReader = Nothing
        SyncLock (m_lock)
            Try
                bRetry = False

                m_da.SelectCommand = sq
                ' Overrides the 5000 set above, so Fill runs with 200 seconds.
                sq.CommandTimeout = 200
                m_dsTotal.Clear()
                ' m_dsTotal is cleared before Fill, so a failed Fill leaves it empty with m_Count
                ' at 0.
                m_Count = m_da.Fill(m_dsTotal)

            Catch ex As Exception
                m_Count = 0
                If (MsgBox(ex.Message & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    m_cn.Close()
                    bRetry = True
                End If
                g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Refresh All***********", enmLogState.Mediume)
            End Try
        End SyncLock
        ' The jump is outside SyncLock, so the lock is released before reconnecting.
        If bRetry Then GoTo Retry
    End Sub

    ''' <summary>
    ''' Maps a TFSClientTraffic.CallType value to a label. Any other value returns "".
    ''' </summary>
    Public Function GetCallType(ByVal ct As Short) As String
        Dim s As String = ""

        Select Case ct
            Case TFSClientTraffic.CallType.None
                s = "Manual/None"
            Case TFSClientTraffic.CallType.MissCall
                s = "MissedCall"
            Case TFSClientTraffic.CallType.IncomingCall
                s = "Incoming"
            Case TFSClientTraffic.CallType.OutgoingCall
                s = "Outgoing"
            Case Else
                s = ""
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Fills a new DataSet from the caller's command. It returns Nothing after ShowError on
    ''' failure.
    ''' </summary>
    Public Function Search(ByVal sq As SqlCommand) As DataSet
        m_da.SelectCommand = sq
        Try

            Dim ds As New DataSet

            m_da.Fill(ds)
            Return ds
        Catch ex As Exception
            ShowError(ex.Message, "Search CallCenter", enmLogState.Mediume)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns at most 50 undeleted rows, in no stated order, from the bracketed table. Inner joins
    ''' drop rows with no matching path, channel, card or server. Path is built as folder + FileName
    ''' + an extension chosen by SaveType: 0 gives .BIN, 1 and 2 give .WAV, 4 gives .tif, 5 gives
    ''' .tls, 6 gives .MP3, and anything else, including 3, gives .OUT. So folder "rec/", file "a1"
    ''' and SaveType 2 give "rec/a1.WAV".
    ''' </summary>
    Public ReadOnly Property SelectQuery(ByVal strTableName As String) As String
        Get
            Return " SELECT TOP 50 i.[CallID],  i.[Played] as Played,rs.[ServerName] as ServerName ,  " & _
             "ca.[CardNum] as CardId,  c.[ChannelNum] as ChannelId ,  c.[name] as ChannelName ,  " & _
             "i.[CallerID] as cid,  i.[CallerIDType] as CIDType,  i.[CallType] as CallType,  " & _
             "i.[CallNumbers] as  HWCall,   i.[Duration] as Duration,  " & _
             "i.[CallCenterSubscriber] as Subscribers,  i.[RingCount] as RingCount,   " & _
             "i.[StartSaveMode], i.[EndSaveMode],  i.[OfflineTone] as SWCall, " & _
             "i.[OfflineCid] as SWCid,   i.[CallCenterTone] as PBXCall , i.[CallCenterCid] as PBXCid ,   " & _
             "i.[StartSaveDataGregorian] as GregorianSaveDate,  i.[StartSaveDatePersian]  as PersianSaveDate,  " & _
             "i.[StartSaveTime] as SaveTime,  " & _
             " p.[Path] +  i.[FileName] +  CASE i.SaveType" & _
             " WHEN 0 THEN '.BIN'  " & _
             " WHEN 1 THEN '.WAV'" & _
             " WHEN 2 THEN '.WAV'" & _
             " WHEN 4 THEN '.tif'" & _
             " WHEN 5 THEN '.tls'" & _
             " WHEN 6 THEN '.MP3'" & _
             "  ELSE '.OUT'" & _
             " END as Path , " & _
             " i.[WeekDay] as DayOfweek , i.[Comment],  i.[Mdc] as Mdc,  " & _
             " i.[PRICallerId],i.[PRISubscriber],  i.[PlayLock], i.[CartablID], i.[FaxID],   " & _
             "i.[IsDeleted], i.[IsProcessed], i.[IsArchived],  i.[PalsNumber],  " & _
             " i.[PhoneBookID], i.[PhoneBookName] as PhoneBookName , i.[SaveType] as SaveType , " & _
             " i.[SecurityCartablId] as SecurityCartablId ,  c.[ChannelId] as ChId  " & _
             " FROM [" & strTableName & "] i  " & _
             "inner join OfflinePath p  on  i.[LocationID] = p.TF_Id    " & _
             " inner join OfflineChannel c on i.ChannelId = c.ChannelId  inner join OfflineCard ca on i.CardID = ca.CardID  inner join OfflineRecordServers rs on  " & _
             " i.[RecordServerID] = rs.[ServerId]" & _
             " Where IsDeleted = 0 " & clsVirtualCache.GetChannels()
        End Get
    End Property


    ''' <summary>
    ''' Groups rows by call number and caller ID, keeps groups of two or more whose call numbers
    ''' contain s, and reads only the first group's count. Any count that arrives has passed "&gt;
    ''' 1", so a match such as a count of 3 gives False.
    ''' </summary>
    Public Function IsUniqueCallNumbers(ByVal s As String) As Boolean
        Dim strQuery As String = " Select count(callnumbers) " & _
" from " & g_main.Setting.strCallInfoTable & "  " & _
" group by callnumbers,callerid " & _
" having count(callnumbers) > 1 " & _
"and callnumbers like '%' + @s + '%' "
        Dim cmd As New SqlCommand(strQuery)
        ' Wrapping s in % makes this a substring test. An empty s matches every non-null value,
        ' and LIKE wildcards inside s keep their meaning.
        cmd.Parameters.AddWithValue("@s", If(s, ""))
        cmd.CommandTimeout = 5000
        Dim blnIsDeleted As Boolean = False
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn
        If cmd.Connection Is Nothing Then
            Return False
        Else
            ' There is no Try here, so a query error reaches the caller.
            Dim oCount As Object = cmd.ExecuteScalar
            If IsDBNull(oCount) Then
                Return False
            Else
                If oCount > 1 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same grouping as IsUniqueCallNumbers, but it keeps only groups of exactly one row. A
    ''' returned count is therefore 1, which is not above 1, so a match gives True.
    ''' </summary>
    Public Function IsChannelCoIsEmpty(ByVal s As String) As Boolean
        Dim strQuery As String = " Select count(callnumbers) " & _
" from " & g_main.Setting.strCallInfoTable & "  " & _
" group by callnumbers,callerid " & _
" having count(callnumbers) = 1 " & _
"and callnumbers like '%' + @s + '%' "
        Dim cmd As New SqlCommand(strQuery)
        cmd.Parameters.AddWithValue("@s", If(s, ""))
        cmd.CommandTimeout = 5000
        Dim blnIsDeleted As Boolean = False
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn
        If cmd.Connection Is Nothing Then
            Return False
        Else
            Dim oCount As Object = cmd.ExecuteScalar
            If IsDBNull(oCount) Then
                Return False
            Else
                If oCount > 1 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Groups by caller ID alone. Any caller ID that contains s and appears twice or more gives
    ''' False.
    ''' </summary>
    Public Function IsUniqueCallerId(ByVal s As String) As Boolean
        Dim strQuery As String = " select count(callerid) " & _
" from  " & g_main.Setting.strCallInfoTable & "  " & _
" group by callerid " & _
" having count(callerid) > 1 " & _
"and callerid like '%' + @s + '%' "
        Dim cmd As New SqlCommand(strQuery)
        cmd.Parameters.AddWithValue("@s", If(s, ""))
        cmd.CommandTimeout = 5000
        Dim blnIsDeleted As Boolean = False
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        cmd.Connection = m_cn

        ' With no connection, the method reports False without querying.
        If cmd.Connection Is Nothing Then
            Return False
        Else
            Dim oCount As Object = cmd.ExecuteScalar
            If IsDBNull(oCount) Then
                Return False
            Else
                If oCount > 1 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates the adapter and an empty set so All and Search can Fill immediately.
    ''' </summary>
    Public Sub New()
        m_da = New SqlDataAdapter
        m_dsTotal = New DataSet
    End Sub

End Class
