Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' The rows the archive server adds: each AddRowIn* writes one CValue into its table, column by
''' column as the table's CFeildName names them (a CValue field named like the column, with or
''' without its n/str/guid/b/i prefix). Identity columns are left to the database.
''' </summary>
Partial Public Class CNorvivexCo

    Private Function AddRow(ByVal strTable As String, ByVal tFields As Type, ByVal v As Object, ByVal ParamArray skip() As String) As Boolean
        ConnectionTest()
        Dim cm As New SqlCommand
        Dim cols As String = ""
        Dim vals As String = ""
        Dim n As Integer = 0
        For Each f As FieldInfo In tFields.GetFields(BindingFlags.Public Or BindingFlags.Static)
            If Not f.IsLiteral Then Continue For
            Dim strCol As String = CStr(f.GetValue(Nothing))
            If Array.IndexOf(skip, strCol) >= 0 Then Continue For
            Dim fv As FieldInfo = FindValueField(v.GetType, strCol)
            If fv Is Nothing Then Continue For
            Dim o As Object = fv.GetValue(v)
            If o Is Nothing Then
                o = DBNull.Value
            ElseIf TypeOf o Is Guid AndAlso CType(o, Guid) = Guid.Empty Then
                o = DBNull.Value
            ElseIf TypeOf o Is [Enum] Then
                o = Convert.ToInt64(o)
            ElseIf TypeOf o Is ULong OrElse TypeOf o Is UInteger Then
                o = Convert.ToInt64(o)
            End If
            cols &= IIf(n > 0, ", ", "") & "[" & strCol & "]"
            vals &= IIf(n > 0, ", ", "") & "@p" & n
            cm.Parameters.AddWithValue("@p" & n, o)
            n += 1
        Next
        Try
            cm.CommandText = "INSERT INTO " & strTable & " (" & cols & ") VALUES (" & vals & ")"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in add row in " & strTable & " : " & ex.Message)
            Return False
        End Try
    End Function

    Private Shared Function FindValueField(ByVal t As Type, ByVal strCol As String) As FieldInfo
        If strCol = CRecordServer.CFeildName.fNORDAREXPath Then Return t.GetField("strPath")
        For Each fv As FieldInfo In t.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Dim s As String = fv.Name
            For Each p As String In New String() {"", "guid", "str", "n", "b", "i"}
                If s.StartsWith(p) AndAlso String.Compare(s.Substring(p.Length), strCol, True) = 0 Then Return fv
            Next
        Next
        Return Nothing
    End Function

    Public Function AddRowInArchiveInfo(ByVal v As CArchiveInfo.CValue) As Boolean
        Return AddRow(CArchiveInfo.tName, GetType(CArchiveInfo.CFeildName), v, CArchiveInfo.CFeildName.fID)
    End Function

    Public Function AddRowInCallInfo(ByVal v As CCallInfo.CValue) As Boolean
        Return AddRow(CCallInfo.tName, GetType(CCallInfo.CFeildName), v, CCallInfo.CFeildName.fRow)
    End Function

    Public Function AddRowInRecordServer(ByVal v As CRecordServer.CValue) As Boolean
        Return AddRow(CRecordServer.tName, GetType(CRecordServer.CFeildName), v, CRecordServer.CFeildName.fServerID)
    End Function

    Public Function AddRowInCard(ByVal v As CCard.CValue) As Boolean
        Return AddRow(CCard.tName, GetType(CCard.CFeildName), v, CCard.CFeildName.fCardID)
    End Function

    Public Function AddRowInChannel(ByVal v As CChannel.CValue) As Boolean
        Return AddRow(CChannel.tName, GetType(CChannel.CFeildName), v, CChannel.CFeildName.fChannelID)
    End Function

    ''' <summary>
    ''' An archive location has iType 0, the value GetLocationId looks for; a cartable's location has
    ''' iType 1. Its folder, as MakePath builds it on the recorder's name, goes into OfflinePath as a
    ''' storage server's path (Type 0), where the client's lists read it.
    ''' </summary>
    Public Function AddRowInLocation(ByVal v As CLocation.CValue) As Boolean
        If Not AddRow(CLocation.tName, GetType(CLocation.CFeildName), v) Then Return False
        Try
            Dim cm As New SqlCommand("UPDATE OfflineLocation SET iType = 0 WHERE LocationID = @LocationID", m_Connection)
            cm.Parameters.AddWithValue("@LocationID", v.guidLocationID)
            cm.ExecuteNonQuery()
            cm.CommandText = "SELECT ServerName FROM OfflineRecordServers WHERE ServerID = @RecordServerID"
            cm.Parameters.AddWithValue("@RecordServerID", v.nRecordServerID)
            cm.Parameters.AddWithValue("@Path", MakePath(v.guidLocationID, CStr(cm.ExecuteScalar()), "", TFileType.tif))
            cm.CommandText = "INSERT INTO OfflinePath (TF_Id, Path, Type) VALUES (@LocationID, @Path, 0)"
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in add row in OfflineLocation : " & ex.Message)
            Return False
        End Try
    End Function

    Public Function AddRowInCartabl(ByVal v As CCartabl.CValue) As Boolean
        Return AddRow(CCartabl.tName, GetType(CCartabl.CFeildName), v)
    End Function

    Public Function AddRowInGeneralSetting(ByVal v As CGeneralSetting.CValue) As Boolean
        Return AddRow(CGeneralSetting.tName, GetType(CGeneralSetting.CFeildName), v, CGeneralSetting.CFeildName.fID)
    End Function

    ''' <summary>
    ''' The CardID of a NORDAREX recorder's card; a card not yet in OfflineCard is added first. 0 when
    ''' it can't be read or added.
    ''' </summary>
    Public Function GetCardIdNORDAREX(ByVal nRecordServerID As Integer, ByVal nCardNum As Integer) As Integer
        ConnectionTest()
        For nRound As Integer = 0 To 3
            Try
                Dim cm As New SqlCommand("SELECT CardID FROM OfflineCard WHERE RecordServerID = @RecordServerID AND CardNum = @CardNum", m_Connection)
                cm.Parameters.AddWithValue("@RecordServerID", nRecordServerID)
                cm.Parameters.AddWithValue("@CardNum", nCardNum)
                Dim o As Object = cm.ExecuteScalar()
                If o IsNot Nothing AndAlso Not IsDBNull(o) Then Return CInt(o)
                cm.CommandText = "SELECT ServerName FROM OfflineRecordServers WHERE ServerID = @RecordServerID"
                Dim oServerName As Object = cm.ExecuteScalar()
                Dim dvCard As New CCard.CValue
                dvCard.nRecordServerID = nRecordServerID
                dvCard.nCardNum = nCardNum
                dvCard.strName = MakeCardName(If(IsDBNull(oServerName) OrElse oServerName Is Nothing, "", CStr(oServerName)), nCardNum)
                AddRowInCard(dvCard)
            Catch ex As Exception
                g_LogFile.AddLog("ex in GetCardIdNORDAREX : " & ex.Message)
                ConnectionTest()
            End Try
        Next
        Return 0
    End Function

    ''' <summary>
    ''' True when the call is already in OfflineCallInfo: same record server, channel, file name,
    ''' start date and start time.
    ''' </summary>
    Public Function CheckRowInCallInfo(ByVal v As CCallInfo.CValue) As Boolean
        ConnectionTest()
        Dim cm As New SqlCommand("SELECT COUNT(*) FROM OfflineCallInfo WHERE RecordServerID = @RecordServerID AND ChannelID = @ChannelID AND FileName = @FileName AND StartSaveDataGregorian = @Date AND StartSaveTime = @Time", m_Connection)
        cm.Parameters.AddWithValue("@RecordServerID", v.nRecordServerID)
        cm.Parameters.AddWithValue("@ChannelID", v.nChannelID)
        cm.Parameters.AddWithValue("@FileName", If(v.strFileName, ""))
        cm.Parameters.AddWithValue("@Date", v.nStartSaveDataGregorian)
        cm.Parameters.AddWithValue("@Time", v.nStartSaveTime)
        Try
            Return CInt(cm.ExecuteScalar()) > 0
        Catch ex As Exception
            g_LogFile.AddLog("ex in CheckRowInCallInfo : " & ex.Message)
            Return False
        End Try
    End Function

End Class
