Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Globalization


''' <summary>
''' Records and reads a per-call play log in tblPlayLog, and updates call rows in the table named by
''' clsRenmeTro.m_sTableName. AddPlayedLogs inserts one log row stamped with the current user, local
''' IP and both Gregorian and Persian dates, then calls UpdatePlayed to flag the call as played.
''' GetLogs reads the log rows of one call with up to three queries, filtered to the users the
''' current user can access, and merges them into a single table. AllUsers and GetSystemNames supply
''' user lists, and UpdateOfflineCallInfo writes a phone book id and name to one call or to every
''' call sharing its numbers. Most methods share m_con and pass it back through
''' sql.SimpleConnectToDB before each use.
''' </summary>
Public Class clsPlayedLog
    Public sql As New NorvivexSecurityManager.clsSQLConnection
    ''' <summary>
    ''' Shared connection; every method that uses it passes it to SimpleConnectToDB and keeps the
    ''' returned object, so callers need not open it first.
    ''' </summary>
    Public m_con As System.Data.SqlClient.SqlConnection = Nothing
    ''' <summary>
    ''' Used only by AddPlayedLogs to build the Persian date stored in chDateP.
    ''' </summary>
    Dim m_p As New PersianCalendar
    Dim tbUsers As New DataTable


    ''' <summary>
    ''' Has no Try, so database errors reach the caller; otherwise it always returns True. Every
    ''' number argument must be non-Nothing because .Length is read on each.
    ''' </summary>
    Public Function UpdateOfflineCallInfo(ByVal sCallId As String, ByVal iId As Integer, ByVal chName As String, ByVal chTel1 As String, _
     ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, ByVal chTel6 As String, _
     ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, ByVal chMobile As String, _
     ByVal chFax As String, ByVal bAll As Boolean) As Boolean


        ' The SET text is kept without a WHERE clause so the second, wider update can reuse it.
        ' iId is written into the text while the name goes in as a parameter.
        Dim sUpdate As String = "Update " + clsRenmeTro.m_sTableName + " Set PhoneBookId = " + iId.ToString + ", PhoneBookName = @PhoneBookName "
        m_con = sql.SimpleConnectToDB(m_con)
        ' The same command object is reused for the second update, so @PhoneBookName (and @CallId)
        ' stay attached to it.
        Dim comm As New SqlClient.SqlCommand(sUpdate + " Where CallId= @CallId ", m_con)
        comm.Parameters.AddWithValue("@PhoneBookName", chName)
        comm.Parameters.AddWithValue("@CallId", sCallId)
        comm.ExecuteNonQuery()

        ' Without bAll, only the single row for sCallId is changed.
        If Not bAll Then
            Return True
        End If

        Dim sWhere As String = ""

        ' Each non-empty number adds a bracketed group testing four number columns, and groups are
        ' joined with OR. For example, chTel1 "123" and chMobile "456" give "(… = @Tel1 …) or (… =
        ' @Mobile …)".
        If chTel1.Length > 0 Then
            sWhere += " ( CallNumbers = @Tel1 or CallerID = @Tel1 or OfflineTone = @Tel1 or OfflineCid = @Tel1 ) "
            comm.Parameters.AddWithValue("@Tel1", chTel1)
        End If

        If chTel2.Length > 0 Then
            ' The separator is added only once a group exists, so the clause never starts with
            ' "or".
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel2 or CallerID = @Tel2 or OfflineTone = @Tel2 or OfflineCid = @Tel2 ) "
            comm.Parameters.AddWithValue("@Tel2", chTel2)
        End If

        If chTel3.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel3 or CallerID = @Tel3 or OfflineTone = @Tel3 or OfflineCid = @Tel3 ) "
            comm.Parameters.AddWithValue("@Tel3", chTel3)
        End If

        If chTel4.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel4 or CallerID = @Tel4 or OfflineTone = @Tel4 or OfflineCid = @Tel4 ) "
            comm.Parameters.AddWithValue("@Tel4", chTel4)
        End If

        If chTel5.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel5 or CallerID = @Tel5 or OfflineTone = @Tel5 or OfflineCid = @Tel5 ) "
            comm.Parameters.AddWithValue("@Tel5", chTel5)
        End If

        If chTel6.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel6 or CallerID = @Tel6 or OfflineTone = @Tel6 or OfflineCid = @Tel6 ) "
            comm.Parameters.AddWithValue("@Tel6", chTel6)
        End If

        If chTel7.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel7 or CallerID = @Tel7 or OfflineTone = @Tel7 or OfflineCid = @Tel7 ) "
            comm.Parameters.AddWithValue("@Tel7", chTel7)
        End If

        If chTel8.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel8 or CallerID = @Tel8 or OfflineTone = @Tel8 or OfflineCid = @Tel8 ) "
            comm.Parameters.AddWithValue("@Tel8", chTel8)
        End If

        If chTel9.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel9 or CallerID = @Tel9 or OfflineTone = @Tel9 or OfflineCid = @Tel9 ) "
            comm.Parameters.AddWithValue("@Tel9", chTel9)
        End If

        If chTel10.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Tel10 or CallerID = @Tel10 or OfflineTone = @Tel10 or OfflineCid = @Tel10 ) "
            comm.Parameters.AddWithValue("@Tel10", chTel10)
        End If

        If chMobile.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Mobile or CallerID = @Mobile or OfflineTone = @Mobile or OfflineCid = @Mobile ) "
            comm.Parameters.AddWithValue("@Mobile", chMobile)
        End If

        If chFax.Length > 0 Then
            If sWhere.Length > 0 Then
                sWhere += " or "
            End If
            sWhere += " ( CallNumbers = @Fax or CallerID = @Fax or OfflineTone = @Fax or OfflineCid = @Fax ) "
            comm.Parameters.AddWithValue("@Fax", chFax)
        End If

        ' When all twelve numbers are empty, no second statement runs; the SET text has no WHERE
        ' clause of its own and would otherwise reach every row.
        If sWhere.Length > 0 Then
            sUpdate = sUpdate + " Where " + sWhere
            comm.CommandText = sUpdate
            comm.ExecuteNonQuery()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns each distinct chSystemUserName followed by "~", for example "A~B~". It returns an
    ''' empty string when there are no rows or when anything fails.
    ''' </summary>
    Function GetSystemNames() As String
        Dim r As SqlClient.SqlDataReader = Nothing
        Try
            Dim sNames As String
            Dim con As SqlClient.SqlConnection = Nothing
            con = sql.SimpleConnectToDB(con)

            Dim sSelect As String = "select chSystemUserName from tblplaylog l  group by l.chSystemUserName"
            Dim comm As New SqlClient.SqlCommand(sSelect, con)
            ' CloseConnection makes closing the reader also close the local connection, which is
            ' never stored in m_con.
            r = comm.ExecuteReader(CommandBehavior.CloseConnection)
            sNames = ""
            If r.HasRows Then
                While r.Read()
                    sNames += r("chSystemUserName") + "~"

                End While
            End If
            r.Close()
            Return sNames

        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Fills tb with Id, NickName and iLevel, ordered by NickName. It returns False when no
    ''' connection is obtained or the fill fails.
    ''' </summary>
    Public Function AllUsers(ByRef tb As System.Data.DataTable, ByVal iUser As Integer) As Boolean
        m_con = sql.SimpleConnectToDB(m_con)

        Try

        Catch ex As Exception

        End Try
        If m_con Is Nothing Then
            Return False
        End If

        ' AND binds tighter than OR, so the later "Id <> 1" only narrows the NOT IN branch. The
        ' row whose id equals iUser is always kept. Users holding a USERPARENT object with
        ' iAccessLevel other than 1 are dropped.
        Dim comm As New SqlClient.SqlCommand(" SELECT [Id], [NickName],[iLevel]  FROM [User] Where [id] = " + iUser.ToString + " or [Id] not in " & _
        " ( Select Id From [User] u Inner join tblSecurityObjects obj " & _
        " On obj.iUserid = u.id Where obj.chObjectName = 'USERPARENT' And  iAccessLevel <> 1 ) ", m_con)
        ' User 1 is excluded unless the caller is user 1 itself.
        If Not (iUser = 1) Then
            comm.CommandText += " And [Id] <>  1 "
        End If
        comm.CommandText += " Order by NickName "

        Dim da As New SqlClient.SqlDataAdapter
        da.SelectCommand = comm
        ' tb is ByRef: a new table is handed back when none is given, and an existing one is
        ' cleared so repeated calls do not append.
        If tb Is Nothing Then
            tb = New System.Data.DataTable
        End If
        tb.Clear()
        Try
            da.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' stypes is appended raw right after the CallId condition, so it must be empty or begin with
    ''' its own "and". The result merges Contact Manager rows (bContact), other-project rows (bIMS)
    ''' and project 5 rows, each set newest first.
    ''' </summary>
    Function GetLogs(ByRef dtb As DataTable, ByVal sGuid As String, ByVal bContact As Boolean, ByVal bIMS As Boolean, ByVal stypes As String, ByVal iUserId As Integer) As Boolean
        Try
            Dim users As New NorvivexSecurityManager.clsUsers

            tbUsers.Clear()
            users.AllAccessibleUsers(clsRenmeTro.m_iUserId)

            Dim dap As New SqlDataAdapter


            Dim sTextWhere As String = ""
            ' ORs one test per accessible user; ids 3 and 7 give " p.[iUserId] = 3 Or  p.[iUserId]
            ' = 7".
            For i As Integer = 0 To users.m_Users.Count - 1
                If sTextWhere.Length > 0 Then
                    sTextWhere += " Or "
                End If
                sTextWhere += " p.[iUserId] = " + users.m_Users(i).iId.ToString

            Next

            ' With no accessible users, the filter falls back to the current user alone, so the
            ' filter is never empty.
            If sTextWhere.Length = 0 Then
                sTextWhere += " p.iUserid = " + clsRenmeTro.m_iUserId.ToString
            End If

            ' This query covers project code 1, aliasing columns so all three result sets share
            ' names. Merge adds any column present in only one of them.
            Dim sSelect As String = "Select p.[chSystemUserName] as SystemUserName,s.[NickName] , s.[NickName] + ': ' + CASE p.[iProjectCd] WHEN 1 THEN 'Contact Manager' WHEN 1000 THEN 'Cartables' ELSE 'IMS' END  as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd] as iProjectCd, p.[iType] As iType , CASE p.[bProfPlay] WHEN 1 THEN 'Professional play' ELSE 'Simple Play' END as PlayType, p.[chIP] as IP,p.[chDateG] as GregorianDate ,p.[chComment] as chComment  " + _
            " From  tblPlayLog p inner join [User] s on s.Id = p.iUserId " + _
            " where p.iProjectCd = 1 " + _
            " and Callid = @CallId " + stypes + _
            IIf(sTextWhere.Length > 0, " And ( " + sTextWhere + " ) ", "") + _
            " order by p.[chDateP] DESC,p.[chTime] DESC"

            m_con = sql.SimpleConnectToDB(m_con)
            Dim comm As New SqlClient.SqlCommand(sSelect, connection:=m_con)
            comm.Parameters.AddWithValue("@CallId", sGuid)

            dap.SelectCommand = comm
            If dtb Is Nothing Then
                dtb = New DataTable
            End If

            ' When bContact is false, this query is not run and dtb is left as passed in.
            If bContact Then
                dap.Fill(dtb)
            End If
            ' This query covers every project code other than 1; the user label reads 'IMS' for
            ' each of them.
            sSelect = "Select p.[chSystemUserName] as SystemUserName, s.[NickName] + ': ' + CASE p.[iProjectCd] WHEN 1 THEN 'Contact Manager' ELSE 'IMS' END  as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd],   p.[iType] As iType , CASE p.[bProfPlay] WHEN 1 THEN 'Professional play' ELSE 'Simple Play' END as PlayType,p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment  " + _
            "From  tblPlayLog p inner join [User] s on s.Id = p.iUserId  " + _
            "where p.iProjectCd <> 1 and Callid = @CallId " + stypes + _
            IIf(sTextWhere.Length > 0, " And ( " + sTextWhere + " ) ", "") + _
            " order by p.[chDateP] DESC,p.[chTime] DESC"

            comm.CommandText = sSelect

            dap.SelectCommand = comm
            Dim dtbIMS As New DataTable
            If bIMS Then
                dap.Fill(dtbIMS)
            End If

            ' Without bContact, the caller's table is replaced by dtbIMS, which stays empty if
            ' bIMS is also false.
            If bContact Then
                dtb.Merge(dtbIMS)
            Else
                dtb = dtbIMS
            End If

            ' No join with [User] here; every row gets the fixed UserName 'JalbeRix' and PlayType
            ' 'AutoCartable'. This query runs whatever bContact and bIMS are.
            sSelect = "Select p.[chSystemUserName] as SystemUserName, 'JalbeRix' as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd],   p.[iType] As iType , 'AutoCartable' as PlayType,p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment  " + _
               "From  tblPlayLog p where p.iProjectCd = 5 and p.Callid = @CallId " + stypes + _
               IIf(sTextWhere.Length > 0, " And ( " + sTextWhere + " ) ", "") + _
               " order by p.[chDateP] DESC,p.[chTime] DESC"

            comm.CommandText = sSelect

            dap.SelectCommand = comm
            Dim dtbAutoCartable As New DataTable
            dap.Fill(dtbAutoCartable)

            dtb.Merge(dtbAutoCartable)

            Return True


        Catch ex As Exception
            ' Any error yields False, and dtb may already hold the rows merged so far.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets played = 1 on the call's row and returns True only if at least one row changed, so an
    ''' unknown call id gives False.
    ''' </summary>
    Private Function UpdatePlayed(ByVal sGuid As String, ByVal bProfPlay As Boolean) As Boolean
        Try
            m_con = sql.SimpleConnectToDB(m_con)
            Dim comm As New SqlCommand("Update " + clsRenmeTro.m_sTableName + " set played = 1 where callid = @CallId", connection:=m_con)
            comm.Parameters.AddWithValue("@CallId", sGuid)
            If comm.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function getIP() As String
        Try
            ' Takes the first address DNS lists for this machine's name, which may be IPv4 or IPv6
            ' depending on resolver order. Any failure falls back to the loopback literal.
            Return System.Net.Dns.GetHostAddresses(My.Computer.Name)(0).ToString
        Catch ex As Exception
            Return "127.0.0.1"
        End Try

    End Function

    ''' <summary>
    ''' The log row is inserted before the played flag is set. The result is UpdatePlayed's, so
    ''' False can mean the log row was written but no call row matched.
    ''' </summary>
    Public Function AddPlayedLogs(ByVal sGuid As String, ByVal bProfPlay As Boolean, ByVal iType As enmCallInfoActionType, ByVal chComment As String) As Boolean
        Try
            m_con = sql.SimpleConnectToDB(m_con)
            ' One snapshot of Now keeps the Gregorian date, time and Persian date consistent with
            ' each other.
            Dim dtNow As DateTime = Now
            ' Month, day, hour, minute and second are zero-padded, so month 3 gives "03" and the
            ' strings sort correctly as text, as GetLogs relies on when ordering.
            Dim sGDate As String = dtNow.Year.ToString + "/" + dtNow.Month.ToString("00") + "/" + dtNow.Day.ToString("00")
            Dim sTime As String = dtNow.Hour.ToString("00") + ":" + dtNow.Minute.ToString("00") + ":" + dtNow.Second.ToString("00")
            ' The Persian date comes from the same instant in the same year/MM/dd shape.
            Dim sPDate As String = m_p.GetYear(dtNow).ToString + "/" + m_p.GetMonth(dtNow).ToString("00") + "/" + _
            m_p.GetDayOfMonth(dtNow).ToString("00")

            ' The enum is converted to its integer value so it can be written into the SQL text.
            Dim iiType As Integer = iType

            ' iProjectCd is fixed at 1, so these rows are returned by the first, Contact Manager,
            ' query in GetLogs. bProfPlay is stored as 1 or 0.
            Dim comm As New SqlCommand("INSERT INTO  [tblPlayLog] ( [chSystemUserName], [chUserName],[iUserId], [chIP], [CallId], [chDateP], [chDateG], [chTime],[bProfPlay],[iProjectCd],[iType],[chComment]) " + _
            "VALUES( @SystemUserName , @UserName ," + clsRenmeTro.m_iUserId.ToString + " , @IP , @CallId , @DateP , @DateG , @Time ," + IIf(bProfPlay, "1", "0") + ",1," + iiType.ToString + ", @Comment )", connection:=m_con)
            comm.Parameters.AddWithValue("@SystemUserName", My.User.Name)
            comm.Parameters.AddWithValue("@UserName", clsRenmeTro.m_sUserName)
            comm.Parameters.AddWithValue("@IP", getIP())
            comm.Parameters.AddWithValue("@CallId", sGuid)
            comm.Parameters.AddWithValue("@DateP", sPDate)
            comm.Parameters.AddWithValue("@DateG", sGDate)
            comm.Parameters.AddWithValue("@Time", sTime)
            comm.Parameters.AddWithValue("@Comment", chComment)
            comm.ExecuteNonQuery()


            ' Runs only after the insert succeeded; an insert failure jumps to the Catch and
            ' returns False without touching the call row.
            Return UpdatePlayed(sGuid, bProfPlay)
        Catch ex As Exception
            Return False
        End Try


    End Function

End Class
