' Manages rows of the SQL Server [User] table and reads the Offline record-server, card and
' channel tables. Each public method first passes the shared m_cn to m_sql.SimpleConnectToDB and
' keeps the connection it returns. Most methods report results as delimited strings
' ("Id~NAME~Level", "Z1", "Z2", error text), as DataTables filled by reference, as three-table
' DataSets, or as defaults when a query fails, rather than letting exceptions out. Names are
' trimmed and uppercased before they are stored or looked up. Save calls Find first to refuse a
' taken name, and AllAccessibleUsers combines GetAccessLevel, FirstLevelUsers, ChildUsers and
' GetUserName to fill m_Users.
Imports NorvivexSecurityManager.clsSQLConnection
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text
Imports NorvivexSecurityManager
Public Class clsUsers
    ''' <summary>
    ''' One connection shared by every method; each one reassigns it from SimpleConnectToDB, and the
    ''' Get… readers and ReadUserFlag close it again in their Finally blocks.
    ''' </summary>
    Dim m_cn As SqlClient.SqlConnection
    Dim m_sql As NorvivexSecurityManager.clsSQLConnection = New NorvivexSecurityManager.clsSQLConnection
#Region "Private Funcations"

#End Region
    '---------------------------------------------------------------------------------------------------------------------
    'Chabneg made In 21-11-2005
    'purpose to save New user

    Private m_HashedKey() As Byte = _
     System.Text.Encoding.GetEncoding(1256).GetBytes( _
     "<hmac-key>")

    ''' <summary>
    ''' HMAC-SHA1 keyed with the bytes of m_HashedKey (text read as code page 1256); only
    ''' ComparationPureAndOrig uses it, while Save and UpdateById hash through clsHSA, so the two
    ''' forms are not interchangeable.
    ''' </summary>
    Private m_cr As HMACSHA1 = New HMACSHA1(m_HashedKey)
    ''' <summary>
    ''' Returns "Id~NAME~Level" on success, "Z2" if the name is already taken, "no Connection", or
    ''' the error text from Find, the Id query or the insert.
    ''' </summary>
    Public Function Save(ByVal chUserName As String, ByVal chPureUserPas As String, ByVal iLevel As enmSecurityUserLevel)
        ' Normalizing first means "  bob " becomes "BOB", so Find and the insert both work with
        ' the same key.
        chUserName = UCase(LTrim(RTrim(chUserName)))
        Dim cmd As SqlClient.SqlCommand
        Dim objSave As Object
        Dim ret As Object
        Dim chPassword As String
        Dim chRet As String = ""
        Dim chSql As String
        ' Find gives "" when no user has the name, so execution continues; a found row such as
        ' "7~BOB~2|" contains "~" and yields "Z2"; anything else is Find's "no Connection" or
        ' error text, passed back unchanged.
        chRet = Find(chUserName)
        If chRet.Length = 0 Then
        ElseIf chRet.Contains("~") Then
            Return "Z2"
        Else

            Return chRet
        End If
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        chPassword = ""
        ' This is the same clsHSA call with "SHA256" that UpdateById makes, so both paths write
        ' the password in the same form.
        chPassword = clsHSA.ComputeHash(chPureUserPas, "SHA256", Nothing)
        If m_cn Is Nothing Then Return "no Connection"
        cmd = New SqlClient.SqlCommand("", m_cn)
        objSave = Nothing
        Try

            ' The new Id is one above the current maximum: a maximum of 41 gives 42, and an empty
            ' table, where max returns NULL, gives 1. The same command object is reused for the
            ' insert below, so no parameters exist yet for this query.
            cmd.CommandText = " select max(Id) from [User] "

            objSave = cmd.ExecuteScalar
            If IsDBNull(objSave) Then
                objSave = 1
            Else
                objSave = objSave + 1
            End If
        Catch ex As Exception
            Return ex.Message


        End Try


        ' Id and level are written into the SQL text directly; only the name and the password go
        ' in as parameters.
        chSql = " INSERT INTO  [dbo].[User](Id,[NickName], [Password], [iLevel]) " & _
                " VALUES(" & objSave & ",@NickName, " & _
                "@Password, " & iLevel & ")"

        Try
            cmd.CommandText = chSql
            cmd.Parameters.AddWithValue("@NickName", LTrim(RTrim(UCase(chUserName))))
            cmd.Parameters.AddWithValue("@Password", chPassword)
            cmd.ExecuteNonQuery()
            ' On success the result reads Id~NAME~Level, for example "42~BOB~2" for level value 2.
            ret = objSave.ToString & "~" & chUserName & "~" & iLevel

        Catch ex As Exception
            ret = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Sets name and level of the user whose Id is iId; when the trimmed name is empty only the
    ''' level is changed. Returns "iId|NAME" whenever the command runs, whether or not a row
    ''' matched, otherwise "no Connection" or the error text.
    ''' </summary>
    Public Function Update(ByVal iId As String, ByVal chUserName As String, ByVal iLevel As enmSecurityUserLevel, ByVal chDes As String, ByVal chCreator As String, Optional ByVal bInMainThread As Boolean = True)
        If bInMainThread = False Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If
        chUserName = LTrim(RTrim(UCase(chUserName)))
        Dim cmd As SqlCommand
        Dim chSql As String

        If m_cn Is Nothing Then Return "no Connection"
        chSql = " UPDATE [dbo].[User] " & _
                " SET [NickName]=@NickName, [iLevel]= " & iLevel & " WHERE Id  = @Id"
        If chUserName.Length = 0 Then
            chSql = " UPDATE [dbo].[User] " & _
                    " SET  [iLevel]= " & iLevel & " WHERE Id  = @Id"
        End If
        cmd = New SqlCommand(chSql, m_cn)
        Try
            If chUserName.Length > 0 Then cmd.Parameters.AddWithValue("@NickName", chUserName)
            cmd.Parameters.AddWithValue("@Id", iId)
            cmd.ExecuteNonQuery()
            Return iId & "|" & chUserName
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    'chabneg made in 21-11-2005
    Public Function Find(ByVal chUserName As String, Optional ByVal bInMainThread As Boolean = True) As String
        If bInMainThread = False Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If
        ' Returns "" when no user matches, "Id~NickName~iLevel|" for a match (for example
        ' "7~BOB~2|"), "no Connection", or the exception text; Save tells these apart by looking
        ' for "~".
        chUserName = LTrim(RTrim(UCase(chUserName)))
        Dim myReader As SqlClient.SqlDataReader = Nothing
            Dim chfind As String = ""


            If m_cn Is Nothing Then Return "no Connection"
            Dim cmd As New SqlCommand(" SELECT [Id], [NickName], [Password], [iLevel] " & _
                    " FROM [dbo].[User] Where  [NickName] = @NickName ", m_cn)
            cmd.Parameters.AddWithValue("@NickName", chUserName)
            Try
                myReader = cmd.ExecuteReader
                If myReader.HasRows Then
                    myReader.Read()
                    ' Only the first row is read, so one entry comes back even if several rows
                    ' share the name.
                    chfind &= myReader("Id") & "~" & myReader("NickName") & "~" & myReader("iLevel") & "|"
                End If

                Return chfind
            Catch ex As Exception
                Return ex.Message
            Finally
                ' The reader is closed on every path so the shared connection can run later
                ' commands.
                If Not myReader Is Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
            End Try
    End Function
    ''' <summary>
    ''' Fills tb with Id, NickName and iLevel for iUser plus every user that has no USERPARENT entry
    ''' with iAccessLevel other than 1, ordered by name. Returns False on no connection or a failed
    ''' fill.
    ''' </summary>
    Public Function AllUsers(ByRef tb As System.Data.DataTable, ByVal iUser As Integer) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        Dim cmd As SqlClient.SqlCommand
        Dim adpt As SqlClient.SqlDataAdapter


        If m_cn Is Nothing Then Return False
        cmd = New SqlClient.SqlCommand _
        (" SELECT [Id], [NickName],[iLevel] " & _
        " FROM [User] Where [id] = " & iUser.ToString & " or [Id] not in " & _
        " ( Select Id From [User] u Inner join tblSecurityObjects obj " & _
        " On obj.iUserid = u.id Where obj.chObjectName = 'USERPARENT' And  iAccessLevel <> 1 ) ", _
         m_cn)

        ' SQL AND binds tighter than OR, so for iUser 5 the filter reads Id = 5 OR (Id not in
        ' (...) AND Id <> 1): user 1 is dropped only from the second branch, and iUser itself
        ' always stays.
        If iUser <> 1 Then cmd.CommandText &= " And [Id] <>  1 "
        cmd.CommandText &= " Order by NickName "




        adpt = New SqlClient.SqlDataAdapter
        adpt.SelectCommand = cmd
        ' tb is ByRef, so a Nothing argument comes back as a new table; Clear drops earlier rows
        ' but keeps the columns, so repeated calls do not pile up rows.
        If tb Is Nothing Then tb = New System.Data.DataTable
        tb.Clear()
        Try

            adpt.Fill(tb)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills tb with the users whose USERPARENT row (matched on iUserid) has iObjectId equal to
    ''' iUser and iAccessLevel other than 1, ordered by name; False on no connection or a failed
    ''' fill.
    ''' </summary>
    Public Function ChildUsers(ByRef tb As System.Data.DataTable, ByVal iUser As Integer) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        Dim cmd As SqlClient.SqlCommand
        Dim adpt As SqlClient.SqlDataAdapter


        If m_cn Is Nothing Then Return False
        cmd = New SqlClient.SqlCommand _
        (" SELECT [Id], [NickName],[iLevel] " & _
        " FROM [User]" & _
        " Where  [id] in  ( Select Id From [User] u Inner join tblSecurityObjects obj " & _
           "On obj.iuserid = u.id Where obj.chObjectName = 'USERPARENT' And iObjectId = " & _
            iUser.ToString & " And  iAccessLevel <> 1 ) ", m_cn)

        ' This WHERE has no OR, so for any iUser other than 1, user 1 is left out completely.
        If iUser <> 1 Then cmd.CommandText &= " And [Id] <>  1 "
        cmd.CommandText &= " Order by NickName "



        adpt = New SqlClient.SqlDataAdapter

        adpt.SelectCommand = cmd
        If tb Is Nothing Then tb = New System.Data.DataTable
        tb.Clear()
        Try

            adpt.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads every row of [User] with no filter, ordered by NickName; AllAccessibleUsers uses it
    ''' for administrators.
    ''' </summary>
    Public Function FirstLevelUsers(ByRef tb As System.Data.DataTable) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        Dim cmd As SqlClient.SqlCommand
        Dim adpt As SqlClient.SqlDataAdapter

        If m_cn Is Nothing Then Return False
        cmd = New SqlClient.SqlCommand _
        (" SELECT [Id], [NickName],[iLevel] " & _
        " FROM [User] Order by [NickName] ", m_cn)

        adpt = New SqlClient.SqlDataAdapter
        adpt.SelectCommand = cmd
        If tb Is Nothing Then tb = New System.Data.DataTable
        tb.Clear()
        Try
            adpt.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet whose tables, by index, are: 0 channels joined to their card and record
    ''' server, ordered by channel id; 1 distinct servers; 2 distinct cards with their server. No
    ''' active flag is checked. No connection or any exception gives Nothing.
    ''' </summary>
    Public Function AllRegisteredChannels(Optional ByVal bInMainThread As Boolean = False) As DataSet
        Try
            Dim cmd As SqlClient.SqlCommand
            Dim adpt As SqlClient.SqlDataAdapter
            Dim tbRSData, tbChData, tbCardData As DataTable
            Dim tbData As DataSet


            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return Nothing

            cmd = New SqlClient.SqlCommand _
            ("select rs.servername as rsname ,rs.serverId as rsId, " & _
                        " ch.[name] as chname, " & _
                         " ch.channelid as chid,ca.cardnum as chCardNum, " & _
                         " ch.Channelnum as chchannelnum " & _
                         " from Offlinerecordservers rs " & _
                         " inner Join  offlineCard ca on  " & _
                         " rs.serverid = ca.recordserverid inner join Offlinechannel ch " & _
                         " on ca.cardid = ch.cardid  " & _
                         " order by ch.channelid" _
            , m_cn)


            adpt = New SqlClient.SqlDataAdapter
            tbCardData = New DataTable
            tbChData = New DataTable
            tbRSData = New DataTable
            tbData = New DataSet



            ' One adapter and one command serve all three queries; each CommandText change is
            ' followed by a Fill into a new table, and tables are added in fill order, which fixes
            ' their indexes.
            adpt.SelectCommand = cmd
            adpt.Fill(tbChData)

            tbData.Tables.Add(tbChData)

            cmd.CommandText = "select distinct [ServerName],serverid as rsid  from Offlinerecordservers  "
            adpt.SelectCommand = cmd
            adpt.Fill(tbRSData)
            tbData.Tables.Add(tbRSData)

            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid  from Offlinecard c " & _
                              "inner join Offlinerecordservers rs on c.recordserverid = rs.serverid "


            adpt.SelectCommand = cmd
            adpt.Fill(tbCardData)
            tbData.Tables.Add(tbCardData)




            Return tbData

        Catch ex As Exception


        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same three-table layout as AllRegisteredChannels, but limited to servers with isActive = 1
    ''' and with chComment added. When bWithInActive is False, cards must have iActive 1 or NULL, so
    ''' a NULL flag counts as active. Channels are sorted by card number, then channel number.
    ''' </summary>
    Public Function AllChannels(ByVal bWithInActive As Boolean, Optional ByVal bInMainThread As Boolean = False) As DataSet
        Try
            Dim cmd As SqlClient.SqlCommand
            Dim adpt As SqlClient.SqlDataAdapter
            Dim tbRSData, tbChData, tbCardData As DataTable
            Dim tbData As DataSet


            If bInMainThread = False Then
                m_cn = m_sql.SimpleConnectToDB(m_cn)
            Else
                m_cn = m_sql.SimpleConnectToDB(m_cn)
            End If
            If m_cn Is Nothing Then Return Nothing

            cmd = New SqlClient.SqlCommand _
            ("select rs.servername as rsname ,rs.serverId as rsId, " & _
                        " ch.[name] as chname, " & _
                         " ch.channelid as chid,ca.cardnum as chCardNum, " & _
                         " ch.Channelnum as chchannelnum , " & _
                         " ch.[chComment] as chComment " & _
                         " from Offlinerecordservers rs " & _
                         " inner Join  offlineCard ca on  " & _
                         " rs.serverid = ca.recordserverid inner join Offlinechannel ch " & _
                         " on ca.cardid = ch.cardid " & _
                         " where rs.isActive  = 1 " & _
                         IIf(bWithInActive, "", " AND ( ca.iActive = 1 OR ca.iActive IS NULL ) ") & _
                         " order by ca.cardnum,ch.Channelnum " _
            , m_cn)

            adpt = New SqlClient.SqlDataAdapter
            tbCardData = New DataTable
            tbChData = New DataTable
            tbRSData = New DataTable
            tbData = New DataSet

            adpt.SelectCommand = cmd
            adpt.Fill(tbChData)

            tbData.Tables.Add(tbChData)

            ' The server table carries only the active-server filter; bWithInActive has no effect
            ' on it.
            cmd.CommandText = "select distinct [ServerName],serverid as rsid  from Offlinerecordservers  where isactive = 1"
            adpt.SelectCommand = cmd
            adpt.Fill(tbRSData)
            tbData.Tables.Add(tbRSData)

            ' This card filter repeats the one in the channel query, so tables 0 and 2 agree on
            ' which cards appear.
            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid " & _
                              " from Offlinecard c inner join Offlinerecordservers rs on " & _
                              "c.recordserverid = rs.serverid where rs.isactive = 1 " & _
                              IIf(bWithInActive, "", " AND ( c.iActive = 1 OR c.iActive IS NULL ) ") & _
                              " order by  [Cardnum]"
            adpt.SelectCommand = cmd
            adpt.Fill(tbCardData)
            tbData.Tables.Add(tbCardData)


            Return tbData

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' sIds stays "", so the IIf adds no WHERE: table 0 holds channels of every server and card,
    ''' while tables 1 and 2 keep only servers with isactive = 1.
    ''' </summary>
    Public Function AllChannels() As DataSet

        Try
            Dim cmd As SqlClient.SqlCommand
            Dim adpt As SqlClient.SqlDataAdapter
            Dim tbRSData, tbChData, tbCardData As DataTable
            Dim tbData As DataSet
            Dim sIds As String = ""

            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return Nothing

            cmd = New SqlClient.SqlCommand _
            ("select rs.servername as rsname ,rs.serverId as rsId, " & _
                        " c.[name] as chname, " & _
                         " c.channelid as chid,l.cardnum as chCardNum, " & _
                         " c.Channelnum as chchannelnum , " & _
                         " c.[chComment] as chComment " & _
                         " from Offlinerecordservers rs " & _
                         " inner Join  offlineCard l on  " & _
                         " rs.serverid = l.recordserverid inner join Offlinechannel c " & _
                         " on l.cardid = c.cardid  " & _
                         IIf(sIds.Length > 0, " Where l.CardNum >= 0 " & sIds, "") & _
                         " order by l.cardnum,c.Channelnum " _
            , m_cn)


            adpt = New SqlClient.SqlDataAdapter
            tbCardData = New DataTable
            tbChData = New DataTable
            tbRSData = New DataTable
            tbData = New DataSet

            adpt.SelectCommand = cmd
            adpt.Fill(tbChData)

            tbData.Tables.Add(tbChData)
            cmd.CommandText = "select distinct [ServerName],serverid as rsid  from Offlinerecordservers  where isactive = 1"
            adpt.SelectCommand = cmd
            adpt.Fill(tbRSData)
            tbData.Tables.Add(tbRSData)

            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid  from Offlinecard c " & _
                              "inner join Offlinerecordservers rs on c.recordserverid = rs.serverid " & _
                              "where rs.isactive = 1 " & _
                              " order by  [Cardnum]"
            adpt.SelectCommand = cmd
            adpt.Fill(tbCardData)
            tbData.Tables.Add(tbCardData)

            Return tbData

        Catch ex As Exception


        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Sets NickName for Id sId. Returns "" once the command runs, even when no row has that Id,
    ''' otherwise "no Connection" or the error text.
    ''' </summary>
    Public Function Rename(ByVal chUserName As String, ByVal sId As String) As String

        m_cn = m_sql.SimpleConnectToDB(m_cn)

        chUserName = LTrim(RTrim(UCase(chUserName)))

        If m_cn Is Nothing Then Return "no Connection"
        Dim chSql As String
        chSql = " UPDATE [dbo].[User] " & _
                " SET [NickName]=@NickName " & _
                " WHERE Id = @Id"

        Dim cmd As New SqlCommand(chSql, m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        cmd.Parameters.AddWithValue("@Id", sId)
        Try
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Changes the level of the user found by normalized name (NickName is set to the same value),
    ''' then reads back its Id. With "bob" at Id 7 and level value 3 the result is "7~BOB~3"; "no
    ''' Saved" when no such user exists.
    ''' </summary>
    Public Function Update(ByVal chUserName As String, ByVal iLevel As enmSecurityUserLevel)
        m_cn = m_sql.SimpleConnectToDB(m_cn)

        chUserName = LTrim(RTrim(UCase(chUserName)))
        Dim cmd As SqlCommand
        Dim chSql As String
        Dim iId As Object

        If m_cn Is Nothing Then Return "no Connection"
        chSql = " UPDATE [dbo].[User] " & _
                " SET [NickName]=@NickName, [iLevel]= " & iLevel & _
                " WHERE [NickName] = @NickName"
        cmd = New SqlCommand(chSql, m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        Try
            cmd.ExecuteNonQuery()
            ' The @NickName parameter added above is reused by this second command text.
            cmd.CommandText = " select Id from [User] where NickName = @NickName"
            iId = cmd.ExecuteScalar
            If iId Is Nothing OrElse IsDBNull(iId) Then
                Return "no Saved"
            End If
            Return iId.ToString & "~" & chUserName & "~" & iLevel
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Removes the [User] row, then returns whatever clsSecurityObjects.Delete gives for the same
    ''' Id; if the first delete throws, the second is never reached and the error text comes back.
    ''' </summary>
    Public Function Delete(ByVal iId As String, Optional ByVal bInMainThread As Boolean = True) As String
        Dim SqlStr As String = "Delete from [User] where Id = @Id"
        If bInMainThread Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If
        If m_cn Is Nothing Then Return "no connection"

        Try
            Dim cmd As SqlCommand = New SqlCommand(SqlStr, m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            cmd.ExecuteNonQuery()

            Dim obj As New clsSecurityObjects
            Return obj.Delete(iId)
        Catch ex As Exception

            Return ex.Message

        End Try
    End Function

    ''' <summary>
    ''' DBNull and any exception give Custom; when no row matches, ExecuteScalar returns Nothing,
    ''' which converts to the enum's zero value.
    ''' </summary>
    Public Function GetAccessLevel(ByVal iId As String) As enmSecurityUserLevel
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim cmd As SqlCommand = New SqlCommand("Select iLevel From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim uType As Object = cmd.ExecuteScalar
            If IsDBNull(uType) Then Return enmSecurityUserLevel.Custom
            Return CType(uType, enmSecurityUserLevel)

        Catch ex As Exception
            Return enmSecurityUserLevel.Custom
        Finally
            ' The inner Try swallows any failure of Close, such as when m_cn is Nothing, so the
            ' Finally cannot replace the returned value.
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>No column of [User] marks a user inactive, so every user counts as active (0).</summary>
    Public Function GetNoActive(ByVal iId As String) As Integer
        Return 0
    End Function

    ''' <summary>The [bSync] flag of the user (014 adds the column); False when unset.</summary>
    Public Function GetSyncStat(ByVal iId As String) As Boolean
        Return ReadUserFlag(iId, "bSync")
    End Function

    ''' <summary>The [bLogUserActivit] flag of the user (014 adds the column); False when unset.</summary>
    Public Function GetLogUserActivityStat(ByVal iId As String) As Boolean
        Return ReadUserFlag(iId, "bLogUserActivit")
    End Function

    ''' <summary>
    ''' Reads one flag column of the user's row. The column name is spliced into the SQL in
    ''' brackets; this Private method is called only with the two constants from GetSyncStat and
    ''' GetLogUserActivityStat. A missing row, NULL or any error, such as a missing column, gives
    ''' False.
    ''' </summary>
    Private Function ReadUserFlag(ByVal iId As String, ByVal sColumn As String) As Boolean
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim cmd As SqlCommand = New SqlCommand("Select [" & sColumn & "] From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim v As Object = cmd.ExecuteScalar
            Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CBool(v)
        Catch ex As Exception
            Return False
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Reads NickName for Id iId; AllAccessibleUsers calls it to seed m_Users with the starting
    ''' user.
    ''' </summary>
    Public Function GetUserName(ByVal iId As String) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim cmd As SqlCommand = New SqlCommand("Select NickName From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim oName As Object = cmd.ExecuteScalar
            If IsDBNull(oName) Then Return enmSecurityUserLevel.Custom
            Return oName

        Catch ex As Exception
            Return enmSecurityUserLevel.Custom
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns the [Password] column as Save or UpdateById wrote it, not the plain password.
    ''' </summary>
    Public Function GetPassword(ByVal iId As String) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim cmd As SqlCommand = New SqlCommand("Select Password From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim oPassword As Object = cmd.ExecuteScalar
            If IsDBNull(oPassword) Then Return enmSecurityUserLevel.Custom
            Return oPassword

        Catch ex As Exception
            Return enmSecurityUserLevel.Custom
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' The user's last login as stored in [User].iLastLoginUpdate; "" when none is stored.
    ''' </summary>
    Public Function GetLastLoginInfo(ByVal iId As String) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim cmd As SqlCommand = New SqlCommand("Select iLastLoginUpdate From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim o As Object = cmd.ExecuteScalar
            ' ExecuteScalar gives Nothing when no row matches and DBNull for a NULL column; both
            ' become "".
            If o Is Nothing OrElse IsDBNull(o) Then Return ""
            Return o.ToString
        Catch ex As Exception
            Return ""
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>The users filled by AllAccessibleUsers (iId and sUserName set).</summary>
    Public m_Users As New Collections.ObjectModel.Collection(Of TUserInfo)
    ''' <summary>
    ''' Fills m_Users with the users whose records iUser may see: every user for an administrator,
    ''' else iUser and the users under it (USERPARENT, followed down). False when a query fails.
    ''' </summary>
    Public Function AllAccessibleUsers(ByVal iUser As Integer) As Boolean
        ' Clearing first makes each call rebuild the list; if a query fails, False is returned and
        ' m_Users keeps the users added up to that point.
        m_Users.Clear()
        Dim tb As New DataTable
        ' Administrators get every user through FirstLevelUsers, with no walk over USERPARENT
        ' links.
        If GetAccessLevel(iUser.ToString) = enmSecurityUserLevel.Administrator Then
            If Not FirstLevelUsers(tb) Then Return False
            For Each r As DataRow In tb.Rows
                AddUser(CInt(r("Id")), r("NickName").ToString)
            Next
            Return True
        End If
        ' Others start from themselves, and m_Users then works as a queue: i moves forward while
        ' ChildUsers appends the children of each visited user. Example: 5 has children 8 and 9,
        ' and 9 lists 5 as a child; 5 is already present, AddUser skips it, and the loop stops
        ' after three entries.
        AddUser(iUser, Trim(GetUserName(iUser.ToString)))
        Dim i As Integer = 0
        While i < m_Users.Count
            ' ChildUsers clears tb each time, so only this user's children are added; for any
            ' visited Id other than 1 it leaves user 1 out.
            If Not ChildUsers(tb, m_Users(i).iId) Then Return False
            For Each r As DataRow In tb.Rows
                AddUser(CInt(r("Id")), r("NickName").ToString)
            Next
            i += 1
        End While
        Return True
    End Function
    ''' <summary>
    ''' The linear scan keeps Ids unique in m_Users, which is what lets the walk in
    ''' AllAccessibleUsers end when USERPARENT links form a cycle.
    ''' </summary>
    Private Sub AddUser(ByVal iId As Integer, ByVal sName As String)
        For Each u As TUserInfo In m_Users
            If u.iId = iId Then Return
        Next
        Dim info As New TUserInfo
        info.iId = iId
        info.sUserName = Trim(sName)
        m_Users.Add(info)
    End Sub

    ''' <summary>True when the plain password, hashed the old way (HMAC), is the stored one.</summary>
    Public Function ComparationPureAndOrig(ByRef chPureOldPass As String, ByVal chOriginalHachedPass As String) As Boolean
        ' Hashes the code page 1256 bytes of the password with m_cr, turns the 20 HMAC-SHA1 bytes
        ' back into code page 1256 text, then removes every '|', '~' and ' character before
        ' comparing, so the stored value must have had the same characters removed. chPureOldPass
        ' is ByRef but is not changed.
        Dim bs() As Byte = m_cr.ComputeHash(System.Text.Encoding.GetEncoding(1256).GetBytes(chPureOldPass))
        Dim s As String = System.Text.Encoding.GetEncoding(1256).GetString(bs)
        s = s.Replace("|", "").Replace("~", "").Replace("'", "")
        Return s = chOriginalHachedPass
    End Function
    ''' <summary>
    ''' Stores a new password (hashed as Save does) for user iId. Returns "Id~NAME" on success,
    ''' "Z1" when there is no such user, or the error text.
    ''' </summary>
    Public Function UpdateById(ByVal iId As Integer, ByVal chUserName As String, ByVal chPureUserPas As String) As String
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return "no Connection"
            Dim cmd As New SqlCommand("Update [User] Set [Password] = @Password Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Password", clsHSA.ComputeHash(chPureUserPas, "SHA256", Nothing))
            cmd.Parameters.AddWithValue("@Id", iId)
            If cmd.ExecuteNonQuery() = 0 Then Return "Z1"
            ' chUserName is never written to the table; it is only echoed back trimmed and
            ' uppercased, so Id 7 and " bob" give "7~BOB".
            Return iId.ToString & "~" & UCase(Trim(chUserName))
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
