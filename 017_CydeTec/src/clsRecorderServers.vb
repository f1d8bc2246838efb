''' <summary>
''' Changes the SaveMode of rows in OfflineChannel, either for every channel of a recorder server
''' found by name or for the channels of one card on that server. The private properties turn the
''' server name and card number into IDs through scalar queries on the shared connection. Each
''' ChangeState returns "" on success and the exception text on failure.
''' </summary>
Public Class clsRecorderServers
    Dim m_con As SqlClient.SqlConnection = Nothing
    Dim sql As New clsSQLConnection
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The server ID is appended as an integer, and the card number goes in as a parameter. The
    ''' result is -1 when the CardID value read is NULL.
    ''' </summary>
    Private ReadOnly Property CardId(ByVal iServerId As Integer, ByVal sCard As String) As Integer
        Get
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim cmd As New SqlClient.SqlCommand("SELECT CardID FROM [OfflineCard] WHERE [RecordServerID] = " & iServerId.ToString & " AND CardNum = @CardNum", m_con)
            cmd.Parameters.AddWithValue("@CardNum", sCard.ToString)
            Dim objCardId As Object = cmd.ExecuteScalar
            If IsDBNull(objCardId) Then
                Return -1
            End If
            Return CInt(objCardId)
        End Get
    End Property
    ''' <summary>
    ''' A Nothing server name is sent as DBNull, and a NULL ServerID value gives -1.
    ''' </summary>
    Private ReadOnly Property ServerId(ByVal sServer As String) As Integer
        Get
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim cmd As New SqlClient.SqlCommand("SELECT ServerID FROM [OfflineRecordServers] WHERE [ServerName] = @ServerName", m_con)
            cmd.Parameters.AddWithValue("@ServerName", If(sServer, CObj(DBNull.Value)))
            Dim objServerId As Object = cmd.ExecuteScalar
            If IsDBNull(objServerId) Then
                Return -1
            End If
            Return CInt(objServerId)
        End Get
    End Property
    ''' <summary>
    ''' Updates every channel whose RecordServerID matches the resolved server, and stores a Nothing
    ''' save mode as "".
    ''' </summary>
    Public Function ChangeState(ByVal sServer As String, ByVal sSaveMode As String) As String
        Try
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim iServerId As Integer = ServerId(sServer)
            Dim cmd As New SqlClient.SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [RecordServerID] = " & iServerId.ToString, m_con)
            cmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The server is resolved first because the card number is only looked up within that server;
    ''' the update then matches on CardID.
    ''' </summary>
    Public Function ChangeState(ByVal sServer As String, ByVal sCard As String, ByVal sSaveMode As String) As String
        Try
            m_con = sql.SimpleConnectToDB(m_con, "NorvivexCo")
            Dim iServerId As Integer = ServerId(sServer)
            Dim iCardId As Integer = CardId(iServerId, sCard)
            Dim cmd As New SqlClient.SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [CardID] = " & iCardId.ToString, m_con)
            cmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
