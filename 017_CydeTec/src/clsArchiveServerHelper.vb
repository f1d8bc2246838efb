Imports System.Data.SqlClient
Imports MSISQL
Public Class clsArchiveServerHelper

    ''' <summary>
    ''' Shared connection field that most methods overwrite with the result of SimpleConnectToDB,
    ''' passing its current value in, and then close in their Finally blocks; the login-setting
    ''' methods use a local connection instead and leave this field alone.
    ''' </summary>
    Private m_con As SqlClient.SqlConnection = Nothing
    ''' <summary>
    ''' Helper whose SimpleConnectToDB supplies the connection used by all methods except
    ''' CheckTables, which creates its own clsSQLConnection.
    ''' </summary>
    Private m_sql As clsSQLConnection = Nothing
    ''' <summary>
    ''' One command object reused by the scheduler, path, time-shift, card and call-info methods;
    ''' each of them sets CommandText and Connection again before executing, because the previous
    ''' caller's settings are still on it.
    ''' </summary>
    Private m_command As SqlClient.SqlCommand = Nothing

    ''' <summary>
    ''' Each of the five dataset, adapter and builder groups is filled by GetTable; the public
    ''' adapter keeps its command builder so a caller can later push edits to the loaded dataset
    ''' back through that same adapter.
    ''' </summary>
    Public dtOfflineRecordServer As DataSet = Nothing
    Public daOfflineRecordServer As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Kept as a field so the generated insert, update and delete commands stay attached to
    ''' daOfflineRecordServer after GetTable returns.
    ''' </summary>
    Private cmbOfflineRecordServer As SqlClient.SqlCommandBuilder

    Public dtCallcenterMsgFormat As DataSet = Nothing
    Public daCallcenterMsgFormat As SqlClient.SqlDataAdapter
    Private cmbCallcenterMsgFormat As SqlClient.SqlCommandBuilder

    Public dtCallCenterMsgFilter As DataSet = Nothing
    Public daCallCenterMsgFilter As SqlClient.SqlDataAdapter
    Private cmbCallCenterMsgFilter As SqlClient.SqlCommandBuilder

    Public dtOfflineChannel As DataSet = Nothing
    Public daOfflineChannel As SqlClient.SqlDataAdapter
    Private cmbOfflineChannel As SqlClient.SqlCommandBuilder

    ''' <summary>
    ''' Shared by both scheduler table types in GetTable, so loading one scheduler kind replaces the
    ''' dataset and adapter of the other.
    ''' </summary>
    Public dtOfflineServiceScheduler As DataSet = Nothing
    Public daOfflineServiceScheduler As SqlClient.SqlDataAdapter
    Private cmbOfflineServiceScheduler As SqlClient.SqlCommandBuilder

    Public m_sc As clsUsers
    ''' <summary>
    ''' Creates adapters for four of the five groups; daOfflineServiceScheduler stays Nothing until
    ''' GetTable loads a scheduler table.
    ''' </summary>
    Sub New()
        m_sql = New clsSQLConnection
        m_command = New SqlCommand
        daOfflineRecordServer = New SqlDataAdapter
        daOfflineChannel = New SqlDataAdapter
        daCallCenterMsgFilter = New SqlDataAdapter
        daCallcenterMsgFormat = New SqlDataAdapter
        m_sc = New clsUsers
    End Sub
    ''' <summary>
    ''' Returns True only when a user table (xtype 'U') named OfflineCallInfo exists; a missing
    ''' connection or any error gives False.
    ''' </summary>
    Public Function CheckTables() As Boolean
        Try
            Dim sql As New clsSQLConnection
            ' The new connection is stored in m_con, so later methods start from the connection
            ' this check left behind.
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            If (m_con IsNot Nothing) Then
                Dim cmd As SqlClient.SqlCommand = New SqlCommand("Select *  from sysObjects Where name like 'OfflineCallInfo' and  xtype = 'U'  ", m_con)
                Dim dr As SqlDataReader = Nothing
                CheckTables = False
                Try
                    ' CloseConnection ties the connection's lifetime to the reader, so closing the
                    ' reader here or in Finally also closes m_con.
                    dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                    If dr.HasRows Then
                        CheckTables = True
                    End If
                    dr.Close()
                Catch ex As Exception
                    ShowError(ex.Message, "check Tables", enmLogState.Mediume)
                    Return False
                Finally
                    ' Covers the path where the read throws after the reader opened; closing it
                    ' here also releases the connection.
                    If (dr Is Nothing = False) Then
                        If (dr.IsClosed = False) Then
                            dr.Close()
                        End If
                    End If
                End Try
            End If
        Catch ex As Exception
            ShowError(ex.Message, "check outer Tables", enmLogState.Mediume)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes scheduler rows whose iId matches; True means the statement ran, even if no row
    ''' matched.
    ''' </summary>
    Public Function DelScheduler(iId As String) As Boolean
        Dim str As String = "Delete From  [dbo].[OfflineServiceScheduler] Where iId = @iId"
        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If
        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            ' A Nothing id is sent as an empty string rather than as a missing parameter.
            m_command.Parameters.AddWithValue("@iId", If(iId, ""))
            m_command.Connection = m_con
            m_command.ExecuteNonQuery()

            ' Finally still runs after this Return, so the connection is closed on success as well
            ' as on failure.
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        Finally
            Try
                ' Wrapped in its own Try so a failed or Nothing connection cannot replace the
                ' method's return value with a new exception.
                m_con.Close()
            Catch ex As Exception
            End Try

        End Try
        Return False

    End Function
    ''' <summary>
    ''' Inserts one active scheduler row (bActive 1) and returns 1 on success or -1 after logging
    ''' the error; the creator and editor are both the current user.
    ''' </summary>
    Public Function AddScheduler(iServerId As Integer, sStartTime As String, sStopTime As String, sWeekDay As String, sDes As String) As Integer
        ' The service id, user id and both timestamps are built into the SQL text, and
        ' Now.ToString follows the current culture's date format; only the times, weekday and
        ' description go in as parameters.
        Dim str As String = "INSERT INTO [dbo].[OfflineServiceScheduler]" &
        "([iServiceId] ,[chStartTime] ,[chStopTime] ,[iWeekDay] ,[bActive] ,[iCreatorUserId] ,[chCreationTime] ,[iEditorUserId] ,[chLastEditedTime] ,[chDes])" &
        " VALUES(" & iServerId.ToString & "," &
        "@sStartTime , @sStopTime , @sWeekDay ,1, " & g_main.m_SimpleSecurityManager.m_UserInfo.iId.ToString & ",'" &
        Now.ToString & "'," & g_main.m_SimpleSecurityManager.m_UserInfo.iId.ToString & ",'" &
        Now.ToString & "',@sDes )"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sStartTime", If(sStartTime, ""))
            m_command.Parameters.AddWithValue("@sStopTime", If(sStopTime, ""))
            m_command.Parameters.AddWithValue("@sWeekDay", If(sWeekDay, ""))
            m_command.Parameters.AddWithValue("@sDes", If(sDes, ""))
            m_command.Connection = m_con
            m_command.ExecuteNonQuery()
            Return 1
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        Finally
            Try
                m_con.Close()
            Catch ex As Exception
            End Try

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Updates times, weekday and description of the row with the given iId and stamps the current
    ''' user as editor; returns 1 on success and -1 after logging an error.
    ''' </summary>
    Public Function UpdateScheduler(iId As String, sStartTime As String, sStopTime As String, sWeekDay As String, sDes As String) As Integer
        ' Unlike AddScheduler, the edit stamp uses ToShortDateString, so chLastEditedTime holds a
        ' date with no time part.
        Dim str As String = "Update [dbo].[OfflineServiceScheduler]" &
        "Set [chStartTime] =" &
        "@sStartTime , [chStopTime] = @sStopTime , [iWeekDay] =@sWeekDay , [iEditorUserId] =" & g_main.m_SimpleSecurityManager.m_UserInfo.iId.ToString & ",[chLastEditedTime] = '" &
        Now.ToShortDateString & "',[chDes] =@sDes Where iId = @iId"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sStartTime", If(sStartTime, ""))
            m_command.Parameters.AddWithValue("@sStopTime", If(sStopTime, ""))
            m_command.Parameters.AddWithValue("@sWeekDay", If(sWeekDay, ""))
            m_command.Parameters.AddWithValue("@sDes", If(sDes, ""))
            m_command.Parameters.AddWithValue("@iId", If(iId, ""))
            m_command.Connection = m_con
            m_command.ExecuteNonQuery()
            Return 1
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        Finally
            Try
                m_con.Close()
            Catch ex As Exception
            End Try

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Returns the full file path of a call, or an empty string when the path is NULL or the lookup
    ''' fails.
    ''' </summary>
    Public Function GetFilePath(sCallID As String) As String
        ' The path is folder plus file name plus an extension chosen by SaveType; for example,
        ' SaveType 6 gives FileName plus '.MP3', while 3 or any value not listed falls to '.OUT'.
        ' The call-info table name comes from settings and is placed inside brackets.
        Dim str As String = "Select  p.Path + i.[FileName] + CASE i.SaveType WHEN 0 THEN '.BIN'  WHEN 1 THEN '.WAV' WHEN 2 THEN '.WAV' WHEN 4 THEN '.tif' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' ELSE '.OUT' END as Path  FROM [" & g_main.Setting.strCallInfoTable & "] i " & " inner join OfflinePath p " & " on  i.[LocationID] = p.[TF_Id]  " & " Where i.CallID = @sCallID"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sCallID", If(sCallID, ""))
            m_command.Connection = m_con
            ' With no matching call, ExecuteScalar returns Nothing, which IsDBNull does not catch;
            ' the ToString below then throws, and the Catch logs it before the final Return gives
            ' an empty string.
            Dim oPath As Object = m_command.ExecuteScalar()
            If IsDBNull(oPath) Then
                Return ""
            Else
                Return oPath.ToString
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        Finally
            Try
                m_con.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the absolute gap in seconds between the two clock readings stored in the newest
    ''' time-shift row, or the fallback value when there is no row or anything fails.
    ''' </summary>
    Public Function GetLastTimeShifting() As Integer
        Dim dr As SqlDataReader = Nothing
        ' Returned when the table is empty or when reading or parsing throws; the Catch below is
        ' empty, so such failures are not logged.
        Dim SecondDayOffset As Integer = 180
        Try
            If m_command Is Nothing Then
                m_command = New SqlCommand
            End If
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.Connection = m_con
            ' The highest iId is taken as the newest entry, so the most recent SetCCtimeShift
            ' insert is the one that counts.
            m_command.CommandText = "Select Top 1 chCCTime,chTVSTime from  tblCZ_CCTimeShift Order by iId Desc"
            dr = m_command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                Dim sCCTime As String = CStr(dr("chCCTime"))
                Dim sTVSTime As String = CStr(dr("chTVSTime"))
                dr.Close()

                ' Both values must be colon-separated hour, minute and second; fewer than three
                ' parts or non-numeric text throws, and the method returns the fallback value.
                Dim arrCCTime() As String = sCCTime.Split(":"c)
                Dim arrTVSTime() As String = sTVSTime.Split(":"c)
                Dim tvs_hour As Integer = Integer.Parse(arrTVSTime(0))
                Dim tvs_min As Integer = Integer.Parse(arrTVSTime(1))
                Dim tvs_second As Integer = Integer.Parse(arrTVSTime(2))

                Dim cc_hour As Integer = Integer.Parse(arrCCTime(0))
                Dim cc_min As Integer = Integer.Parse(arrCCTime(1))
                Dim cc_second As Integer = Integer.Parse(arrCCTime(2))
                ' Both times are put on today's date so that only the time of day is compared; an
                ' hour above 23 makes the constructor throw and leads to the fallback.
                Dim dtTVS As New DateTime(Now.Year, Now.Month, Now.Day, tvs_hour, tvs_min, tvs_second)
                Dim dtCC As New DateTime(Now.Year, Now.Month, Now.Day, cc_hour, cc_min, cc_second)
                Dim ts As TimeSpan = dtCC - dtTVS

                ' Worked example: CC 10:00:30 and TVS 09:58:00 differ by 150 seconds; Abs gives
                ' 150 whichever of the two clocks is ahead.
                Return CInt(Math.Abs(ts.TotalSeconds))
            End If

        Catch ex As Exception

        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try
        Return SecondDayOffset

    End Function

    ''' <summary>
    ''' Adds a new time-shift row instead of updating one, and GetLastTimeShifting reads the newest
    ''' row; returns False on any error without logging it.
    ''' </summary>
    Public Function SetCCtimeShift(chCCTime As String, chRecorderTime As String) As Boolean

        Dim str As String = "INSERT INTO [tblCZ_CCTimeShift]([chCCTime], [chTVSTime])" &
            "VALUES(@chCCTime, @chRecorderTime)"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@chCCTime", If(chCCTime, ""))
            m_command.Parameters.AddWithValue("@chRecorderTime", If(chRecorderTime, ""))
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.Connection = m_con
            m_command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks up a record server's id by its exact name; -1 means no row, a NULL id or an error.
    ''' </summary>
    Public Function GetRecordServerId(sRecordServerName As String) As Integer
        Dim str As String = "SELECT ServerId FROM OfflineRecordServers " &
            "WHERE ServerName =  @sRecordServerName"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If
        Try
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sRecordServerName", If(sRecordServerName, ""))
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.Connection = m_con
            Dim oServerId As Object = m_command.ExecuteScalar()
            If oServerId Is Nothing OrElse IsDBNull(oServerId) Then
                Return -1
            Else
                ' The Object result is converted to Integer on return.
                Return oServerId
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Finds a card by number within one record server, so the same card number under another
    ''' server is not matched; -1 means not found or an error.
    ''' </summary>
    Public Function GetCardId(sCardNum As String, iServerId As Integer) As Integer
        Dim str As String = "SELECT CardId FROM OfflineCard " &
            "WHERE RecordServerId = " & iServerId.ToString & " AND CardNum = @sCardNum"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If
        Try
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sCardNum", If(sCardNum, ""))
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.Connection = m_con
            Dim oCardId As Object = m_command.ExecuteScalar()
            If oCardId Is Nothing OrElse IsDBNull(oCardId) Then
                Return -1
            Else
                Return oCardId
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Uses its own command and connection rather than m_command and m_con, so it does not disturb
    ''' the shared state; it reads the connection string from the first row returned.
    ''' </summary>
    Public Function GetNorvivexLoginClientConnectionString() As String
        Dim str As String = "Select sConnectionString from LoginServerGeneralSetting"
        Dim cmd As SqlCommand = New SqlCommand(str)
        Dim cn As SqlConnection = Nothing
        Try
            cmd.CommandText = str
            cn = m_sql.SimpleConnectToDB(cn, "NorvivexCo")
            cmd.Connection = cn

            Dim oConnectionString As Object = cmd.ExecuteScalar()
            ' A NULL column gives an empty string; an error also gives an empty string after it is
            ' logged.
            If IsDBNull(oConnectionString) Then
                Return ""
            Else
                Return CStr(oConnectionString)
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in Get loginserver general setting", enmLogState.Mediume)
            Return ""
        Finally
            Try
                cn.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Returns an empty string on success and the exception message on failure, so callers must
    ''' test for an empty result rather than a Boolean.
    ''' </summary>
    Public Function SetNorvivexLoginClientConnectionString(sCon As String) As String
        ' No WHERE clause, so every row of the setting table gets the new connection string.
        Dim str As String = "Update LoginServerGeneralSetting set  sConnectionString = @sCon"
        Dim cmd As SqlCommand = New SqlCommand(str)
        Dim cn As SqlConnection = Nothing
        Try
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@sCon", If(sCon, ""))
            cn = m_sql.SimpleConnectToDB(cn, "NorvivexCo")
            cmd.Connection = cn
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in Set loginserver general setting", enmLogState.high)
            Return ex.Message
        Finally
            Try
                cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Sets a card's active flag; both lookups must succeed before the update runs, and a missing
    ''' server or card returns False without touching the database.
    ''' </summary>
    Public Function SetCardActivity(sRecordServerName As String, sCardNum As String, bIsActive As Boolean) As Boolean

        ' GetRecordServerId and GetCardId reuse m_command and m_con, so this method resets
        ' CommandText and Connection before its own update.
        Dim iServerId As Integer = GetRecordServerId(sRecordServerName)
        If iServerId < 0 Then
            Return False
        End If
        Dim iCardId As Integer = GetCardId(sCardNum, iServerId)
        If iCardId < 0 Then
            Return False
        End If
        ' Only 1 or 0 and the integer card id reach the SQL text, both taken from values already
        ' checked above.
        Dim str As String = " UPDATE OfflineCard SET iActive = " + IIf(bIsActive, "1", "0") + " WHERE CardId = " + iCardId.ToString

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Connection = m_con
            m_command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the IsProcessed value of a call, or -1 when it is NULL or the query fails; errors
    ''' are not logged.
    ''' </summary>
    Public Function GetIsProcessed(sCallID As String) As Integer
        Dim str As String = "SELECT  IsProcessed from " & g_main.Setting.strCallInfoTable & " Where CallID =  @sCallID"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sCallID", If(sCallID, ""))
            m_command.Connection = m_con
            Dim oIsProcessed As Object = m_command.ExecuteScalar()
            If IsDBNull(oIsProcessed) Then
                Return -1
            Else
                Return CInt(oIsProcessed)
            End If
        Catch ex As Exception
        Finally
            Try
                m_con.Close()
            Catch ex As Exception
            End Try

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Returns the Refrence column of a call as text, or an empty string when it is NULL or the
    ''' query fails; errors are not logged.
    ''' </summary>
    Public Function GetRefrence(sCallID As String) As String
        Dim str As String = "SELECT  Refrence from " & g_main.Setting.strCallInfoTable & " Where CallID =  @sCallID"

        If m_command Is Nothing Then
            m_command = New SqlCommand(str)
        End If

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            m_command.CommandText = str
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@sCallID", If(sCallID, ""))
            m_command.Connection = m_con
            Dim oRefrence As Object = m_command.ExecuteScalar()
            If IsDBNull(oRefrence) Then
                Return ""
            Else
                Return oRefrence.ToString
            End If
        Catch ex As Exception
        Finally
            Try
                m_con.Close()
            Catch ex As Exception
            End Try

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reports False when any setting row has EnableAutoAdjust set to 0, and True otherwise,
    ''' including when the table is empty or missing.
    ''' </summary>
    Public Function GetCCDecoderEnableAutoAdjust() As Boolean
        ' The filter returns a row only for a disabled setting, so the mere presence of a result
        ' decides the answer and its value is not read.
        Dim str As String = "SELECT  EnableAutoAdjust from CallCenterGeneralSetting WHERE EnableAutoAdjust = 0 "
        Dim Result As Boolean = True
        Dim cmd As SqlCommand = New SqlCommand(str)

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            cmd.Connection = m_con

            Dim oEnableAutoAdjust As Object = cmd.ExecuteScalar()
            If oEnableAutoAdjust Is Nothing OrElse IsDBNull(oEnableAutoAdjust) Then
                Result = True
            Else
                Result = False
            End If
        Catch ex As Exception
            ' Errors about a missing table are not logged, so a database without this setting
            ' table stays quiet and keeps the True default.
            If (ex.Message.Contains("Invalid object name") = False) Then
                g_main.p_LogMgr.Addlog(ex.Message & " in getting CallCenterGeneralSetting setting ", enmLogState.high)
            End If
        Finally
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Updates every row of the setting table; returns False on error, and a missing table is not
    ''' logged.
    ''' </summary>
    Public Function SetCCDecoderEnableAutoAdjust(EAT As Boolean) As Boolean
        Dim str As String = "UPDATE CallCenterGeneralSetting SET EnableAutoAdjust = " + IIf(EAT, "1", "0")
        Dim cmd As SqlCommand = New SqlCommand(str)

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            cmd.Connection = m_con

            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            If (ex.Message.Contains("Invalid object name") = False) Then
                g_main.p_LogMgr.Addlog(ex.Message & " in getting CallCenterGeneralSetting setting ", enmLogState.high)
            End If
            Return False
        Finally
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns a two-element Boolean array, archive flag first and recorder flag second, read from
    ''' the first setting row.
    ''' </summary>
    Public Function GetTA() As Array
        Dim str As String = "SELECT  * from tblCentralizerSetting "
        Dim Result As DataSet = New DataSet
        ' Both flags stay False when the table is empty, missing or unreadable.
        Dim Data() As Boolean = {False, False}
        Dim dr As SqlDataReader = Nothing
        Dim cmd As SqlCommand = New SqlCommand(str)

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            cmd.Connection = m_con

            dr = cmd.ExecuteReader()
            ' Only the first row is read, even if the table holds several.
            If dr.HasRows Then
                dr.Read()
                Data(0) = CBool(dr("bArchiveTA"))
                Data(1) = CBool(dr("bRecorderTA"))

                dr.Close()
            End If

        Catch ex As Exception
            If (ex.Message.Contains("Invalid object name") = False) Then
                g_main.p_LogMgr.Addlog(ex.Message & " in getting centralizer setting ", enmLogState.high)
            End If
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try
        Return Data
    End Function
    ''' <summary>
    ''' Writes both flags to every row of the centralizer setting table; returns False only if the
    ''' update throws.
    ''' </summary>
    Public Function SetTA(bTAArchive As Boolean, bTArecorder As Boolean) As Boolean
        Dim str As String = "Update tblCentralizerSetting Set bArchiveTA = " + IIf(bTAArchive, "1", "0") + " , bRecorderTA =  " + IIf(bTArecorder, "1", "0")
        Dim cmd As SqlCommand = New SqlCommand(str)

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            cmd.Connection = m_con

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If (ex.Message.Contains("Invalid object name") = False) Then
                g_main.p_LogMgr.Addlog(ex.Message & " in setting centralizer setting ", enmLogState.high)
            End If
            Return False
        Finally
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads a whole table into a new dataset with the adapter chosen by type and keeps the dataset
    ''' in the matching field; returns Nothing after logging an error.
    ''' </summary>
    Public Function GetTable(sTableName As String, type As enmSettingTableType, Optional sAdditional As String = "") As DataSet
        ' sAdditional is appended after the table name as raw SQL text, so it can carry a WHERE or
        ' ORDER BY clause; the table name is also used as given.
        Dim str As String = "SELECT * from " + sTableName + " " + sAdditional
        Dim ds As New DataSet
        Dim bResult As Boolean = False

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            ' Each branch replaces the adapter and command builder for its type, so edits on a
            ' dataset from an earlier call should not be saved through the new adapter.
            Select Case type
                Case enmSettingTableType.CallcenterMsgFormat
                    daCallcenterMsgFormat = New SqlDataAdapter(str, m_con)
                    cmbCallcenterMsgFormat = New SqlCommandBuilder(daCallcenterMsgFormat)
                    daCallcenterMsgFormat.Fill(ds)
                Case enmSettingTableType.CallcenterMsgFilter
                    daCallCenterMsgFilter = New SqlDataAdapter(str, m_con)
                    cmbCallCenterMsgFilter = New SqlCommandBuilder(daCallCenterMsgFilter)
                    daCallCenterMsgFilter.Fill(ds)
                Case enmSettingTableType.OfflineChannel
                    daOfflineChannel = New SqlDataAdapter(str, m_con)
                    cmbOfflineChannel = New SqlCommandBuilder(daOfflineChannel)
                    daOfflineChannel.Fill(ds)
                Case enmSettingTableType.OfflineServiceScheduler_Archive
                    daOfflineServiceScheduler = New SqlDataAdapter(str, m_con)
                    cmbOfflineServiceScheduler = New SqlCommandBuilder(daOfflineServiceScheduler)
                    daOfflineServiceScheduler.Fill(ds)
                ' Same adapter and builder as the archive scheduler branch; only the table name
                ' and extra clause tell the two apart.
                Case enmSettingTableType.OfflineServiceScheduler_Offline
                    daOfflineServiceScheduler = New SqlDataAdapter(str, m_con)
                    cmbOfflineServiceScheduler = New SqlCommandBuilder(daOfflineServiceScheduler)
                    daOfflineServiceScheduler.Fill(ds)
                Case Else
                    ' Any type not listed above, including unexpected enum values, goes to the
                    ' record-server adapter.
                    daOfflineRecordServer = New SqlDataAdapter(str, m_con)
                    cmbOfflineRecordServer = New SqlCommandBuilder(daOfflineRecordServer)
                    daOfflineRecordServer.Fill(ds)
            End Select
            bResult = True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in getting Tables " + sTableName, enmLogState.high)
        Finally
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try

        ' The dataset field is replaced only after a successful fill, so a failed load leaves the
        ' previous dataset in place.
        If bResult = True Then
            If type = enmSettingTableType.CallcenterMsgFormat Then
                dtCallcenterMsgFormat = ds
            ElseIf type = enmSettingTableType.CallcenterMsgFilter Then
                dtCallCenterMsgFilter = ds
            ElseIf type = enmSettingTableType.OfflineChannel Then
                dtOfflineChannel = ds
            ElseIf type = enmSettingTableType.OfflineServiceScheduler_Archive Then
                dtOfflineServiceScheduler = ds
            ElseIf type = enmSettingTableType.OfflineServiceScheduler_Offline Then
                dtOfflineServiceScheduler = ds
            Else
                dtOfflineRecordServer = ds
            End If
            Return ds
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Drops the table named by the argument; returns an empty string on success or the exception
    ''' message on failure.
    ''' </summary>
    Public Function DropMorgue(name As String) As String
        ' The name is concatenated straight into the statement, so it must already be a valid
        ' table name, brackets included if it needs them.
        Dim str As String = "Drop Table " + name
        Dim cmd As SqlCommand = New SqlCommand(str)

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            cmd.Connection = m_con

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in setting centralizer setting ", enmLogState.high)
            Return ex.Message
        Finally
            If m_con IsNot Nothing AndAlso m_con.State = ConnectionState.Open Then
                m_con.Close()
            End If
        End Try
        Return ""
    End Function

End Class
