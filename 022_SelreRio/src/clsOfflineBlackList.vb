''' <summary>
''' Reads and writes rows of the OfflineBlackList table: delete, lookup by id, full listing, two
''' ways to edit and two ways to add. Every method gets its connection from
''' clsSqlConnection.Connect, passing in the connection kept in a field so it can be reused, and
''' runs its SQL through one shared SqlCommand. Calls on one instance therefore share that command's
''' text and parameters and must not overlap. Errors are caught and reported through the ByRef
''' sError text together with a False or Nothing result. Edit and add times are stored as local
''' date-time strings from Now.
''' </summary>
Public Class clsOfflineBlackList
    ''' <summary>
    ''' Nothing until the first Connect call creates it, then handed back to Connect on every later
    ''' call so it can be reused.
    ''' </summary>
    Private connection As SqlClient.SqlConnection
    ''' <summary>
    ''' Shared by all methods, and each one overwrites CommandText. Only the parameterised methods
    ''' clear Parameters first.
    ''' </summary>
    Private command As SqlClient.SqlCommand
    ''' <summary>
    ''' Used only by GetTable, which points it at the shared command.
    ''' </summary>
    Private da As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Built in New from the form's shared connection string.
    ''' </summary>
    Private sql As clsSqlConnection

    ''' <summary>
    ''' Returns True once the statement runs, even when no row has that id. The id is pasted into
    ''' the SQL text, which an Integer can only render as a number.
    ''' </summary>
    Public Function Delete(ByVal iId As Integer, ByRef sError As String) As Boolean
        Try
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            command.CommandText = "DELETE FROM OfflineBlackList Where iId = " & iId.ToString
            command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the first matching row, but because TBlackList is a Structure, returning Nothing
    ''' gives a default value with iId 0 and Nothing strings. Callers must test a field such as iId
    ''' rather than compare the result with Nothing. iUserId and chUserName are not filled.
    ''' </summary>
    Public Function Search(ByVal iId As Integer, ByRef sError As String) As TBlackList
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            Dim bl As New TBlackList
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            command.CommandText = "SELECT [iId] ,[chNum] ,[chDes] ,[chLastEditTime] ,[chCreateTime]FROM OfflineBlackList   Where iId = " & iId.ToString
            dr = command.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' A NULL chDes cannot be converted to String, so such a row ends in the Catch
                ' branch with the cast message in sError.
                bl.iId = dr("iId")
                bl.ChNum = dr("chNum")
                bl.chDes = dr("chDes")
                bl.chLastEditTime = dr("chLastEditTime")
                bl.chCreateTime = dr("chCreateTime")
                Return bl
            Else
                Return Nothing
            End If
        Catch ex As Exception
            sError = ex.Message
            Return Nothing
        Finally
            ' By default a connection allows only one open reader, so the reader is closed here
            ' before the shared connection is used again.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates tb when Nothing, which is why it is ByRef. It clears tb before filling so the result
    ''' holds only the current rows instead of adding to earlier ones.
    ''' </summary>
    Public Function GetTable(ByRef tb As DataTable, ByRef sError As String) As Boolean
        Try
            sError = ""
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            command.CommandText = "SELECT [iId] ,[chNum] ,[chDes] ,[chLastEditTime] ,[chCreateTime]FROM OfflineBlackList   "
            da.SelectCommand = command
            If tb Is Nothing Then tb = New DataTable
            tb.Clear()
            da.Fill(tb)
            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the iId of a row whose chNum equals snum, or -1 when none matches or the query
    ''' fails. When several rows match, ExecuteScalar yields the iId of the first row returned.
    ''' </summary>
    Private Function CheckReapeted(ByVal snum As String, ByRef sError As String) As Integer
        Try
            command.CommandText = "Select iId from [OfflineBlackList] where ([chNum] = @chNum )"
            command.Parameters.Clear()
            ' A Nothing value is replaced by an empty string so the parameter always carries a
            ' value.
            command.Parameters.AddWithValue("@chNum", If(snum, ""))
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            Dim obj As Object = command.ExecuteScalar
            If Not IsDBNull(obj) AndAlso obj IsNot Nothing Then
                ' The Object result is converted implicitly to the Integer return type.
                Return obj
            Else
                Return -1
            End If
        Catch ex As Exception
            sError = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Takes the structure ByRef so the new chLastEditTime reaches the caller. chNum and chDes are
    ''' parameters, while iUserId, iId and the time are written into the SQL text.
    ''' </summary>
    Public Function Edit(ByRef blacklist As TBlackList, ByRef sError As String) As Boolean
        Try
            Dim sTime As String = Now.ToString
            command.CommandText = _
                                         "Update [OfflineBlackList]  Set [chNum] = @chNum,  " & _
                                                   " [chDes] = @chDes, " & _
                                                    " [iUserId] = " & blacklist.iUserId.ToString() & ", " & _
                                                         " [chLastEditTime] = '" & sTime & "' " & _
                                               " Where iId  = " & blacklist.iId.ToString()
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@chNum", If(blacklist.ChNum, ""))
            command.Parameters.AddWithValue("@chDes", If(blacklist.chDes, ""))
            connection = sql.Connect(connection, sError)
            ' Set before the update runs, so a failed update still leaves the new time in the
            ' caller's structure.
            blacklist.chLastEditTime = sTime
            command.Connection = connection
            command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' All values travel as parameters, so the numeric ids arrive as text for SQL Server to
    ''' convert. Non-numeric text makes the statement fail, and the method then returns False with
    ''' the server's message.
    ''' </summary>
    Public Function Edit(ByVal iId As String, ByVal chnum As String, ByVal chDes As String, ByVal iUserId As String, ByRef sError As String) As Boolean
        Try
            Dim sTime As String = Now.ToString
            command.CommandText = "Update [OfflineBlackList] Set [chNum] = @chNum, " & _
                                                            " [chDes] = @chDes, " & _
                                                             " [iUserId] = @iUserId, " & _
                                                                  " [chLastEditTime] = '" & sTime & "' " & _
                                                                        "Where iId  = @iId"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@chNum", If(chnum, ""))
            command.Parameters.AddWithValue("@chDes", If(chDes, ""))
            command.Parameters.AddWithValue("@iUserId", If(iUserId, ""))
            command.Parameters.AddWithValue("@iId", If(iId, ""))
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the insert and a follow-up select in one batch. The select finds the new row by chNum,
    ''' user id and the two exact time strings just written, and its iId is stored in
    ''' blacklistitem.iId.
    ''' </summary>
    Public Function Add(ByRef blacklistitem As TBlackList, ByRef sError As String) As Boolean
        Try
            sError = ""
            Dim sLastEditTime As String = Now.ToString
            ' Taken by a separate Now call, so it may differ from sLastEditTime. Each string is
            ' matched against the same value it wrote, so the lookup still finds the row.
            Dim sCreateTime As String = Now.ToString
            command.CommandText = "INSERT INTO [OfflineBlackList]" & _
                                  "([chNum] ,[chDes] ,[iUserId] ,[chLastEditTime] ," & _
                                  "[chCreateTime])  " & _
                                  "VALUES  (@chNum  ,@chDes  , " & _
                                                    blacklistitem.iUserId.ToString() & " , '" & _
                                                    sLastEditTime & "'  , '" & sCreateTime & "' )  " & vbNewLine & _
                                          " Select  iId from OfflineBlackList Where (chNum = @chNum  AND " & _
                                          "[iUserId] = " & blacklistitem.iUserId.ToString() & " AND " & _
                                           "[chCreateTime] = '" & sCreateTime & "'   AND " & _
                                           "[chLastEditTime] = '" & sLastEditTime & "'  )"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@chNum", If(blacklistitem.ChNum, ""))
            command.Parameters.AddWithValue("@chDes", If(blacklistitem.chDes, ""))
            connection = sql.Connect(connection, sError)
            command.Connection = connection
            Dim obj As Object = command.ExecuteScalar
            ' When no id comes back the insert still counts as a success and iId is left
            ' unchanged.
            If IsDBNull(obj) OrElse obj Is Nothing Then
                Return True
            End If
            ' If two identical entries were added within the same second of the time strings,
            ' either id may be returned. A value that does not parse sets iId to 0.
            Integer.TryParse(obj.ToString, blacklistitem.iId)

            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same insert as the structure overload, but it does not read back the new id.
    ''' </summary>
    Public Function Add(ByVal chNum As String, ByVal chDes As String, ByVal iUserId As String, ByRef sError As String) As Boolean
        Try
            sError = ""
            Dim sLastEditTime As String = Now.ToString
            Dim sCreateTime As String = Now.ToString
            command.CommandText = "INSERT INTO [OfflineBlackList]" & _
                                  "([chNum] ,[chDes] ,[iUserId] ,[chLastEditTime] ," & _
                                  "[chCreateTime])  " & _
                                  "VALUES  (@chNum  ,@chDes  , " & _
                                                    "@iUserId , '" & _
                                                    sLastEditTime & "'  , '" & sCreateTime & "' )"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@chNum", If(chNum, ""))
            command.Parameters.AddWithValue("@chDes", If(chDes, ""))
            command.Parameters.AddWithValue("@iUserId", If(iUserId, ""))

            connection = sql.Connect(connection, sError)
            command.Connection = connection
            command.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads frmMain.sConnectionString, so the form's three-argument constructor must run before
    ''' this class is created. The first Connect call creates and opens the connection.
    ''' </summary>
    Public Sub New()
        sql = New clsSqlConnection(frmMain.sConnectionString)
        command = New SqlClient.SqlCommand
        da = New SqlClient.SqlDataAdapter
        connection = Nothing
    End Sub

    ''' <summary>
    ''' Value type, so copies are independent unless passed ByRef as Edit and Add do. No method here
    ''' reads or fills chUserName.
    ''' </summary>
    Public Structure TBlackList
        Public iId As Integer
        Public ChNum As String
        Public chDes As String
        Public chUserName As String
        Public chLastEditTime As String
        Public chCreateTime As String
        Public iUserId As Integer
    End Structure

End Class
