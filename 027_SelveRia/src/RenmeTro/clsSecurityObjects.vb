''' <summary>
''' Stores and reads per-user permission rows in tblSecurityObjects. Each row is keyed by user id,
''' upper-cased object name and a fixed project name, and holds an access level and an optional
''' free-text chAdv field. Each method except close first passes the shared m_cn through
''' m_sql.SimpleConnectToDB, so one connection is reused across calls until close is called. Save is
''' the write entry point: it asks the private Find for an existing row, then either inserts a new
''' one or hands the row id to Update or UpdateChannels. The string-returning writers report success
''' as the row id followed by "|", and otherwise return "no Connection" or the exception message.
''' </summary>
Public Class clsSecurityObjects

    ''' <summary>
    ''' Shared connection that each method reassigns from SimpleConnectToDB, treating Nothing as no
    ''' connection; close is the only method here that closes it.
    ''' </summary>
    Private m_cn As SqlClient.SqlConnection
    Private m_sql As New NorvivexSecurityManager.clsSQLConnection
    ''' <summary>
    ''' Returns "E" when the lookup fails, the new id plus "|" after an insert, an error text or "no
    ''' Connection" when the insert cannot run, and "z" when an existing row was updated. The
    ''' results of Update and UpdateChannels are not passed back.
    ''' </summary>
    Public Function Save(ByVal chObjName As String, ByVal iAccessLevel As Integer, ByVal iUserId As String, Optional ByVal chDes As String = "", Optional ByVal idate As Integer = 0, Optional ByVal chProject As String = "TelsacontactManager", Optional ByVal iObjectId As Integer = 0) As String
        ' Trims and upper-cases the name so "  channelId " and "CHANNELID" match the same row;
        ' GetAccess and GetAdvAccess normalise names the same way before reading.
        chObjName = UCase(LTrim(RTrim(chObjName)))

        ' Find gives 0 when no row matches, the row id when one does, and -2 when there is no
        ' connection or the query fails.
        Dim idExt As Integer = Find(iUserId, chObjName, iObjectId)
        If idExt < 0 Then
            MsgBox("An Error " + vbCrLf + " Please, try again later!")
            Return "E"
        ElseIf idExt = 0 Then
            ' New rows always get access mode 3. The access level and date go into the SQL text as
            ' integer strings, while the string values go in as parameters.
            Dim chSel As String = " INSERT INTO [dbo].[tblSecurityObjects]([chProject], [chObjectName], [iAccessMode], [iUserId], [iAccessLevel], [iDate],[chAdv],[iObjectId]) " + _
                " VALUES(@chProject, @chObjectName, 3, @iUserId, " + iAccessLevel.ToString + "," + idate.ToString + _
                 ", @chAdv, @iObjectId ) "
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then Return "no Connection"
            Dim command As New SqlClient.SqlCommand(chSel, m_cn)
            command.Parameters.AddWithValue("@chProject", chProject)
            command.Parameters.AddWithValue("@chObjectName", chObjName)
            command.Parameters.AddWithValue("@iUserId", iUserId)
            ' An empty description is stored as NULL rather than as an empty string.
            command.Parameters.AddWithValue("@chAdv", IIf(chDes.Length = 0, DBNull.Value, chDes))
            ' Object ids of 0 or below are stored as NULL.
            command.Parameters.AddWithValue("@iObjectId", IIf(iObjectId > 0, iObjectId, DBNull.Value))
            Try
                ' The id returned is the iId of the row just inserted, followed by "|".
                command.CommandText = chSel + " select SCOPE_IDENTITY() "
                ' The insert and the SCOPE_IDENTITY select run as one batch on this command, so
                ' the identity read is the one from this insert.
                Dim idobj As Object = command.ExecuteScalar
                If IsDBNull(idobj) Then
                    Return "no Saved"
                End If
                Return idobj.ToString + "|"

            Catch ex As Exception
                Return ex.Message
            End Try
        Else
            ' Example: an existing "REPORTS" row with no description goes to Update, which also
            ' clears chAdv and rewrites iObjectId. "CHANNELID" goes to UpdateChannels with empty
            ' text, so its chAdv becomes NULL. "CARTABLS", or any call with a description, goes to
            ' UpdateChannels and keeps that text.
            If chObjName <> "CHANNELID" AndAlso chObjName <> "CARTABLS" AndAlso chDes.Length = 0 Then
                Call Update(idExt.ToString, enmSecurityUserLevel.Custom, iAccessLevel, , iObjectId)
            Else
                If chObjName = "CHANNELID" Then
                    Call UpdateChannels(idExt.ToString, enmSecurityUserLevel.Custom, iAccessLevel, "")
                Else
                    Call UpdateChannels(idExt.ToString, enmSecurityUserLevel.Custom, iAccessLevel, chDes)
                End If
            End If
            Return "z"
        End If

    End Function
    ''' <summary>
    ''' Rewrites the access level and object id of row iId and clears chAdv; the access mode written
    ''' is fixed at 3 in the SQL text.
    ''' </summary>
    Public Function Update(ByVal iId As String, ByVal iAccessMod As enmSecurityUserLevel, ByVal iAccessLevel As Integer, Optional ByVal chDes As String = "", Optional ByVal iObjectId As Integer = 0) As String

        Dim chSel As String = ""


        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return "no Connection"
        End If
        ' The command starts with empty text, and its text is set before each execution; both
        ' parameters stay bound for the two statements.
        Dim command As New SqlClient.SqlCommand(chSel, m_cn)
        command.Parameters.AddWithValue("@iId", iId)
        command.Parameters.AddWithValue("@iObjectId", IIf(iObjectId > 0, iObjectId, DBNull.Value))


        ' This lookup runs first, and if it throws, its message is returned and the update never
        ' runs. A missing row does not stop the update, which then changes nothing.
        chSel = "Select iId From [tblSecurityObjects]  WHERE iId = @iId"
        Try
            command.CommandText = chSel
            Dim idobj As Object = command.ExecuteScalar
        Catch ex As Exception
            Return ex.Message
        End Try
        chSel = " Update [dbo].[tblSecurityObjects] " + _
                " SET  [iAccessMode] = 3, chAdv = NULL" + _
                " ,[iObjectId] = @iObjectId,  [iAccessLevel] = " + iAccessLevel.ToString + _
                " WHERE iId = @iId"

        Try
            command.CommandText = chSel
            command.ExecuteNonQuery()
            ' Returns the id that was passed in, not a count of changed rows, so "5|" comes back
            ' even when no row 5 exists.
            Return iId + "|"
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Sets the access level and chAdv of row iId; a Nothing description is stored as an empty
    ''' string, not as NULL.
    ''' </summary>
    Public Function UpdateSearch(ByVal iId As String, ByVal bAccessed As Boolean, ByVal iAccessLevel As Integer, Optional ByVal chDes As String = "") As String

        Dim chSel As String = ""


        chSel = " Update [dbo].[tblSecurityObjects] " + _
                " SET  [iAccessMode] = 3,  [iAccessLevel] = " + iAccessLevel.ToString + _
                ", [chAdv] = @chAdv" + _
                " WHERE iId = @iId"
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return "no Connection"
        End If
        Dim command As New SqlClient.SqlCommand(chSel, m_cn)
        command.Parameters.AddWithValue("@chAdv", If(chDes, ""))
        command.Parameters.AddWithValue("@iId", iId)

        Try
            command.ExecuteNonQuery()
            Return iId + "|"
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Sets the access level and chAdv of row iId, storing NULL when chAdv is empty.
    ''' </summary>
    Public Function UpdateChannels(ByVal iId As String, ByVal iAccessMod As enmSecurityUserLevel, ByVal iAccessLevel As Integer, ByVal chAdv As String) As String

        Dim chSel As String = ""


        chSel = " Update [dbo].[tblSecurityObjects] " + _
                " SET  [iAccessMode] = 3,  [iAccessLevel] = " + iAccessLevel.ToString + ", " + _
                " chAdv = @chAdv" & _
                " WHERE iId = @iId"
        ' chAdv must not be Nothing, because its Length is read here.
        Dim chAdvValue As Object = IIf(chAdv.Length > 0, chAdv, DBNull.Value)
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return "no Connection"
        End If
        Dim command As New SqlClient.SqlCommand(chSel, m_cn)
        command.Parameters.AddWithValue("@chAdv", chAdvValue)
        command.Parameters.AddWithValue("@iId", iId)

        Try
            command.ExecuteNonQuery()
            Return iId + "|"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' The argument is bound as the user id, so every row of that user is removed, across all
    ''' objects and projects. Returns "Z" on success.
    ''' </summary>
    Public Function Delete(ByVal iId As String) As String

        Dim chSel As String = " Delete from [dbo].[tblSecurityObjects] " + _
                " WHERE iUserId = @iUserId"
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return "no Connection"
        End If
        Dim command As New SqlClient.SqlCommand(chSel, m_cn)
        command.Parameters.AddWithValue("@iUserId", iId)


        Try
            command.ExecuteNonQuery()
            Return "Z"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Returns the Id of the cartable named BlackList, -1 when there is no connection or no such
    ''' row, and 0 when the query throws.
    ''' </summary>
    Public Function GetBlackListCartableId() As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return -1
        End If
        Dim command As New SqlClient.SqlCommand("Select Id From SecurityCartable Where CartableName = 'BlackList'", m_cn)
        Dim obj As Object = Nothing
        Try
            obj = command.ExecuteScalar

        Catch ex As Exception
            Return 0
        End Try

        If IsDBNull(obj) OrElse obj Is Nothing Then
            Return -1
        End If

        Return obj
    End Function
    ''' <summary>
    ''' Returns -1 when there is no row, and 0 when there is no connection or the query fails.
    ''' Otherwise it returns the stored level.
    ''' </summary>
    Public Function GetAccess(ByVal sUserId As String, ByVal sObjName As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return 0
        End If
        ' Normalised like Save, so a name given in any case or with surrounding spaces finds the
        ' stored row.
        sObjName = UCase(LTrim(RTrim(sObjName)))
        Dim command As New SqlClient.SqlCommand("Select iAccessLevel from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'", m_cn)
        command.Parameters.AddWithValue("@iUserId", sUserId)
        command.Parameters.AddWithValue("@chObjectName", sObjName)
        Dim obj As Object = Nothing
        Try
            obj = command.ExecuteScalar

        Catch ex As Exception
            Return 0
        End Try

        If IsDBNull(obj) OrElse obj Is Nothing Then
            Return -1
        End If

        Return obj
    End Function
    ''' <summary>
    ''' Returns the chAdv text, or "-1" as text when there is no connection. A NULL value, a missing
    ''' row and a query failure all come back as an empty string.
    ''' </summary>
    Public Function GetAdvAccess(ByVal sUserId As String, ByVal sObjName As String) As String
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return -1
        End If
        sObjName = UCase(LTrim(RTrim(sObjName)))
        Dim command As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'", m_cn)
        command.Parameters.AddWithValue("@iUserId", sUserId)
        command.Parameters.AddWithValue("@chObjectName", sObjName)
        Try
            Dim obj As Object = command.ExecuteScalar
            If IsDBNull(obj) Then
                Return ""
            End If
            Return obj.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes the chAdv text of the user's CHANNELS row into ca and returns 1, setting ca to empty
    ''' when there is no row or value. Returns 0 on a query error and -1 with no connection; in both
    ''' of those cases ca is left unchanged.
    ''' </summary>
    Public Function GetChannelAccess(ByVal sUserId As String, ByRef ca As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return -1
        End If
        Dim command As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CHANNELS' and chProject = 'TelsacontactManager'", m_cn)
        command.Parameters.AddWithValue("@iUserId", sUserId)
        Try
            Dim obj As Object = command.ExecuteScalar
            If IsDBNull(obj) OrElse obj Is Nothing Then
                ca = ""
                Return 1
            End If
            ca = obj.ToString
            Return 1
        Catch ex As Exception
            Return 0
        End Try


    End Function
    ''' <summary>
    ''' Fills tb with the user's CHANNELID rows joined to channel, record server and card details;
    ''' the inner joins drop a row whose object id matches no channel. Returns True without touching
    ''' tb when there is no connection, and False when the query fails.
    ''' </summary>
    Public Function GetChannelIdAccess(ByVal sUserId As String, ByRef tb As DataTable) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return True
        End If
        Dim _da As New SqlClient.SqlDataAdapter
        Dim _Cmd As New SqlClient.SqlCommand("Select obj.iId,obj.iObjectId,obj.iAccessLevel,srv.ServerName,ch.Name as ChannelName,ch.ChannelNum,ca.CardNum from tblSecurityObjects obj " & _
                                             "inner join offlinechannel ch on ch.channelid=obj.iobjectid " & _
                                             " inner join offlinerecordservers srv on srv.ServerId = ch.RecordServerId " & _
                                             " inner join offlinecard ca on ca.CardId = ch.CardId " & _
                                              " where obj.iUserId = @iUserId and obj.chObjectName = 'CHANNELID' ", m_cn)
        _Cmd.Parameters.AddWithValue("@iUserId", sUserId)
        _da.SelectCommand = _Cmd
        Try
            ' Clears existing rows so repeated calls do not accumulate; the caller must pass an
            ' already created table.
            tb.Clear()
            _da.Fill(tb)
            Return True
        Catch ex As Exception

            Return False
        End Try


    End Function
    ''' <summary>
    ''' Same contract as GetChannelAccess, but reads the CARTABLS row.
    ''' </summary>
    Public Function GetCartablsAccess(ByVal sUserId As String, ByRef ca As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return -1
        End If
        Dim command As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'", m_cn)
        command.Parameters.AddWithValue("@iUserId", sUserId)
        Try
            Dim obj As Object = command.ExecuteScalar
            If IsDBNull(obj) OrElse obj Is Nothing Then
                ca = ""
                Return 1
            End If
            ca = obj.ToString
            Return 1
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Appends one entry for sCardtable to the user's CARTABLS text and writes it back. Calling
    ''' twice for the same cartable leaves two entries.
    ''' </summary>
    Public Function SetAccess(ByVal sUserId As String, ByVal sCardtable As String, ByVal bAccess As Boolean) As Boolean
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)
            If m_cn Is Nothing Then
                ' No connection is reported as True, the same as success.
                Return True
            End If
            Dim command As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'", m_cn)
            command.Parameters.AddWithValue("@iUserId", sUserId)
            Try
                Dim obj As Object = command.ExecuteScalar
                If IsDBNull(obj) Then
                    ' Each entry is "|", the name, then the flag four times joined by "~".
                    ' Example: "|A~True~True~True~True" with "B" and False becomes
                    ' "|A~True~True~True~True|B~False~False~False~False".
                    obj = "|" + sCardtable + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString
                Else
                    obj = obj + "|" + sCardtable + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString
                End If
                ' Reuses the command, so @iUserId stays bound and only @chAdv is added.
                command.CommandText = "Update tblSecurityObjects Set chAdv = @chAdv where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'"
                command.Parameters.AddWithValue("@chAdv", obj)
                command.ExecuteNonQuery()
            Catch ex As Exception
                Return False
            End Try
            Return True
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Filters on object id only when it is above 0, inserting that id into the SQL as integer
    ''' text. A missing row makes ExecuteScalar return Nothing, which converts to 0 on return; -2
    ''' means no connection, a NULL id or a query error.
    ''' </summary>
    Private Function Find(ByVal sUserId As String, ByVal sObjName As String, ByVal iObjectId As Integer) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return -2
        End If

        Dim command As New SqlClient.SqlCommand("Select iId from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager' " & IIf(iObjectId > 0, "And iObjectId = " & iObjectId.ToString, ""), m_cn)
        command.Parameters.AddWithValue("@iUserId", sUserId)
        command.Parameters.AddWithValue("@chObjectName", sObjName)
        Try
            Dim obj As Object = command.ExecuteScalar
            If IsDBNull(obj) Then
                Return -2
            End If
            Return obj
        Catch ex As Exception
            Return -2
        End Try

    End Function
    ''' <summary>
    ''' COLUMNPROPERTY gives NULL when chAdv is missing, and then the command switches to an ALTER
    ''' TABLE that adds it as nullable ntext. When the column exists, the command keeps the SELECT
    ''' text and runs it again. Returns False with no connection or when the final execution throws.
    ''' </summary>
    Public Function check() As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)
        If m_cn Is Nothing Then
            Return False
        End If

        Dim _reader As SqlClient.SqlDataReader = Nothing
        Dim command As New SqlClient.SqlCommand("", m_cn)
        command.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('dbo.tblSecurityObjects'),'chAdv','PRECISION')"
        _reader = command.ExecuteReader
        If _reader.HasRows Then
            _reader.Read()
            If IsDBNull(_reader(0)) Then
                _reader.Close()
                command.CommandText = "ALTER TABLE [dbo].[tblSecurityObjects] ADD [chAdv] ntext NULL"
            Else
                _reader.Close()
            End If
        End If
        Try
            ' The reader has to be closed before the same connection can run another command.
            If Not _reader Is Nothing AndAlso Not _reader.IsClosed Then _reader.Close()
            command.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try


        Return True

    End Function
    ''' <summary>
    ''' Closes the shared connection and returns False if that throws, for example when no method
    ''' has set m_cn yet.
    ''' </summary>
    Public Function close() As Boolean
        Try
            m_cn.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
