' Adds one row per detected code to tblPlayLog over a connection that the caller opens and owns.
' The row records the Gregorian and Persian dates, the time, the Windows user name and a comment
' that contains the code. One SqlCommand is reused for every call, so its parameters are cleared
' each time.
Imports System.Data.SqlClient


Public Class CUsedLogs
    Dim m_PersianCalendar As New System.Globalization.PersianCalendar
    Private cmd As SqlCommand = New SqlCommand


    Public Function AddLog(ByVal gId As String, ByVal strDtmf As String, ByRef con As SqlConnection) As Boolean
        Try
            ' Month and day are padded to two digits, so month 4, day 3 gives "/04/03", unlike the
            ' unpadded forms used by CLogEvent.
            Dim strDate As String = Now.Year.ToString + "/" + Now.Month.ToString("00") + "/" + Now.Day.ToString("00")
            Dim strTime As String = Now.Hour.ToString("00") + ":" + Now.Minute.ToString("00") + ":" + Now.Second.ToString("00")
            Dim strPersianDate As String = m_PersianCalendar.GetYear(Now).ToString + "/" + m_PersianCalendar.GetMonth(Now).ToString("00") + "/" _
                + m_PersianCalendar.GetDayOfMonth(Now).ToString("00")
            ' Only the values that change are parameters. The user name, id 1, the loopback
            ' address and the trailing numeric columns are the same in every row.
            cmd.CommandText = "INSERT INTO  [tblPlayLog] ( [chSystemUserName], [chUserName],[iUserId]," _
                & " [chIP], [CallId], [chDateP], [chDateG], [chTime],[bProfPlay],[iProjectCd],[iType],[chComment])" _
                & " VALUES( @chSystemUserName , '" & "OfflineProcess" & "' ,1 ,'" + "127.0.0.1" _
                & "' , @CallId , @chDateP , @chDateG , @chTime,0,5,2, @chComment )"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@chSystemUserName", If(My.User.Name, ""))
            cmd.Parameters.AddWithValue("@CallId", If(gId, ""))
            cmd.Parameters.AddWithValue("@chDateP", strPersianDate)
            cmd.Parameters.AddWithValue("@chDateG", strDate)
            cmd.Parameters.AddWithValue("@chTime", strTime)
            cmd.Parameters.AddWithValue("@chComment", "This File Added automatically by JalbeRix by Detect this code:" + strDtmf + " ")

            cmd.Connection = con
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ' Any failure, such as a closed connection, comes back as False, so callers must check
            ' the result.
            Return False
        End Try
    End Function



End Class
