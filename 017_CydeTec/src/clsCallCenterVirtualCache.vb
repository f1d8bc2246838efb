Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading


Public Class clsCallCenterVirtualCache

    ''' <summary>
    ''' Filled by Top30 and All. Reading Ds replaces it rather than clearing it, so the set a caller
    ''' receives is no longer touched by later refreshes.
    ''' </summary>
    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter
    ''' <summary>
    ''' A single connection reused by every query method here; each one passes it back into
    ''' SimpleConnectToDB before use.
    ''' </summary>
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Holds the row count from the last Fill in Top30 or All. Ds does not reset it, so after a
    ''' read it can describe a set this object no longer holds.
    ''' </summary>
    Private m_Count As Long = 0
    ''' <summary>
    ''' Taken by Top30, All, Search and Ds, so the shared adapter and m_dsTotal are never used by
    ''' two of them at once.
    ''' </summary>
    Private ReadOnly m_lock As New Object

    Public m_sServer As String = ""
    ''' <summary>
    ''' m_iDef, m_iTotal and m_iManaged change only in All's error path, to Int32.MinValue, -1 and
    ''' -1.
    ''' </summary>
    Public m_iDef As Int32 = 0
    Public m_iTotal As Int32 = 0
    Public m_iManaged As Int32 = 0
    Private m_evt As ManualResetEvent
    ''' <summary>
    ''' Set by GetMinDuration after a successful All. It falls back to 10 when that read fails.
    ''' </summary>
    Public m_iMinDuration As Integer = 0
    ''' <summary>
    ''' Filled by GetCallCenterMessageLists with one row per matching table name, longest names
    ''' first.
    ''' </summary>
    Public m_CallCenterDtb As DataTable = Nothing

    Public ReadOnly Property Count() As Long
        Get
            Return m_Count
        End Get
    End Property


    ''' <summary>
    ''' Works as take-and-reset: it returns the current set and swaps in an empty one. Two reads
    ''' with no refresh between them give the filled set first and then an empty set.
    ''' </summary>
    Public ReadOnly Property Ds() As DataSet
        Get
            SyncLock (m_lock)
                Try
                    Dim d As DataSet = m_dsTotal
                    m_dsTotal = New DataSet
                    Return d
                Catch ex As Exception
                    g_main.p_LogMgr.Addlog("************" & ex.Message & "occured in Get a copy of dataset in callcenter", enmLogState.Mediume)
                    Return Nothing
                End Try
            End SyncLock
        End Get

    End Property
    ''' <summary>
    ''' Any exception, including a failed connection, leaves m_iMinDuration at 10.
    ''' </summary>
    Private Sub GetMinDuration()
        Try
            Dim SQL As New clsSQLConnection
            m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")

            Dim cm As New SqlCommand("Select DeleteMinCall from OfflineGeneralSetting ")
            cm.Connection = m_cn
            ' A query with no row converts Nothing to 0. A NULL value fails the conversion and
            ' falls into the catch, which sets 10.
            m_iMinDuration = cm.ExecuteScalar
        Catch ex As Exception
            m_iMinDuration = 10
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same query as All but keeps only the first 30 rows of its newest-first ordering.
    ''' </summary>
    Public Sub Top30()


        Dim strSql As String = SelectQuery("", False)
        ' String.Replace is case-sensitive and replaces every match. The non-archive query holds
        ' one "SELECT", so exactly one TOP 30 is inserted.
        strSql = strSql.Replace("SELECT", "SELECT TOP 30")
        Dim sq As SqlCommand = New SqlCommand(strSql)
        sq.CommandTimeout = 200

        Dim bRetry As Boolean = False
Retry:
        bRetry = False
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        ' With no connection the cache is left as it was and the method returns quietly.
        If sq.Connection Is Nothing Then
            Exit Sub
        End If
        SyncLock (m_lock)
            Try

                m_da.SelectCommand = sq
                ' Clear empties the tables but keeps their schema, so Fill loads into the same
                ' tables again.
                m_dsTotal.Clear()
                ' If Fill throws, m_dsTotal is already empty while m_Count keeps its earlier
                ' value.
                m_Count = m_da.Fill(m_dsTotal)

            Catch ex As Exception

                g_main.p_LogMgr.Addlog(ex.Message & "accured in Top30 CC ", enmLogState.Mediume)

            End Try
        End SyncLock
        If bRetry Then GoTo Retry

    End Sub

    ''' <summary>
    ''' Counts Status = 1 rows in the configured call center table. It returns -1 when there is no
    ''' connection or the query fails.
    ''' </summary>
    Public Function MessagesCount() As Long
        Dim cm As SqlCommand = New SqlCommand("Select count(*) as M FROM    " & g_main.Setting.strCallCenterTable & "  Where Status = 1  ")
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        cm.Connection = m_cn
        cm.CommandTimeout = 1000

        If cm.Connection Is Nothing Then Return -1
        Dim dr As SqlDataReader = Nothing
        Try
            dr = cm.ExecuteReader()
            ' COUNT(*) with no GROUP BY returns one row, so the 0 branch is only a guard.
            If dr.HasRows Then
                Dim lCount As Long
                dr.Read()
                lCount = dr("M")
                Return lCount
            Else
                Return 0
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " accoured in CC Count", enmLogState.Mediume)

            Return -1
        Finally
            ' Closes only the reader; m_cn stays open for the next method.
            If dr IsNot Nothing AndAlso dr.IsClosed = False Then
                dr.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Performs a full refresh of the cache. On an error whose message does not mention a missing
    ''' object, it asks the user whether to retry and loops back through the Retry label until the
    ''' user declines or the fill succeeds.
    ''' </summary>
    Public Sub All()
        Dim strSql As String = SelectQuery("", False)
        Dim sq As SqlCommand = New SqlCommand(strSql)
        ' This 5000 is overwritten with 200 inside the lock before Fill, so the fill runs with 200
        ' seconds.
        sq.CommandTimeout = 5000

        Dim bRetry As Boolean = False
Retry:
        Dim SQL As New clsSQLConnection
        m_cn = SQL.SimpleConnectToDB(m_cn, "NorvivexCo")
        sq.Connection = m_cn
        If sq.Connection Is Nothing Then
            Exit Sub
        End If
        SyncLock (m_lock)
            Try
                bRetry = False

                m_da.SelectCommand = sq
                sq.CommandTimeout = 200
                ' Runs while m_lock is held and on the same m_cn. A -1 result takes the else
                ' branch.
                If MessagesCount() > 100000 Then

                    m_dsTotal.Clear()
                    m_Count = m_da.Fill(m_dsTotal)
                Else
                    m_dsTotal.Clear()
                    m_Count = m_da.Fill(m_dsTotal)

                End If
                ' Reached only when Fill did not throw, so m_iMinDuration is refreshed only after
                ' a good load.
                GetMinDuration()
            Catch ex As Exception
                ' UCase makes the match case-insensitive. A missing-table error is only logged,
                ' without any prompt.
                If UCase((ex.Message)).Contains("INVALID OBJECT NAME") = False Then
                    If (MsgBox(ex.Message & vbCrLf & "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                        ' Closes m_cn so the next pass hands a closed connection to
                        ' SimpleConnectToDB.
                        m_cn.Close()
                        bRetry = True
                    End If
                End If
                m_iDef = Int32.MinValue
                m_iTotal = -1
                m_iManaged = -1
                g_main.p_LogMgr.Addlog("************" & ex.Message & " accured in Refresh All CC***********", enmLogState.Mediume)
            End Try
        End SyncLock
        ' The jump sits outside SyncLock, so the lock is released before reconnecting.
        If bRetry Then GoTo Retry
    End Sub

    ''' <summary>
    ''' Maps a direction and a missed flag to a label. For example, (0,1) gives "Missed", (0,0)
    ''' gives "InComming", (1,any) gives "OutComming", and any other direction gives "UnKnown".
    ''' </summary>
    Public Function GetCallType(ByVal iDirection As Integer, ByVal bmissed As Short) As String
        Dim s As String = ""

        Select Case iDirection
            Case 0
                If bmissed = 1 Then
                    s = "Missed"
                Else
                    s = "InComming"
                End If
            Case 1
                s = "OutComming"
            Case Else
                s = "UnKnown"
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Runs the caller's command through the shared adapter under m_lock. It fills a new DataSet,
    ''' separate from the cache, and returns Nothing after ShowError on failure.
    ''' </summary>
    Public Function Search(ByVal sq As SqlCommand) As DataSet
        SyncLock (m_lock)
            m_da.SelectCommand = sq
            Try

                Dim ds As New DataSet

                m_da.Fill(ds)
                Return ds
            Catch ex As Exception

                ShowError(ex.Message, "Search", enmLogState.Mediume)
                Return Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' This is the default property, so an instance can be indexed with (condition, allTables). It
    ''' selects Status = 1 rows that are not deleted. A non-empty condition is wrapped in
    ''' parentheses, so "Ext = 101" adds " and (Ext = 101)". When bInAllTable is True, the table
    ''' name comes from the last cmbActiveCallInfo item, and the text is rewritten by
    ''' MakeQueryForAllCallCenterMsgTable.
    ''' </summary>
    Default Public ReadOnly Property SelectQuery(ByVal strCodition As String, ByVal bInAllTable As Boolean, Optional ByVal bArchive As Boolean = True) As String
        Get
            Dim str As String = " SELECT [PhoneBookname] , [MessageID],[Co], [RawMessage],   [Status], [StartDate], [StartTime],   [Ext],  [Direction], [CallNumber],   [CallerID], [Ring], [Duration], [IsInternal],  [IsTransfer], [IsNotAnswer], [RelatedID],   [CallId], [Pals], [Comment],[PhonebookId]" & _
                            (" FROM " + IIf(bInAllTable, "CallCenterMessage_" + g_main.m_mdi.cmbActiveCallInfo.Items(g_main.m_mdi.cmbActiveCallInfo.Items.Count - 1), g_main.Setting.strCallCenterTable)) & _
                            (" WHERE (Status = 1) And ( IsDeleted = 0 or IsDeleted is null) " + IIf(strCodition.Length > 0, " and (" & strCodition & ")", ""))
            Dim str2 As String = ""
            If bInAllTable Then
                str2 = clsGeneralTools.MakeQueryForAllCallCenterMsgTable(gConnectionString.g_strConnectionString, str, "")
            Else
                str2 = str
            End If
            ' ORDER BY is appended after any rewrite, so results are always newest date, then
            ' newest time, first.
            Return str2 & " ORDER BY startdate DESC,starttime DESC "

        End Get
    End Property


    ''' <summary>
    ''' Loads the names of base tables that contain CallCenterMessage into m_CallCenterDtb, sorted
    ''' by name length descending and then alphabetically. It returns FillDataTable's success flag.
    ''' In LIKE the underscore matches any one character.
    ''' </summary>
    Public Function GetCallCenterMessageLists(ByRef con As SqlConnection) As Boolean
        Dim strErrMsg As String = ""

        Dim strQuery As String = "SELECT TABLE_NAME, len(table_name) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE'  and table_name LIKE '%CallCenterMessage_%' ORDER BY  len(table_name) desc, table_name "

        If m_CallCenterDtb Is Nothing Then
            m_CallCenterDtb = New DataTable
        End If

        ' Clearing only the rows keeps the columns from an earlier fill.
        m_CallCenterDtb.Rows.Clear()

        If MSISQL.clsGeneralTools.FillDataTable(gConnectionString.g_strConnectionString, strQuery, m_CallCenterDtb, strErrMsg, "") = True Then
            Return True
        Else

            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates the adapter and an empty set so All, Top30 and Search can Clear and Fill without
    ''' null checks.
    ''' </summary>
    Public Sub New()
        m_da = New SqlDataAdapter
        m_dsTotal = New DataSet
    End Sub

End Class
