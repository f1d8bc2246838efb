' Loads offline recording servers, their cards and their channels from SQL Server into a DataSet,
' and writes back channel names, channel comments and card activity. All methods share one
' SqlConnection, one SqlCommand and one SqlDataAdapter created by the constructor, so the
' constructor must run first. Each method passes the connection through m_sql.SimpleConnectToDB
' before it sets CommandText and runs SQL. FillDs builds three tables named after their source
' tables, and every query drops servers whose IsActive is 2. Failures come back as the exception
' message, or as False from the card update, and an empty string means success.
Imports System.Data.SqlClient
Imports NorvivexSecurityManager

Public Class COfflineTables


    ''' <summary>
    ''' Shared by every method and replaced on each call by the connection that SimpleConnectToDB
    ''' returns.
    ''' </summary>
    Dim m_con As SqlConnection
    Dim m_da As SqlDataAdapter
    Dim m_com As SqlCommand
    Public m_user As clsSecurityManager
    Public m_sql As clsSQLConnection

    Public Sub New(ByVal constring As String)
        If Not constring Is Nothing Then
            ' The shared static connection string is overwritten only when a value is given, but
            ' the local SqlConnection is built from the argument either way.
            clsSQLConnection.sConnectionString = constring
        End If

        m_con = New SqlConnection(constring)
        m_sql = New clsSQLConnection
        m_da = New SqlDataAdapter
        ' The command starts with no text; each method must set CommandText, and clear parameters
        ' where it uses them, before executing.
        m_com = New SqlCommand("", m_con)
    End Sub

    ''' <summary>
    ''' Both rows and table definitions are cleared because DataSet.Tables.Add throws on a second
    ''' table with the same name, which would happen on a repeated call.
    ''' </summary>
    Public Function FillDs(ByRef ds As DataSet, ByVal iUserId As Integer) As String
        Try
            ds.Clear()
            ds.Tables.Clear()

            Dim dtServers As DataTable = Nothing

            m_con = m_sql.SimpleConnectToDB(m_con)
            m_com.Connection = m_con
            ' GROUP BY folds identical server rows into one, and HAVING keeps only servers whose
            ' IsActive is not 2.
            m_com.CommandText = "select ServerName,ServerID,IsActive from OfflineRecordServers group by ServerName,ServerID,IsActive having isactive <> 2"
            m_da.SelectCommand = m_com
            dtServers = New DataTable("OfflineRecordServers")
            m_da.Fill(dtServers)

            ds.Tables.Add(dtServers)



            ' The join limits cards to servers kept by the first query, sorted by server and then
            ' card number.
            m_com.CommandText = "select ca.[CardID],ca.[RecordServerID],ca.[CardNum],ca.[Name],ca.[iActive] " & _
"from OfflineCard  ca  inner join OfflineRecordServers srv on ca.RecordServerId = srv.ServerId where srv.IsActive <> 2 " & _
" order by ca.RecordServerID,ca.CardNum"

            m_da.SelectCommand = m_com
            Dim dtCards As New DataTable("OfflineCard")
            m_da.Fill(dtCards)
            ds.Tables.Add(dtCards)
            'channels
            Dim oldchannels As String = m_user.GetOldChannel
            ' The text from GetOldChannel is pasted as raw SQL between the IsActive filter and
            ' ORDER BY; an empty string adds nothing.
            m_com.CommandText = "SELECT c.[ChannelID],c.[RecordServerID], c.[CardID],c.[ChannelNum],c.[Name],c.[chComment] " & _
                                "from OfflineChannel c Inner Join OfflineCard ca on c.CardId = ca.CardId " & _
                                "Inner Join OfflineRecordServers srv On Srv.ServerId = c.RecordServerId  " & _
                                "Where srv.IsActive <> 2 " & IIf(oldchannels.Length > 0, " " & oldchannels, "") & " order by c.RecordServerID,ca.CardNum,c.ChannelNum"
            m_da.SelectCommand = m_com
            Dim dtChannels As New DataTable("OfflineChannel")
            m_da.Fill(dtChannels)
            ds.Tables.Add(dtChannels)

            ' On failure, tables added before the error stay in ds, so the caller may get only
            ' some of the three.
            FillDs = ""
        Catch ex As Exception
            MsgBox(ex.Message & " in start refresh 3 ")
            FillDs = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns "" after an update, and also when chName is Nothing (no update). Returns "DUP" when
    ''' bCheckDup is set and another channel has that name, otherwise the exception message.
    ''' </summary>
    Public Function UpdateOfflineChannels(ByVal iId As Integer, ByVal chName As String, ByVal bCheckDup As Boolean, _
    Optional ByVal chComment As String = Nothing) As String
        Dim scal As Object
        Try

            m_con = m_sql.SimpleConnectToDB(m_con)

            If chName Is Nothing Then
                Return ""
            End If

            ' The command is shared, so parameters left from an earlier call (such as @iActive)
            ' must be removed before adding @Name.
            m_com.Parameters.Clear()
            m_com.Parameters.AddWithValue("@Name", chName)
            ' Excluding the channel's own id lets a channel keep its current name without being
            ' reported as a duplicate; ExecuteScalar gives Nothing when no row matches.
            m_com.CommandText = "Select ChannelID From OfflineChannel Where [Name]= @Name And ChannelID <> " & iId.ToString
            If bCheckDup = True Then

                scal = Nothing
                Try
                    scal = m_com.ExecuteScalar()

                    If Not (IsDBNull(scal) OrElse scal Is Nothing) Then
                        Return "DUP"
                    End If
                Catch ex As Exception
                    Return ex.Message
                End Try

            End If

            ' The @Name parameter added above is reused by the update.
            m_com.CommandText = "Update OfflineChannel Set [Name]= @Name"

            ' Nothing leaves chComment unchanged, while an empty string overwrites it with an
            ' empty value.
            If Not chComment Is Nothing Then
                m_com.Parameters.AddWithValue("@chComment", chComment)
                m_com.CommandText &= " ,chComment = @chComment "
            End If
            m_com.CommandText &= " Where ChannelID=" & iId.ToString
            m_com.ExecuteNonQuery()

            Return ""
        Catch ex As Exception

            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns False only when ExecuteNonQuery throws; errors from connecting are not caught here.
    ''' It returns True even when no card has that id.
    ''' </summary>
    Public Function UpdateOfflineCardActivity(ByVal iCardId As Integer, ByVal newValue As String) As Boolean
        m_con = m_sql.SimpleConnectToDB(m_con)

        m_com.Parameters.Clear()
        m_com.Parameters.AddWithValue("@iActive", newValue)
        m_com.CommandText = "Update OfflineCard Set iActive = @iActive Where CardId = " & iCardId.ToString
        Try
            m_com.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
