' Looks up a channel's stored display name by joining the offline channel, card and record-server
' tables on server name, card number and channel number. It reuses one command and connection
' field across calls. If no row matches, it returns a readable fallback label, and on a query
' error it returns an empty string.
Imports System.Data.SqlClient
Imports PELRAVELEncryption
Imports PELRAVELAuthentication
Imports System.Web.HttpUtility
Public Class clsArchiveServerChannel
    Dim m_sql As clsSQLConnection
    Dim m_con As SqlConnection = Nothing
    Dim m_cm As New SqlCommand

    Public Function GetChannelName(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String) As String
        Me.m_con = Me.m_sql.SimpleConnectToDB(Me.m_con, "NorvivexCo")
        Dim sFinal As String
        Dim reader As SqlDataReader = Nothing
        Try
            Me.m_cm.Connection = Me.m_con
            Me.m_cm.CommandText = " Select ch.Name as ChName From  OfflineChannel ch Inner Join  OfflineRecordServers rs on rs.ServerId = ch.RecordServerId inner join offlinecard ca on ca.cardid = ch.cardid  Where rs.ServerName = @ServerName  And ca.cardnum = @CardNum And ch.ChannelNum = @ChannelNum"
            Me.m_cm.Parameters.Clear()
            ' Spaces are removed before matching, so "Rec 01" is compared as "Rec01" against the
            ' stored server name.
            Me.m_cm.Parameters.AddWithValue("@ServerName", sServer.Replace(" ", ""))
            Me.m_cm.Parameters.AddWithValue("@CardNum", sCard)
            Me.m_cm.Parameters.AddWithValue("@ChannelNum", sChannel)
            ' CloseConnection ties the connection's lifetime to the reader, so closing the reader
            ' in Finally also closes the connection.
            reader = Me.m_cm.ExecuteReader(CommandBehavior.CloseConnection)
            ' The fallback is set before reading, so a query with no row returns, for example,
            ' "S1: card 2 channel 5".
            sFinal = sServer & ": card " & sCard & " channel " & sChannel
            If reader.HasRows Then
                reader.Read()
                sFinal = CType(reader("ChName"), String)
            End If
        Catch ex As Exception
            sFinal = ""
        Finally
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try
        Return sFinal
    End Function

    Public Sub New()
        Me.m_sql = New clsSQLConnection
    End Sub

End Class
