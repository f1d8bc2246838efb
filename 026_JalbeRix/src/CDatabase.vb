Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading



Public Class CDatabase


    Protected m_strConnection As String
    ''' <summary>
    ''' Shared connection used by the query methods; in this class only OpenConnection assigns it,
    ''' and the other methods use it without a Nothing check.
    ''' </summary>
    Protected m_Connection As SqlConnection
    ''' <summary>
    ''' Retry counter for OpenConnection, SetValue and DeleteRow. It is reset to 0 on success and
    ''' after giving up, so a call makes at most four attempts.
    ''' </summary>
    Private nTry As Integer = 0


    ''' <summary>
    ''' Reopens only a Closed connection. Other states such as Broken are left alone, and errors are
    ''' swallowed so the calling query meets them itself.
    ''' </summary>
    Protected Sub TestConnection()

        Try
            If m_Connection.State = Data.ConnectionState.Closed Then
                m_Connection.Open()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Works like TestConnection, but a connection that is not Closed is probed with a one-row
    ''' sysobjects query and reopened if the probe throws. All errors are swallowed.
    ''' </summary>
    Protected Sub RealTestConnection()

        Try
            If m_Connection.State = Data.ConnectionState.Closed Then
                m_Connection.Open()
            Else

                Try
                    Dim cmdAlivTest As New SqlCommand("select top 1 * from sysobjects", m_Connection)
                    cmdAlivTest.ExecuteNonQuery()
                Catch ex As Exception
                    m_Connection.Open()
                End Try

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the connection string from the directory given by JalbeRix.CProcess.GetTarget,
    ''' creates m_Connection on first use and opens it. Each failure is logged and retried after one
    ''' second, and the fourth failure returns False.
    ''' </summary>
    Protected Function OpenConnection(ByVal strDatabaseName As String) As Boolean
Jump:
        Try
            Dim sError As String = ""
            Dim strConnectionString As String = Me.GetConnectionString(sError, JalbeRix.CProcess.GetTarget())

            If m_Connection Is Nothing Then
                m_Connection = New SqlConnection(strConnectionString)
            End If

            ' ConnectionString can only be set on a closed connection, so a call while
            ' m_Connection is open throws here and goes into the retry path.
            m_Connection.ConnectionString() = strConnectionString
            m_Connection.Open()
            nTry = 0
            Return True

        Catch ex As Exception
            g_LogFile.AddLog(ex.Message + " in connecting to data base")
            If (nTry < 3) Then
                Threading.Thread.Sleep(1000)
                nTry = nTry + 1
                GoTo Jump
            Else
                nTry = 0

                Return False
            End If
        End Try



    End Function

    ''' <summary>
    ''' True only in the Open state. Any other state gives False, and so does a Nothing connection,
    ''' through the Catch.
    ''' </summary>
    Protected Function AliveConnection(ByVal connection As SqlConnection) As Boolean
        Try
            If (connection.State = System.Data.ConnectionState.Open) Then
                Return True
            Else
                Return False

            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The table name is pasted into the SQL text. On any error the method tries to reopen
    ''' m_Connection and calls itself again, so it returns only once a count has been read.
    ''' </summary>
    Public Function GetRowCountOfTable(ByVal strTableName As String) As Long
        TestConnection()

        Dim sqlCommand As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
        sqlCommand.Connection = m_Connection
        sqlCommand.CommandText = "SELECT COUNT (*) AS C FROM " & strTableName

        Dim oValue As Object

        Try
            oValue = sqlCommand.ExecuteScalar
            If IsDBNull(oValue) = True Then
                Return 0
            Else
                Return oValue
            End If

        Catch ex As Exception
            Try
                m_Connection.Open()
            Catch ex1 As Exception

            End Try
            Return GetRowCountOfTable(strTableName)

        End Try
    End Function
    ''' <summary>
    ''' First adds the SecurityCartable Path and OfflineLocation iType columns. If a column already
    ''' exists the ALTER throws and is ignored, so repeat calls just skip it. Returns each blacklist
    ''' row joined with its cartable settings.
    ''' </summary>
    Public Function GetValidBlTable() As DataTable

        TestConnection()
        Try
            RealTestConnection()
            Dim cmdFixPath As New SqlCommand("Alter table SecurityCartable Add Path nvarchar(500) null ")
            cmdFixPath.Connection = m_Connection
            cmdFixPath.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            Dim cmdFixPath As New SqlCommand("Alter table OfflineLocation Add iType int null ")
            cmdFixPath.Connection = m_Connection
            cmdFixPath.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        

        Dim strSelect As String = "SELECT bl.iCartableId, bl.chNum,bl.iPercent as iPercent,sc.virtual,sc.DelFiles,sc.DelLogs,sc.CartableName,sc.query,sc.Path FROM OfflineBlackList bl inner join SecurityCartable sc on sc.ID = bl.iCartableId "

        Dim objDataTable As New DataTable
        Dim objDataAdapter As New SqlDataAdapter(strSelect, m_Connection)

        ' Fill errors are swallowed, so an empty DataTable means either no rows or a failed query.
        Try
            objDataAdapter.Fill(objDataTable)
        Catch ex As Exception

        End Try

        Return objDataTable

    End Function
    ''' <summary>
    ''' Ensures the Path column as GetValidBlTable does, then returns only the cartables whose Query
    ''' is not NULL.
    ''' </summary>
    Public Function GetValidQueryTable() As DataTable

        TestConnection()

        Try
            RealTestConnection()
            Dim cmdFixPath As New SqlCommand("Alter table SecurityCartable Add Path nvarchar(500) null ")
            cmdFixPath.Connection = m_Connection
            cmdFixPath.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Dim strSelect As String = "SELECT ID,Query,Path,CartableName,virtual,DelFiles From SecurityCartable where not (Query is null) "


        Dim objDataTable As New DataTable
        Dim objDataAdapter As New SqlDataAdapter(strSelect, m_Connection)

        Try
            objDataAdapter.Fill(objDataTable)
        Catch ex As Exception

        End Try

        Return objDataTable

    End Function
    Public Function IsInQuery(ByRef strQuery As String, ByRef guid As String) As Boolean
        Try


            TestConnection()

            Dim strCallQuery As String = strQuery + " And CallId = @CallId"

            Dim cmdQuery As SqlCommand
            cmdQuery = New SqlCommand(strCallQuery, m_Connection)
            cmdQuery.Parameters.AddWithValue("@CallId", guid)

            Dim oValue As Object
            oValue = cmdQuery.ExecuteScalar()

            If (IsDBNull(oValue) OrElse (oValue Is Nothing)) Then
                Return False
            Else
                Return True

            End If

        Catch ex As Exception
            Return False


        End Try
    End Function
    ''' <summary>
    ''' When the fill throws, the DataSet comes back with no tables, so Tables(0) on the result
    ''' fails.
    ''' </summary>
    Public Function GetTable(ByVal strTableName As String) As System.Data.DataSet
        TestConnection()
        Dim strSelect As String = "SELECT * FROM " & strTableName


        Dim objDataSet As New DataSet
        Dim objDataAdapter As New SqlDataAdapter(strSelect, m_Connection)

        Try
            objDataAdapter.Fill(objDataSet)
        Catch ex As Exception

        End Try

        Return objDataSet

    End Function
 
    ''' <summary>
    ''' Concatenates SELECT field FROM table WHERE field=value, so strValueCon must already be SQL
    ''' literal text, such as "'abc'" or "5". Returns the first cell, Nothing for no row or an
    ''' error, and DBNull.Value for a NULL cell.
    ''' </summary>
    Public Function GetValue(ByVal strTableName As String, ByVal strFeildNameCon As String, ByVal strValueCon As String, ByVal strFeildName As String) As Object
        TestConnection()

        Dim strSelect As String = "SELECT " & strFeildName & " FROM " & strTableName & " WHERE " & strFeildNameCon & "=" & strValueCon

        Dim objDataSet As New DataSet
        Dim objDataAdapter As New SqlDataAdapter(strSelect, m_Connection)

        Try

            objDataAdapter.Fill(objDataSet)
            If objDataSet.Tables(0).Rows.Count <> 0 Then
                Return objDataSet.Tables(0).Rows.Item(0).Item(0)
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' oValue is concatenated too, so a string value needs its quotes, such as "'x'". True means
    ''' the UPDATE ran, not that a row matched. On an error it reopens the connection if it can and
    ''' retries after one second, up to three times.
    ''' </summary>
    Public Function SetValue(ByVal strTableName As String, ByVal strFeildNameCon As String, ByVal strValueCon As String, ByVal strFeildName As String, ByVal oValue As Object) As Boolean

        TestConnection()

        Dim sqlUpdateCom As New SqlCommand


Jump:

        sqlUpdateCom.Connection = m_Connection

        sqlUpdateCom.CommandText = "UPDATE " & strTableName & " SET " & strFeildName & " = " & oValue & " WHERE " & strFeildNameCon & " = " & strValueCon
        Try
            sqlUpdateCom.ExecuteNonQuery()
            nTry = 0
            Return True
        Catch ex As Exception
            If nTry < 3 Then
                Try
                    m_Connection.Open()
                Catch ex2 As Exception
                End Try
                Threading.Thread.Sleep(1000)
                nTry = nTry + 1
                GoTo Jump
            Else
                nTry = 0
                Return False
            End If
        End Try

    End Function
    ''' <summary>
    ''' Retries like SetValue but without reopening the connection, and returns True even when no
    ''' row matched.
    ''' </summary>
    Public Function DeleteRow(ByVal strTableName As String, ByVal strFeildCon As String, ByVal strValueCon As String) As Boolean

        TestConnection()

        Dim sqlDeleteCom As New SqlCommand
Jump:


        sqlDeleteCom.Connection = m_Connection
        sqlDeleteCom.CommandText = "DELETE FROM " & strTableName & " WHERE " & strFeildCon & "=" & strValueCon


        Try
            sqlDeleteCom.ExecuteNonQuery()
            nTry = 0
            Return True
        Catch ex As Exception
            If nTry < 3 Then
                Threading.Thread.Sleep(1000)
                nTry = nTry + 1
                GoTo Jump
            Else
                nTry = 0
                Return False
            End If

        End Try


    End Function
    ''' <summary>
    ''' Uses its own connection, closed in Finally, and leaves m_Connection alone. Open is outside
    ''' the Try, so a failure to connect reaches the caller. Otherwise it returns the affected row
    ''' count.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal query As String) As Integer

        Dim sError As String = ""
        Dim strConnectionString As String = Me.GetConnectionString(sError, JalbeRix.CProcess.GetTarget())

        Dim objConnection As SqlConnection = New SqlConnection(strConnectionString)
        objConnection.Open()
        Try
            Dim insertCmd As SqlCommand = New SqlCommand(query, objConnection)

            Return insertCmd.ExecuteNonQuery()
        Finally
            objConnection.Close()
        End Try


    End Function

    ''' <summary>
    ''' Reads the XML config from dirpath's SqlConfig subfolder, or else from dirpath itself; if
    ''' neither exists, the open fails and only sError is set. The value is the inner text of the
    ''' SqlConfig child of the document's first node, so a file that starts with an XML declaration
    ''' also fails here.
    ''' </summary>
    Public Function GetConnectionString(ByRef sError As String, ByVal dirpath As String) As String
        ' A trailing backslash is dropped so "C:\App\" builds the same paths as "C:\App".
        If dirpath.EndsWith("\") Then
            dirpath = dirpath.Remove(dirpath.Length - 1, 1)
        End If

        Dim file As String = dirpath
        Dim strconnection As String = ""
        If FileSystem.FileExists(file + "\SqlConfig\NorvivexSqlConfig.xml") Then
            file = file + "\SqlConfig\NorvivexSqlConfig.xml"
        ElseIf FileSystem.FileExists(file & "\NorvivexSqlConfig.xml") Then
            file = file + "\NorvivexSqlConfig.xml"
        End If

        Dim file_stream As FileStream
        Dim xml_document As XmlDocument
        Try
            file_stream = New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
            xml_document = New XmlDocument
            xml_document.Load(file_stream)
            strconnection = xml_document.FirstChild("SqlConfig").InnerText


        Catch ex As Exception
            sError = ex.Message

        End Try
        Try
            ' file_stream is Nothing when the FileStream constructor threw, and the resulting
            ' Close error is ignored.
            file_stream.Close()
        Catch ex As Exception

        End Try
        ' A non-empty config value is returned without being tested.
        If strconnection.Length > 0 Then
            Return strconnection
        End If

        ' Fallback order: integrated security on the local server, else the SQL login form. If
        ' both test opens fail, the integrated security string is returned anyway.
        strconnection = "Data Source=(Local); Initial catalog=NorvivexCo; Integrated Security=True;"
        Try


            Dim objTestConnection As SqlConnection
            objTestConnection = New SqlConnection(strconnection)
            objTestConnection.Open()
            objTestConnection.Close()
        Catch ex As Exception
            strconnection = "Data Source=(Local); Initial catalog=NorvivexCo; UID = sa ; "
            Try

                Dim objTestConnection As SqlConnection
                objTestConnection = New SqlConnection(strconnection)
                objTestConnection.Open()
                objTestConnection.Close()
            Catch ex1 As Exception
                strconnection = "Data Source=(Local); Initial catalog=NorvivexCo; Integrated Security=True;"
            End Try

        End Try

      

        Return strconnection

    End Function
  
    ''' <summary>
    ''' Closes the connection when it is open; True when it is closed afterwards.
    ''' </summary>
    Protected Function CloseConnection() As Boolean
        Try
            ' A Nothing m_Connection gives False from AliveConnection, so this still returns True.
            If AliveConnection(m_Connection) = True Then
                m_Connection.Close()
            End If
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in CloseConnection : " & ex.Message)
            Return False
        End Try
    End Function

    Public Function CreateGuid() As System.Guid
        Return Guid.NewGuid()
    End Function

End Class
