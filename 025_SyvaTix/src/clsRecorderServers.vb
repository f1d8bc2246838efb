' Switches the SaveMode of recording channels, either for every channel of a named recorder server
' or only for those on one card of it. Both ChangeState overloads turn names into ids through
' private lookup properties that share the instance's connection field, then run a single UPDATE.
' Each returns an empty string on success or the exception message on failure. In Finally, each
' closes the connection and clears the field.
Option Explicit On
Imports System.Data.SqlClient
Public Class clsRecorderServers

    Private m_con As SqlConnection = Nothing
    Private m_sql As New NorvivexSecurityManager.clsSQLConnection

    ''' <summary>
    ''' Looks up the card numbered sCard on the given server. DBNull gives -1; when no row matches,
    ''' ExecuteScalar returns Nothing, which converts to 0.
    ''' </summary>
    Private ReadOnly Property CardId(ByVal iServerId As Integer, ByVal sCard As String) As Integer
        Get
            m_con = m_sql.SimpleConnectToDB(m_con)

            Dim cmd As New SqlCommand("SELECT CardID FROM [OfflineCard] WHERE [RecordServerID] = " & iServerId.ToString() & " AND CardNum = @CardNum", m_con)
            cmd.Parameters.AddWithValue("@CardNum", sCard.ToString())
            Dim obj As Object = cmd.ExecuteScalar
            If IsDBNull(obj) Then
                Return -1
            Else
                Return obj
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same lookup pattern for a server name, with the same -1 and 0 results.
    ''' </summary>
    Private ReadOnly Property ServerId(ByVal sServer As String) As Integer
        Get
            m_con = m_sql.SimpleConnectToDB(m_con)

            Dim cmd As New SqlCommand("SELECT ServerID FROM [OfflineRecordServers] WHERE [ServerName] = @ServerName", m_con)
            cmd.Parameters.AddWithValue("@ServerName", If(sServer, ""))
            Dim obj As Object = cmd.ExecuteScalar
            If IsDBNull(obj) Then
                Return -1
            Else
                Return obj
            End If
        End Get
    End Property

    Public Function ChangeState(ByVal sServer As String, ByVal sSaveMode As String) As String
        Try
            m_con = m_sql.SimpleConnectToDB(m_con)
            Dim iId As Integer = ServerId(sServer)

            ' Updates every channel of the server. The id is a number from the lookup, so it is
            ' spliced in as text.
            Dim cmd As New SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [RecordServerID] = " & iId.ToString(), m_con)
            cmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            If m_con IsNot Nothing Then
                m_con.Close()
                ' Cleared so the next call starts without a connection object.
                m_con = Nothing
            End If
        End Try
    End Function
    Public Function ChangeState(ByVal sServer As String, ByVal sCard As String, ByVal sSaveMode As String) As String
        Try
            m_con = m_sql.SimpleConnectToDB(m_con)
            Dim iServerId As Integer = ServerId(sServer)
            ' The card lookup needs the server id, so the server is resolved first. The lookup
            ' properties don't close the connection, so the update below can still use it.
            Dim iCardId As Integer = CardId(iServerId, sCard)
            Dim cmd As New SqlCommand("UPDATE [OfflineChannel] SET [SaveMode] = @SaveMode WHERE [CardID] = " & iCardId.ToString(), m_con)
            cmd.Parameters.AddWithValue("@SaveMode", If(sSaveMode, ""))
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            If m_con IsNot Nothing Then
                m_con.Close()
                m_con = Nothing
            End If
        End Try
    End Function


End Class
