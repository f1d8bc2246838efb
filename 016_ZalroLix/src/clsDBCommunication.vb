' Runs the channel and recorder settings updates against SQL Server through one connection and one
' command that every method shares. Each public method first calls openConnection, which probes
' the link with testConnection and reopens it from frmMain.g_connectionstring when the probe
' fails. The method then sets CommandText on the shared command, runs it and returns an empty
' string on success. On failure it returns the exception message or a fixed message for a name
' clash or a blocked delete. Parameters stay on the shared command until a method clears them, so
' each method that uses @-parameters clears the collection first.
Imports System.Data.SqlClient
Public Class clsDBCommunication
    ''' <summary>
    ''' Kept open across calls and reused by every method, so the class talks to one database at a
    ''' time.
    ''' </summary>
    Dim m_conn As New SqlClient.SqlConnection

    ''' <summary>
    ''' Shared by all methods, so its CommandText and Parameters hold whatever the last call left
    ''' there.
    ''' </summary>
    Dim cmd As New SqlCommand

    ''' <summary>
    ''' Probing with a cheap query catches a connection that is closed or broken. ExecuteNonQuery
    ''' throws on a closed connection, which makes this return False.
    ''' </summary>
    Private Function testConnection() As Boolean
        Try
            ' The connection string is assigned and opened only on first use. Later calls skip
            ' this block and rely on the probe below.
            If m_conn.ConnectionString Is Nothing OrElse m_conn.ConnectionString.Length = 0 Then
                m_conn.ConnectionString = frmMain.g_connectionstring
                m_conn.Open()
            End If
            cmd.Connection = m_conn
            cmd.CommandText = "Select Top 1 * from sysobjects"
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Callers ignore the result, so a failed open shows up later as the exception message from
    ''' their own command.
    ''' </summary>
    Private Function openConnection() As Boolean
        Try
            If Not testConnection() Then
                Try
                    ' Errors from Close are swallowed because the connection may already be closed
                    ' or broken.
                    m_conn.Close()
                Catch ex As Exception

                End Try
                ' ConnectionString can only be set while the connection is closed, which is why
                ' the Close above comes first.
                If m_conn.ConnectionString <> frmMain.g_connectionstring Then
                    m_conn.ConnectionString = frmMain.g_connectionstring
                End If

                m_conn.Open()
                cmd.Connection = m_conn
                Return True
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function RenameChannel(ByVal Channelid As Integer, ByVal name As String) As String
        Try
            openConnection()
            ' @name is added once and serves both the duplicate check and the update, since both
            ' run on the same command.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", If(name, ""))
            ' The check leaves out the channel itself. Renaming channel 5 to a name it already has
            ' finds no other row and goes ahead, but a name held by channel 7 returns the message
            ' below.
            cmd.CommandText = "Select channelid from offlinechannel where name = @name and channelid <> " & Channelid.ToString()
            Dim res As Object = cmd.ExecuteScalar
            ' ExecuteScalar gives Nothing when no row matches, and that is the only case where the
            ' rename runs.
            If res Is Nothing OrElse IsDBNull(res) Then
                cmd.CommandText = " Update offlinechannel set [name] = @name Where ChannelID = " & Channelid.ToString
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک کانال دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function SaveChannelComment(ByVal Channelid As Integer, ByVal comment As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@comment", If(comment, ""))

            cmd.CommandText = " Update offlinechannel set [chComment] = @comment Where ChannelID = " & Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ChangeChannelPhonenum(ByVal Channelid As Integer, ByVal phone As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@phone", If(phone, ""))

            cmd.CommandText = " Update offlinechannel set [chOutPhoneNum] = @phone Where ChannelID = " & Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ChangeChannelFileSaveType(ByVal Channelid As Integer, ByVal Type As Integer) As String
        Try
            openConnection()

            ' This method clears no parameters and leaves no placeholder in its text, so any left
            ' from an earlier call go unused.
            cmd.CommandText = " Update offlinechannel set [OutputFileType] = " & Type.ToString & " Where ChannelID = " & Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ChangeCardFileSaveType(ByVal Cardid As Integer, ByVal Type As Integer) As String
        Try
            openConnection()

            ' Changes every channel row that carries the card ID, not just one channel.
            cmd.CommandText = " Update offlinechannel set [OutputFileType] = " & Type.ToString & " Where CardID = " & Cardid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function UpdateChannelCheckBoxes(ByVal Channelid As Integer, ByVal chkname As String, ByVal val As Boolean) As String
        Try
            openConnection()

            ' The column name comes from the caller. Doubling each closing bracket keeps it inside
            ' the bracket quotes, so "a]b" becomes [a]]b]. True writes 1 and False writes 0.
            cmd.CommandText = " Update offlinechannel set [" & Replace(chkname, "]", "]]") & "] = " & IIf(val, "1", "0") & " Where ChannelID = " & Channelid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function UpdateCardCheckBoxes(ByVal CardId As Integer, ByVal chkname As String, ByVal val As Boolean) As String
        Try
            openConnection()

            ' Same as the channel version, but it sets the flag on every channel row of the card.
            cmd.CommandText = " Update offlinechannel set [" & Replace(chkname, "]", "]]") & "] = " & IIf(val, "1", "0") & " Where CardId = " & CardId.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function RenameRecorder(ByVal Recorderid As Integer, ByVal name As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", If(name, ""))
            ' The name must be unique among the other recorders. The recorder's own ID is left out
            ' so it can keep its name.
            cmd.CommandText = "Select serverid from OfflineRecordServers where servername = @name and ServerID <> " & Recorderid.ToString()
            Dim res As Object = cmd.ExecuteScalar
            If res Is Nothing OrElse IsDBNull(res) Then
                cmd.CommandText = " Update OfflineRecordServers set [servername] = @name Where ServerID = " & Recorderid.ToString
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک رکوردر دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function AddRecorder(ByVal name As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@name", If(name, ""))
            ' Unlike the rename, no row is left out here, so any existing recorder with this name
            ' blocks the insert.
            cmd.CommandText = "Select serverid from OfflineRecordServers where servername = @name"
            Dim res As Object = cmd.ExecuteScalar
            If res Is Nothing OrElse IsDBNull(res) Then
                ' The three-part name targets the NorvivexCo database whatever the connection's
                ' default database is. The other columns get fixed defaults, and IsActive 0 means
                ' a new recorder starts inactive.
                cmd.CommandText = "INSERT INTO [NorvivexCo].[dbo].[OfflineRecordServers] ([ServerName],[UserName],[Password],[OfflineProcessShare],[IsActive],[iType],[NORDAREXPath],[iConnectionType],[ServerIP]) VALUES( @name,'Administrator',1,100,0,2,'C:\NorvivexCo\NorvivexRecorderSetup\',1,'127.0.0.1')"
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این نام برای یک رکوردر دیگر استفاده شده است لطفا نام دیگری انتخاب کنید"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function DelRecorder(ByVal recordserverid As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            ' The ID arrives as a string, so AddWithValue types the parameter as text, and the
            ' same parameter feeds both the check and the delete.
            cmd.Parameters.AddWithValue("@ServerId", recordserverid)
            cmd.CommandText = "Select CardId from OfflineCard where RecordServerId = @ServerId"
            Dim res As Object = cmd.ExecuteScalar
            ' Any card that points at this recorder blocks the delete, and the first matching
            ' CardId found is enough.
            If res Is Nothing OrElse IsDBNull(res) Then
                cmd.CommandText = "Delete From offlinerecordservers Where ServerId = @ServerId"
                cmd.ExecuteNonQuery()
                Return ""
            Else
                Return "این رکوردر دارای کارت است و قابل حذف شدن نیست"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function SetRecorderUserName(ByVal Recorderid As Integer, ByVal username As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@username", If(username, ""))

            ' Only the UserName column changes. The other columns set by AddRecorder keep their
            ' values.
            cmd.CommandText = " Update OfflineRecordServers set [UserName] = @username Where ServerID = " & Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function SetRecorderPassword(ByVal Recorderid As Integer, ByVal password As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@password", If(password, ""))

            cmd.CommandText = " Update OfflineRecordServers set [Password] = @password Where ServerID = " & Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ChangeRecorderPath(ByVal Recorderid As Integer, ByVal path As String) As String
        Try
            openConnection()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@path", If(path, ""))

            cmd.CommandText = " Update OfflineRecordServers set [NORDAREXPath] = @path Where ServerID = " & Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function ChangeRecorderActivition(ByVal Recorderid As Integer, ByVal isactive As Integer) As String
        Try
            openConnection()

            ' The number is written inside single quotes, so it reaches SQL Server as a string
            ' literal rather than a number.
            cmd.CommandText = " Update OfflineRecordServers set [IsActive] = '" & isactive.ToString & "' Where ServerID = " & Recorderid.ToString
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
