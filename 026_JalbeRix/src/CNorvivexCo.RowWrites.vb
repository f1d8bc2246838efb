''' <summary>
''' The rows the offline process adds or updates: log events, fax rows, black-list numbers, the
''' built-in cartables and the processed call.
''' </summary>
Partial Public Class CNorvivexCo

    Public Function AddRowInLog(ByVal v As CLog.CValue) As Boolean
        Try
            TestConnection()
            Dim cm As New SqlClient.SqlCommand("INSERT INTO OfflineLogEvent (Version, ProgramName, LogDate, LogTime, LogOption, LogEvent) VALUES (@Version, @ProgramName, @LogDate, @LogTime, @LogOption, @LogEvent)", m_Connection)
            cm.Parameters.AddWithValue("@Version", CLog.nVersion)
            cm.Parameters.AddWithValue("@ProgramName", CInt(v.nProgramName))
            cm.Parameters.AddWithValue("@LogDate", If(v.strLogDate, ""))
            cm.Parameters.AddWithValue("@LogTime", If(v.strLogTime, ""))
            cm.Parameters.AddWithValue("@LogOption", CInt(v.nLogOption))
            cm.Parameters.AddWithValue("@LogEvent", If(v.strLogEvent, ""))
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in AddRowInLog, ex : " & ex.Message)
            Return False
        End Try
    End Function

    Public Function AddRowInFax(ByVal v As CFax.CValue) As Boolean
        Try
            TestConnection()
            Dim cm As New SqlClient.SqlCommand("INSERT INTO OfflineFax (FaxID, Result, PageNo, Description, TiffLocationID, TiffName) VALUES (@FaxID, @Result, @PageNo, @Description, @TiffLocationID, @TiffName)", m_Connection)
            cm.Parameters.AddWithValue("@FaxID", v.guidFaxID)
            cm.Parameters.AddWithValue("@Result", CInt(v.nResult))
            cm.Parameters.AddWithValue("@PageNo", v.nPageNo)
            cm.Parameters.AddWithValue("@Description", If(v.strDescription, ""))
            If v.guidTiffLocationID = Guid.Empty Then
                cm.Parameters.AddWithValue("@TiffLocationID", DBNull.Value)
            Else
                cm.Parameters.AddWithValue("@TiffLocationID", v.guidTiffLocationID)
            End If
            cm.Parameters.AddWithValue("@TiffName", If(v.strTiffName, ""))
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in AddRowInFax, ex : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a number (DTMF code) to the black list of a cartable. An empty number, or one the
    ''' cartable already holds, is not added and gives False.
    ''' </summary>
    Public Function AddInBL(ByVal iCartableId As Integer, ByVal chNum As String, ByVal iPercent As Integer) As Boolean
        Try
            If chNum Is Nothing OrElse chNum.Trim.Length = 0 Then Return False
            TestConnection()
            Dim cm As New SqlClient.SqlCommand("SELECT COUNT(*) FROM OfflineBlackList WHERE iCartableId = @iCartableId AND chNum = @chNum", m_Connection)
            cm.Parameters.AddWithValue("@iCartableId", iCartableId)
            cm.Parameters.AddWithValue("@chNum", chNum.Trim)
            If CInt(cm.ExecuteScalar()) > 0 Then Return False
            cm.CommandText = "INSERT INTO OfflineBlackList (iCartableId, chNum, chDes, iPercent, iUserId, chLastEditTime, chCreateTime) VALUES (@iCartableId, @chNum, @chDes, @iPercent, 0, @chTime, @chTime)"
            cm.Parameters.AddWithValue("@chDes", "")
            If iPercent < 0 Then
                cm.Parameters.AddWithValue("@iPercent", DBNull.Value)
            Else
                cm.Parameters.AddWithValue("@iPercent", iPercent)
            End If
            cm.Parameters.AddWithValue("@chTime", Now.ToString)
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in AddInBL, ex : " & ex.Message)
            Return False
        End Try
    End Function

    Public Function AddInPrivateCallCartable() As Boolean
        nPrivateCall = CheckOfflineCartableId(SetUTF8(PrivateCall))
        Return nPrivateCall <> -1
    End Function

    Public Function AddInTreeStarCartable() As Boolean
        nTreeStart = CheckOfflineCartableId(SetUTF8(TreeStart))
        Return nTreeStart <> -1
    End Function

    Public Function AddInFaxCartable() As Boolean
        nFaxCartableId = CheckOfflineCartableId(SetUTF8(Fax))
        Return nFaxCartableId <> -1
    End Function

    ''' <summary>
    ''' Saves what the process found for a call and links it to the cartables listed in
    ''' strSecurityCartablID ("|3|7|").
    ''' </summary>
    Public Function UpdateCallInfo(ByVal v As CCallInfo.CValue) As Boolean
        Try
            TestConnection()
            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineCallInfo SET LocationID = @LocationID, FileName = @FileName, SaveType = @SaveType, Duration = @Duration, " & _
                "OfflineTone = @OfflineTone, OfflineCid = @OfflineCid, Mdc = @Mdc, SecurityCartablID = @SecurityCartablID, FaxID = @FaxID, " & _
                "IsDeleted = @IsDeleted, IsProcessed = @IsProcessed WHERE CallID = @CallID", m_Connection)
            cm.Parameters.AddWithValue("@LocationID", v.guidLocationID)
            cm.Parameters.AddWithValue("@FileName", If(v.strFileName, ""))
            cm.Parameters.AddWithValue("@SaveType", CInt(v.nSaveType))
            cm.Parameters.AddWithValue("@Duration", v.nDuration)
            cm.Parameters.AddWithValue("@OfflineTone", If(CObj(v.strOfflineTone), DBNull.Value))
            cm.Parameters.AddWithValue("@OfflineCid", If(CObj(v.strOfflineCid), DBNull.Value))
            cm.Parameters.AddWithValue("@Mdc", If(CObj(v.strMdc), DBNull.Value))
            cm.Parameters.AddWithValue("@SecurityCartablID", If(CObj(v.strSecurityCartablID), DBNull.Value))
            If v.guidFaxID = Guid.Empty Then
                cm.Parameters.AddWithValue("@FaxID", DBNull.Value)
            Else
                cm.Parameters.AddWithValue("@FaxID", v.guidFaxID)
            End If
            cm.Parameters.AddWithValue("@IsDeleted", v.nIsDeleted)
            cm.Parameters.AddWithValue("@IsProcessed", CInt(v.nIsProcessed))
            cm.Parameters.AddWithValue("@CallID", v.guidCallID)
            cm.ExecuteNonQuery()
            DetectCatable(v.strSecurityCartablID, v.guidCallID.ToString)
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in UpdateCallInfo, ex : " & ex.Message)
            Return False
        End Try
    End Function

End Class
