Imports System.Data
Imports System.Data.SqlClient
Imports System.Net

''' <summary>
''' Writes one tblPlayLog row per playback through AddPlayedLogs, which then flags the call through
''' UpdatePlayed. GetLogs reads those rows back for a single CallId.
''' </summary>
Public Class clsPlayedLog
    Public sql As New clsSQLConnection
    ''' <summary>
    ''' A connection reused by GetLogs, UpdatePlayed and AddPlayedLogs. GetSystemNames uses its own
    ''' local one instead.
    ''' </summary>
    Public m_con As SqlConnection = Nothing
    ''' <summary>
    ''' Supplies the year, month and day written to chDateP.
    ''' </summary>
    Private m_PersianCal As New System.Globalization.PersianCalendar

    ''' <summary>
    ''' Returns every distinct chSystemUserName, each followed by "~", so names A and B give "A~B~".
    ''' It returns "" when there are no rows or on error.
    ''' </summary>
    Public Function GetSystemNames() As String
        Dim dataReaderSystemUsers As SqlDataReader = Nothing
        Try
            Dim cnnSystemUsers As SqlConnection = Nothing
            Dim strQuery As String

            cnnSystemUsers = sql.SimpleConnectToDB(cnnSystemUsers, "NorvivexCo")
            strQuery = "select chSystemUserName from tblplaylog l  group by l.chSystemUserName"
            Dim CM As SqlCommand = New SqlCommand(strQuery, cnnSystemUsers)
            ' CloseConnection makes closing the reader also close the local connection.
            dataReaderSystemUsers = CM.ExecuteReader(CommandBehavior.CloseConnection)
            Dim str As String = ""
            If dataReaderSystemUsers.HasRows Then
                While dataReaderSystemUsers.Read()
                    str += dataReaderSystemUsers("chSystemUserName") + "~"
                End While
            End If
            dataReaderSystemUsers.Close()

            Return str
        Catch ex As Exception
            If dataReaderSystemUsers IsNot Nothing Then dataReaderSystemUsers.Close()
            g_main.p_LogMgr.Addlog(ex.Message & " in gettting system names", enmLogState.high)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Collects play log rows for one CallId from three queries: project 1 rows when bContact is
    ''' set, other projects when bIMS is set, and project 5 rows every time. stypes is spliced into
    ''' the WHERE clause right after the CallId test, so it must be empty or a fragment that
    ''' continues that clause.
    ''' </summary>
    Public Function GetLogs(ByRef dtb As DataTable, ByVal sGuid As String, ByVal bContact As Boolean, ByVal bIMS As Boolean, ByVal stypes As String) As Boolean
        Try
            Dim strQuery As String
            Dim daILogs As SqlDataAdapter

            daILogs = New SqlDataAdapter
            strQuery = "Select p.[chSystemUserName] as SystemUserName,s.[NickName] , s.[NickName] + ': ' + " & _
                        "CASE p.[iProjectCd] " & _
                "WHEN 1 THEN 'Contact Manager' " & _
                "WHEN 1000 THEN 'Cartables' " & _
                "ELSE 'IMS' " & _
            "END  as UserName ," & _
            " p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd] as iProjectCd, " & _
            "p.[iType] As iType , " & _
            "CASE p.[bProfPlay] WHEN 1 THEN 'Professional play'" & _
            " ELSE 'Simple Play' END as PlayType, " & _
            "p.[chIP] as IP,p.[chDateG] as GregorianDate ,p.[chComment] as chComment " & _
            " From  tblPlayLog p inner join [User] s on s.Id = p.iUserId " & _
            " where p.iProjectCd = 1 " & _
            " and CallId = @CallId " & stypes & _
            " order by p.[chDateP] DESC,p.[chTime] DESC"

            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim CS As SqlCommand = New SqlCommand(strQuery, m_con)
            ' If(sGuid, "") turns Nothing into an empty string, so the parameter always has a
            ' value.
            CS.Parameters.AddWithValue("@CallId", If(sGuid, ""))
            daILogs.SelectCommand = CS
            If dtb Is Nothing Then
                dtb = New DataTable
            End If
            If bContact Then
                ' Fill appends to whatever rows the caller's table already holds.
                daILogs.Fill(dtb)
            End If
            strQuery = "Select p.[chSystemUserName] as SystemUserName, " & _
                    "s.[NickName] + ': ' + " & _
         "CASE p.[iProjectCd] " & _
         "WHEN 1 THEN 'Contact Manager' " & _
         "ELSE 'IMS' " & _
     "END  as UserName ," & _
     " p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd], " & _
     "  p.[iType] As iType , " & _
     "CASE p.[bProfPlay] WHEN 1 THEN 'Professional play'" & _
     " ELSE 'Simple Play' END as PlayType," & _
     "p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment " & _
     " From  tblPlayLog p inner join [User] s on s.Id = p.iUserId " & _
     " where p.iProjectCd <> 1" & _
     " and CallId = @CallId " & stypes & _
     " order by p.[chDateP] DESC,p.[chTime] DESC"

            ' The same command and its @CallId parameter are reused; only the text changes.
            CS.CommandText = strQuery
            daILogs.SelectCommand = CS
            Dim dtbIMS As New DataTable
            If bIMS Then
                daILogs.Fill(dtbIMS)
            End If

            ' dtb is ByRef, so without bContact the caller receives dtbIMS itself. That table is
            ' empty when bIMS is also False.
            If bContact Then
                dtb.Merge(dtbIMS)
            Else
                dtb = dtbIMS
            End If

            strQuery = "Select p.[chSystemUserName] as SystemUserName," & _
        " 'JalbeRix' as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd], " & _
 "  p.[iType] As iType , 'AutoCartable' as PlayType," & _
 "p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment " & _
 " From  tblPlayLog p where p.iProjectCd = 5" & _
" and p.CallId = @CallId " & stypes & _
 " order by p.[chDateP] DESC,p.[chTime] DESC"

            CS.CommandText = strQuery
            daILogs.SelectCommand = CS
            ' This third query has no join to [User], so its rows carry the fixed UserName text
            ' instead of a nickname.
            Dim dtbAction As New DataTable
            daILogs.Fill(dtbAction)
            dtb.Merge(dtbAction)

            ' Returns True even when all three fills found nothing.
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in Get played logs", enmLogState.high)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets played = 1 for the CallId in the configured call info table. It returns True only when
    ''' at least one row changed.
    ''' </summary>
    Private Function UpdatePlayed(ByVal sGuid As String, ByVal bProfPlay As Boolean) As Boolean
        Try
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim CM As SqlCommand = New SqlCommand("Update " & g_main.Setting.strCallInfoTable & " set played = 1 where CallId = @CallId", m_con)
            CM.Parameters.AddWithValue("@CallId", If(sGuid, ""))
            If CM.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in updateplayed", enmLogState.high)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the first address DNS lists for this machine, which may be IPv4 or IPv6. An empty list
    ''' or a lookup error yields the loopback text.
    ''' </summary>
    Private Function getIP() As String
        Try
            Return Dns.GetHostAddresses(My.Computer.Name)(0).ToString
        Catch ex As Exception
            Return "127.0.0.1"
        End Try
    End Function

    ''' <summary>
    ''' Returns True without writing when the user's bLogActivity is off. Otherwise it inserts a row
    ''' with a Gregorian date, a Persian date and a zero-padded time (9:07:03 becomes "09:07:03"),
    ''' then returns UpdatePlayed's result.
    ''' </summary>
    Public Function AddPlayedLogs(ByVal sGuid As String, ByVal bProfPlay As Boolean, ByVal iType As enmCallInfoActionType, ByVal chComment As String) As Boolean
        Try
            If g_main.m_SimpleSecurityManager.m_UserInfo.bLogActivity = False Then
                Return True
            End If

            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim sDateG As String = Now.Year.ToString & "/" & Now.Month.ToString("00") & "/" & Now.Day.ToString("00")
            Dim sTime As String = Now.Hour.ToString("00") & ":" & Now.Minute.ToString("00") & ":" & Now.Second.ToString("00")
            Dim sDateP As String = m_PersianCal.GetYear(Now).ToString & "/" & m_PersianCal.GetMonth(Now).ToString("00") & "/" & m_PersianCal.GetDayOfMonth(Now).ToString("00")

            Dim IT As Integer = iType
            ' The fallback name is kept when My.User.Name throws or is longer than 50 characters.
            ' Quotes are stripped from whichever name is used.
            Dim sSystemUserName As String = "Seven"
            Try
                sSystemUserName = My.User.Name
                If sSystemUserName.Length > 50 Then sSystemUserName = "Seven"
                sSystemUserName = sSystemUserName.Replace("'", "").Replace("""", "")
            Catch ex As Exception

            End Try
            ' The user id, IP, dates, time, play flag and project code 1 go in as literal text;
            ' names, CallId and comment go in as parameters. Project code 1 puts these rows in
            ' GetLogs' first query.
            Dim CM As SqlCommand = New SqlCommand( _
                                                      "INSERT INTO  [tblPlayLog] ( [chSystemUserName], [chUserName],[iUserId], [chIP], [CallId], [chDateP], [chDateG], " & _
                                                     "[chTime],[bProfPlay],[iProjectCd],[iType],[chComment]) " & _
                                                      "VALUES( @SystemUserName , @UserName ," & g_main.m_SimpleSecurityManager.m_UserInfo.iId.ToString & " , '" & getIP() & "' , @CallId , '" & _
                                                      sDateP & "' , '" & sDateG & "' , '" & _
                                                      sTime & "'," & IIf(bProfPlay, "1", "0") & ",1," & IT.ToString & ", @Comment )", m_con)
            CM.Parameters.AddWithValue("@SystemUserName", If(sSystemUserName, ""))
            CM.Parameters.AddWithValue("@UserName", If(g_main.m_SimpleSecurityManager.m_UserInfo.sUserName, ""))
            CM.Parameters.AddWithValue("@CallId", If(sGuid, ""))
            CM.Parameters.AddWithValue("@Comment", If(chComment, ""))
            CM.ExecuteNonQuery()
            ' A False here can follow a completed insert, because only the update's outcome is
            ' returned.
            Return UpdatePlayed(sGuid, bProfPlay)


        Catch ex As Exception
            ' Failures go through ShowError instead of the log manager.
            ShowError(ex.Message, "AddPlaylog in sql", enmLogState.Mediume)
            Return False
        End Try
    End Function


End Class
