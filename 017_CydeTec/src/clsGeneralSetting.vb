' Reads and writes the offline settings row in OfflineGeneralSetting and the per-channel fax flags
' in OfflineChannel. Each method reconnects through the m_sql helper into m_cn before running its
' command. GetGeneralSetting first tries to add three newer columns. It then packs one row into a
' pipe-delimited string and, as a side effect, picks the archive server for g_main.Setting. The
' setters return an empty string on success and the exception message on failure, so callers test
' the returned text instead of catching.
Option Compare Text
Imports MSISQL
Imports PELRAVELAuthentication
Public Class clsGeneralSetting
    ''' <summary>
    ''' Reassigned by every method from SimpleConnectToDB, which is handed the previous connection
    ''' object; the setters close it after their update.
    ''' </summary>
    Dim m_cn As SqlClient.SqlConnection
    Dim m_sql As New clsSQLConnection
    Public Sub New()
        MyBase.New()
        m_sql = New clsSQLConnection
    End Sub
    ''' <summary>
    ''' Builds fifteen pipe-separated fields in this order: DeleteMinCall, ArchivePath, ArchiveSize,
    ''' WithAccess, WithPlayer, CodeMp3, MaxSqlRow, ServerName, ServerIP, UserName, Password,
    ''' bUseIP, the inverse of bSaveGDate, Mp3Quality and RecordDayCount. It returns an empty string
    ''' when the table has no row or any step throws.
    ''' </summary>
    Public Function GetGeneralSetting() As String
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sReturn As String = ""


        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")

            ' Each ALTER adds a column the SELECT below reads. Once the column exists the ALTER
            ' throws and the empty Catch lets the method go on, so the same statements can run on
            ' every call.
            Dim cm As New SqlClient.SqlCommand("Alter table  dbo.OfflineGeneralSetting Add bSaveGDate bit null", m_cn)
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            Try
                cm.CommandText = "Alter table  dbo.OfflineGeneralSetting Add Mp3Quality int null"
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            Try
                cm.CommandText = "Alter table  dbo.OfflineGeneralSetting Add RecordDayCount int null"
                cm.ExecuteNonQuery()

            Catch ex As Exception

            End Try
            cm.CommandText = "Select [ArchivePath],[ArchiveSize],[DeleteMinCall], " &
          " [WithAccess] ,[WithPlayer] ,[CodeMp3]," &
          "[MaxSqlRow], " &
                " [ServerName],[ServerIP],[UserName],[Password], " &
                            " [bUseIP],[bSaveGDate],[Mp3Quality],[RecordDayCount] FROM  dbo.OfflineGeneralSetting"

            reader = cm.ExecuteReader

            ' Only the first row is read. Callers split on '|' by position, so each branch below
            ' must append exactly one field even when the column is null.
            If reader.HasRows Then
                reader.Read()
                sReturn += reader("DeleteMinCall") & "|" & reader("ArchivePath") & "|" & reader("ArchiveSize") & "|" & reader("WithAccess") & "|" & reader("WithPlayer") & "|" & reader("CodeMp3") & "|" & reader("MaxSqlRow")

                Dim sServerName As String = ""
                Dim sServerIP As String = ""
                If IsDBNull(reader("ServerName")) Then
                    sReturn += "|"
                Else
                    sReturn += "|" + reader("ServerName")
                    sServerName = reader("ServerName")
                End If
                If IsDBNull(reader("ServerIP")) Then
                    sReturn += "|"
                Else
                    sReturn += "|" + reader("ServerIP")
                    sServerIP = reader("ServerIP")

                End If
                If IsDBNull(reader("UserName")) Then
                    sReturn += "|"
                Else
                    sReturn += "|" + reader("UserName")

                End If
                If IsDBNull(reader("Password")) Then
                    sReturn += "|"
                Else
                    sReturn += "|" + reader("Password")

                End If
                ' A null bUseIP yields False and leaves g_main.Setting.sArchiveServer unchanged.
                ' Otherwise the server comes from ServerIP when true or ServerName when false,
                ' using the values captured above, which are empty if those columns were null.
                If IsDBNull(reader("bUseIP")) Then
                    sReturn += "|" + "False"
                Else
                    sReturn += "|" + reader("bUseIP").ToString
                    Dim bUseIP As Boolean = reader("bUseIP")
                    If bUseIP Then
                        g_main.Setting.sArchiveServer = sServerIP
                    Else
                        g_main.Setting.sArchiveServer = sServerName
                    End If

                End If
                ' The stored bit is emitted inverted, mirroring SetSetting, which writes 0 when
                ' bSavePersianDate is true; a stored 0 therefore reads back as True. Null gives
                ' False.
                If IsDBNull(reader("bSaveGDate")) Then
                    sReturn += "|" + "False"
                Else
                    Try
                        Dim bPersian As Boolean = CBool(reader("bSaveGDate"))
                        sReturn += "|" + (Not bPersian).ToString
                    Catch ex As Exception
                        ' Used when CBool cannot convert the value: 0 still maps to True and
                        ' anything else to False, keeping the same inversion.
                        If reader("bSaveGDate") = 0 Then
                            sReturn += "|" + "True"
                        Else
                            sReturn += "|" + "False"
                        End If

                    End Try

                End If
                ' Null defaults: Mp3Quality becomes 0 and RecordDayCount becomes -1.
                If IsDBNull(reader("Mp3Quality")) Then
                    sReturn += "|0"
                Else
                    sReturn += "|" + reader("Mp3Quality").ToString
                End If
                If IsDBNull(reader("RecordDayCount")) Then
                    sReturn += "|" + "-1"
                Else
                    sReturn += "|" + reader("RecordDayCount").ToString

                End If


            End If
            reader.Close()

        Catch ex As Exception
            ' Any failure discards the partly built string, so callers see the same empty result
            ' as for a missing row.
            sReturn = ""
        Finally
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End If
        End Try
        Return sReturn
    End Function
    ''' <summary>
    ''' Returns two codes joined by '|', detection first and decoding second. Each code is 1 when
    ''' every channel has the flag, 0 when none has it, and 2 when only some do. With 8 channels and
    ''' 3 detecting, the first code is 2. With no channels both counts are zero and the first test
    ''' wins, giving 1|1.
    ''' </summary>
    Public Function GetFaxSetting() As String
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sReturn As String = ""


        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            Dim iChannel As Integer = 0
            Dim iFaxDetect As Integer = 0
            Dim iFaxDecode As Integer = 0
            Dim obj As Object = Nothing

            Dim cm As New SqlClient.SqlCommand("Select COUNT(*) as M FROM  dbo.OfflineChannel ", m_cn)

            obj = cm.ExecuteScalar
            If IsDBNull(obj) Then
                Return "0|0"
            End If
            iChannel = obj

            cm.CommandText = "Select COUNT(*) as M FROM dbo.OfflineChannel WHERE [FaxDetection] = 1 "

            obj = cm.ExecuteScalar
            If Not IsDBNull(obj) Then
                iFaxDetect = obj
            End If
            cm.CommandText = "Select COUNT(*) as M FROM dbo.OfflineChannel WHERE [FaxDecoding] = 1 "
            obj = cm.ExecuteScalar
            If Not IsDBNull(obj) Then
                iFaxDecode = obj
            End If


            Dim sRet As String = ""
            If iFaxDetect = iChannel Then
                sRet += "1"
            ElseIf iFaxDetect = 0 Then
                sRet += "0"
            Else
                sRet += "2"
            End If
            sRet += "|"
            If iFaxDecode = iChannel Then
                sRet += "1"
            ElseIf iFaxDecode = 0 Then
                sRet += "0"
            Else
                sRet += "2"
            End If
            Return sRet

        Catch ex As Exception
            sReturn = ""
        Finally
            If Not reader Is Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End If
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' The UPDATE has no WHERE clause, so it changes every row of the table. The result is empty
    ''' text on success or the exception message.
    ''' </summary>
    Public Function SetDeleteMinCall(ByVal DeleteMinCall As String) As String

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")

            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineGeneralSetting SET DeleteMinCall = @DeleteMinCall", m_cn)
            cm.Parameters.AddWithValue("@DeleteMinCall", DeleteMinCall)
            cm.ExecuteNonQuery()
            m_cn.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    Public Function SetFaxSetting(ByVal bFaxDetection As Boolean, ByVal bFaxDecoding As Boolean) As String

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")

            ' Applies both flags to every channel row at once, so a following GetFaxSetting
            ' reports 1 or 0 rather than 2.
            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineChannel SET FaxDetection = " + IIf(bFaxDetection, "1", "0") + ", FaxDecoding = " + IIf(bFaxDecoding, "1", "0"), m_cn)
            cm.ExecuteNonQuery()
            m_cn.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try


    End Function
    Public Function SetArchiveSize(ByVal ArchiveSize As String) As String
        Try

            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineGeneralSetting SET ArchiveSize = @ArchiveSize", m_cn)
            cm.Parameters.AddWithValue("@ArchiveSize", ArchiveSize)
            cm.ExecuteNonQuery()
            m_cn.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Public Function SetSetting(ByVal ArchivePath As String, ByVal ArchiveSize As String, ByVal bWithAccess As Boolean, ByVal bWithPlayer As Boolean, ByVal bCodeMp3 As Boolean, ByVal MaxSqlRow As String, ByVal ServerName As String, ByVal ServerIP As String, ByVal UserName As String, ByVal Password As String, ByVal UseIP As Boolean, ByVal bSavePersianDate As Boolean) As String
        Try

            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            Dim sWithAccess As String = IIf(bWithAccess, "1", "0")
            Dim sWithPlayer As String = IIf(bWithPlayer, "1", "0")
            Dim sCodeMp3 As String = IIf(bCodeMp3, "1", "0")

            ' Boolean fields are inlined as 1 or 0 literals, while text fields go through
            ' parameters. bSaveGDate is written inverted (0 when bSavePersianDate is true), and
            ' GetGeneralSetting undoes this when reading.
            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineGeneralSetting SET ArchivePath = @ArchivePath ,WithAccess = " + sWithAccess + ",WithPlayer = " + sWithPlayer + ",MaxSqlRow = @MaxSqlRow,CodeMp3 = " + sCodeMp3 + ",ArchiveSize = @ArchiveSize,ServerName= @ServerName , ServerIP = @ServerIP ,UserName = @UserName , Password = @Password , bUseIP = " + IIf(UseIP, "1", "0") + " , bSaveGDate = " + IIf(bSavePersianDate, "0", "1"), m_cn)
            ' If(x, "") turns a Nothing string into empty text, so these columns receive ''
            ' instead of a null parameter value.
            cm.Parameters.AddWithValue("@ArchivePath", If(ArchivePath, ""))
            cm.Parameters.AddWithValue("@MaxSqlRow", MaxSqlRow)
            cm.Parameters.AddWithValue("@ArchiveSize", ArchiveSize)
            cm.Parameters.AddWithValue("@ServerName", If(ServerName, ""))
            cm.Parameters.AddWithValue("@ServerIP", If(ServerIP, ""))
            cm.Parameters.AddWithValue("@UserName", If(UserName, ""))
            cm.Parameters.AddWithValue("@Password", If(Password, ""))
            cm.ExecuteNonQuery()
            m_cn.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message

        End Try

    End Function
    ''' <summary>
    ''' Updates the single column named by sFiled. Any ']' in the name is doubled so the whole name
    ''' stays inside the bracketed identifier, and a Nothing value is sent as DBNull.
    ''' </summary>
    Public Function SetSetting(ByVal value As String, ByVal sFiled As String) As String

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            Dim cm As New SqlClient.SqlCommand("UPDATE OfflineGeneralSetting SET [" + sFiled.Replace("]", "]]") + "] = @value", m_cn)
            cm.Parameters.AddWithValue("@value", If(CObj(value), DBNull.Value))
            cm.ExecuteNonQuery()
            m_cn.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

End Class
