Imports System
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.sqlClient
Imports NorvivexSqlConfig

Public Class CDatabase
    'Archive Database
    Public Shared m_strConnection As String
    Public Shared sconnectionstring As String = ""
    Public m_Connection As SqlClient.SqlConnection

    Private nTry As Integer = 0
    Private da As New SqlClient.SqlDataAdapter
    Private mtb As New DataTable
    Private mSC As New SqlClient.SqlCommand
    Private tbDate As New DataTable
    Private daDate As New SqlClient.SqlDataAdapter
    Private cmdConnectionTest As New SqlClient.SqlCommand
    ''' <summary>
    ''' Lists the distinct StartSaveDataGregorian values that still have rows with IsDeleted
    ''' &lt;&gt; 1, newest first, keeping only values above 20000000. Grouping by both columns and
    ''' then filtering IsDeleted in HAVING leaves one row per surviving value. It also sets
    ''' mSC.Connection, which DeleteDate relies on, so this normally runs first. The caller gets
    ''' back the shared mtb instance itself, so the next call clears and refills the table the
    ''' caller is holding.
    ''' </summary>
    Public Sub GetDateCount(ByRef tb As DataTable)
        AliveConnection(m_Connection)
        mSC.CommandText = "select StartSaveDataGregorian from OfflineCallInfo group by " _
                        & "StartSaveDataGregorian,IsDeleted having StartSaveDataGregorian > 20000000 And IsDeleted <> 1 " _
                        & " order by StartSaveDataGregorian desc"
        mSC.Connection = m_Connection
        da.SelectCommand = mSC
        mtb.Clear()
        da.Fill(mtb)
        tb = mtb
    End Sub
    ''' <summary>
    ''' Deletes at most 15 recordings for one date per call. Each processed row is flagged IsDeleted
    ''' = 1, so the next call with the same date picks up the next 15, and a date is fully cleared
    ''' by calling repeatedly until the query returns no rows. mSC.Connection is not set here, so it
    ''' uses whatever connection GetDateCount last gave it.
    ''' </summary>
    Public Sub DeleteDate(ByVal gdate As Integer)
        Try
            ' Builds the full file path in SQL: location folder + archive folder + '\' + server +
            ' '\card' + card number + 'channel' + channel number + '\' + file name + extension.
            ' For example, folders "D:\Db\" and "Arch", server "S1", card 2, channel 5, file "f"
            ' and SaveType 3 give "D:\Db\Arch\S1\card2channel5\f.WAV". SaveType 0 or 1 maps to
            ' .BIN, 6 to .MP3, and anything else to .WAV.
            mSC.CommandText = " SELECT TOP 15 l.[DBFolderName] + l.[ArchiveFolderName]+ '\'+ " _
                               & " rs.[servername]  +  '\' + 'card' + " _
                               & "		ltrim(str(l.CardNum)) + 'channel' + ltrim(str(l.ChannelNum)) + '\' +  " _
                               & "      i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN' " _
                               & "        WHEN 1 THEN '.BIN' WHEN 6 THEN '.MP3' ELSE '.WAV' END as Path , " _
                               & "       i.[CallID]  FROM [NorvivexCo].[dbo].[OfflineCallInfo] i " _
                               & "       inner join OfflineLocation l  on  i.[LocationID] = l.[LocationID] " _
                               & "        inner join OfflineChannel c on c.ChannelId = i.ChannelId " _
                               & "       inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] " _
                               & "Where IsDeleted = 0 And  StartSaveDataGregorian = " & gdate.ToString
            AliveConnection(m_Connection)
            daDate.SelectCommand = mSC
            tbDate.Clear()
            daDate.Fill(tbDate)
            ' Each row has its own Try, so a failure on one file or update skips only that row. A
            ' row is still flagged deleted when its file is already gone.
            For i As Integer = 0 To tbDate.Rows.Count - 1
                Try
                    If System.IO.File.Exists(tbDate.Rows(i)(0).ToString) Then System.IO.File.Delete(tbDate.Rows(i)(0).ToString)
                    ' Reusing mSC here is possible because tbDate was already filled by the select
                    ' above. Parameters are cleared on each pass so only the current row's @CallId
                    ' is sent.
                    mSC.CommandText = "Update OfflineCallInfo Set IsDeleted = 1 Where CallId = @CallId"
                    mSC.Parameters.Clear()
                    mSC.Parameters.AddWithValue("@CallId", tbDate.Rows(i)(1).ToString)
                    mSC.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a connection string for the named catalog and opens it, retrying on failure. nTry
    ''' starts at 0, and every failure sleeps 1 s and increments it until it reaches 3, so there are
    ''' at most four attempts before it returns False. Every failed attempt is logged and reported.
    ''' </summary>
    Public Function OpenConnection(ByVal strDatabaseName As String) As Boolean

        While (True)
            Try
1:
                ' Passes m_strConnection ByRef, so it is overwritten with whichever string the
                ' check tried last, even when both of the check's attempts fail.
                CheckLocalConnectionString(m_strConnection, strDatabaseName)
                m_Connection = New SqlClient.SqlConnection(m_strConnection)
                m_Connection.Open()
                nTry = 0
                Return True
            Catch ex As Exception
                If Not (ex.StackTrace Is Nothing) Then
                    g_LogFile.AddLog("ex in " & strDatabaseName & " OpenConnection : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in " & strDatabaseName & " OpenConnection : " & ex.Message)
                End If
                g_TCPServer.SendReport("ex in  OpenConnection : " & ex.Message)
                If nTry < 3 Then
                    System.Threading.Thread.Sleep(1000)
                    nTry = nTry + 1
                Else
                    nTry = 0
                    Return False
                End If
            End Try
        End While

    End Function
    ''' <summary>
    ''' Reports only whether the connection is currently Open. A Nothing connection throws on the
    ''' State access, and that is caught, so the result is False.
    ''' </summary>
    Protected Function AliveConnection(ByVal connection As SqlClient.SqlConnection) As Boolean
        Try
            If (connection.State = ConnectionState.Open) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Closes m_Connection only if it is open, using the same four-attempt, 1 s back-off scheme as
    ''' OpenConnection. nTry is shared with the other methods and is reset on every exit path.
    ''' </summary>
    Protected Function CloseConnection() As Boolean

        While (True)
            Try
1:
                If AliveConnection(m_Connection) = True Then
                    m_Connection.Close()
                End If
                nTry = 0
                Return True
            Catch ex As Exception
                If Not (ex.StackTrace Is Nothing) Then
                    g_LogFile.AddLog("ex in CloseConnection : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in CloseConnection : " & ex.Message)
                End If
                If nTry < 3 Then
                    System.Threading.Thread.Sleep(1000)
                    nTry = nTry + 1
                Else
                    nTry = 0
                    Return False
                End If
            End Try
        End While

    End Function
    ''' <summary>
    ''' Used only for log text. It drops the Password key from the connection string and returns an
    ''' empty string when the string can't be parsed.
    ''' </summary>
    Private Shared Function HidePassword(ByVal ConnectionString As String) As String
        Try
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(ConnectionString)
            ConnectionStringBuilder.Remove("Password")
            Return ConnectionStringBuilder.ConnectionString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Tries two sources in order, each pointed at the Master catalog and proven by an open/close.
    ''' The first is the caller's string; the second is the string from the configuration library.
    ''' ConnectionString is ByRef and is rewritten before each open, so on success it holds the
    ''' working string. On total failure it holds the last string tried, or the Master-pointed first
    ''' one if reading the configuration threw.
    ''' </summary>
    Protected Function CheckLocalConnectionString(ByRef ConnectionString As String) As Boolean
        Try
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(ConnectionString)
            ConnectionStringBuilder.InitialCatalog = "Master"
            ConnectionString = ConnectionStringBuilder.ConnectionString
            Dim objConnection As New SqlClient.SqlConnection(ConnectionString)
            objConnection.Open()
            objConnection.Close()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Can not Connect to local : " & ex.Message & vbCrLf & "Connecting String = " & HidePassword(ConnectionString))
            g_TCPServer.SendReport("Can not Connect to local : " & ex.Message)
        End Try
        Try
            Dim strError As String = ""
            Dim objSqlConfig As New NorvivexSqlConfig.clsNorvivexSQlConfig(CArchive.GetTarget())
            Dim strConns As String = objSqlConfig.GetConnectionString(strError)
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(strConns)
            ConnectionStringBuilder.InitialCatalog = "Master"
            ConnectionString = ConnectionStringBuilder.ConnectionString
            Dim objConnection As New SqlClient.SqlConnection(ConnectionString)
            objConnection.Open()
            objConnection.Close()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Can not Connect to local : " & ex.Message & vbCrLf & "Connecting String = " & HidePassword(ConnectionString))
            g_TCPServer.SendReport("Can not Connect to local : " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same two-stage check as the single-argument overload, but the first stage ignores the
    ''' incoming value and starts from the shared sconnectionstring. Both stages set the catalog to
    ''' strDatabaseName. CreateDatabase fills sconnectionstring, so after a database has been
    ''' created or attached, that string is preferred over the configuration library.
    ''' </summary>
    Protected Function CheckLocalConnectionString(ByRef ConnectionString As String, ByVal strDatabaseName As String) As Boolean
        Try
            ConnectionString = sconnectionstring
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(ConnectionString)
            ConnectionStringBuilder.InitialCatalog = strDatabaseName
            ConnectionString = ConnectionStringBuilder.ConnectionString
            Dim objConnection As New SqlClient.SqlConnection(ConnectionString)
            objConnection.Open()
            objConnection.Close()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Can not Connect to local : " & ex.Message & vbCrLf & "Connecting String = " & HidePassword(ConnectionString))
            g_TCPServer.SendReport("Can not Connect to local : " & ex.Message)
        End Try
        Try
            Dim strError As String = ""
            Dim objSqlConfig As New NorvivexSqlConfig.clsNorvivexSQlConfig(CArchive.GetTarget())
            ConnectionString = objSqlConfig.GetConnectionString(strError)
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(ConnectionString)
            ConnectionStringBuilder.InitialCatalog = strDatabaseName
            ConnectionString = ConnectionStringBuilder.ConnectionString
            Dim objConnection As New SqlClient.SqlConnection(ConnectionString)
            objConnection.Open()
            objConnection.Close()
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Can not Connect to local : " & ex.Message & vbCrLf & "Connecting String = " & HidePassword(ConnectionString))
            g_TCPServer.SendReport("Can not Connect to local : " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the configuration library's connection string for CArchive.GetTarget(). It returns
    ''' an empty string only if building the config object or reading it throws; the strError output
    ''' is not examined.
    ''' </summary>
    Protected Function GetConnectionString() As String
        Try
            Dim objSqlConfig As New NorvivexSqlConfig.clsNorvivexSQlConfig(CArchive.GetTarget())
            Dim strError As String = ""
            Return objSqlConfig.GetConnectionString(strError)
        Catch ex As Exception
            g_LogFile.AddLog(ex.Message & " in GetConnectionString")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Produces a server-level string by forcing the catalog to master. Setting InitialCatalog
    ''' always leaves a non-empty string, so the trusted local default is reached only when parsing
    ''' or reading the configuration throws.
    ''' </summary>
    Protected Function GetCreateDataBase() As String
        Dim constr As String = ""
        Try
            constr = GetConnectionString()
            Dim ConnectionStringBuilder As New SqlConnectionStringBuilder(constr)
            ConnectionStringBuilder.InitialCatalog = "master"
            constr = ConnectionStringBuilder.ConnectionString

            If constr.Length > 0 Then
                Return constr
            End If

        Catch ex As Exception
            g_LogFile.AddLog(ex.Message & " in GetCreateDataBase")

        End Try

        Return "Data Source=(local); Trusted_Connection=Yes; "
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object holding True or False. It either
    ''' attaches existing data and log files or creates the database, then applies options. The path
    ''' is concatenated directly, so strPath must end with a separator; for example, "D:\Data\" and
    ''' "Arc" give "D:\Data\Arc_Data.MDF".
    ''' </summary>
    Protected Function CreateDatabase(ByVal strDatabaseName As String, ByVal strPath As String)
        Dim connectionString As String
        Dim objConnection As SqlClient.SqlConnection = Nothing
        Dim objCommand As SqlClient.SqlCommand

        Try
            connectionString = GetCreateDataBase()
            ' A string already proven by an earlier create or attach takes priority over the
            ' configuration-derived one.
            If Not (sconnectionstring Is Nothing) AndAlso sconnectionstring.Length > 0 Then
                connectionString = sconnectionstring
            End If
            ' Blocks indefinitely, checking every 2 s, until the server answers. The check also
            ' rewrites connectionString so that it targets Master.
            While CheckLocalConnectionString(connectionString) = False
                System.Threading.Thread.Sleep(2000)
            End While
            objConnection = New SqlClient.SqlConnection(connectionString)
            objCommand = New SqlClient.SqlCommand
            objCommand.CommandTimeout = 120

            ' When both files are present they are attached rather than recreated, and the method
            ' returns before the option settings below are applied.
            If My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Data.MDF") _
            And My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Log.LDF") Then
                g_LogFile.AddLog("The files of database is existed. So attach them.")

                objCommand.CommandText = " sp_attach_db @dbname = N'" & strDatabaseName & "', " _
                    & " @filename1 = N'" & strPath & "" & strDatabaseName & "_Data.MDF', " _
                    & " @filename2 = N'" & strPath & "" & strDatabaseName & "_Log.LDF'"

                objConnection.Open()
                ' Stored only after Open succeeds, so later OpenConnection calls start from a
                ' string known to reach the server.
                sconnectionstring = connectionString
                objCommand.Connection = objConnection
                objCommand.ExecuteNonQuery()
                objConnection.Close()

                nTry = 0
                g_LogFile.AddLog("Create NorvivexCo Database.")
                Return True

            ElseIf My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Data.MDF") _
            And Not My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Log.LDF") Then
                My.Computer.FileSystem.DeleteFile(strPath & "" & strDatabaseName & "_Data.MDF")
            ElseIf Not My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Data.MDF") _
            And My.Computer.FileSystem.FileExists(strPath & "" & strDatabaseName & "_Log.LDF") Then
                My.Computer.FileSystem.DeleteFile(strPath & "" & strDatabaseName & "_Log.LDF")
            End If

            g_LogFile.AddLog(" Start Craete DB. ")

            ' The IF NOT EXISTS guard against sysdatabases makes rerunning this harmless when the
            ' database is already registered. Files get the stated initial sizes and growth steps
            ' and the Arabic_CI_AS collation.
            objCommand.CommandText = " IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'" & strDatabaseName & "') " _
                & " CREATE DATABASE [" & strDatabaseName & "] " _
                & " ON (NAME = N'" & strDatabaseName & "_Data', FILENAME = N'" & strPath & "" & strDatabaseName & "_Data.MDF' , SIZE = 104, FILEGROWTH = 20) " _
                & " LOG ON (NAME = N'" & strDatabaseName & "_Log', FILENAME = N'" & strPath & "" & strDatabaseName & "_Log.LDF' , SIZE = 23, FILEGROWTH = 10) COLLATE Arabic_CI_AS "

            objConnection.Open()
            sconnectionstring = connectionString
            objCommand.Connection = objConnection
            objCommand.ExecuteNonQuery()

            ' Each sp_dboption call sets one database option in turn on the same open connection.
            ' The first one that throws skips the rest and lands in the Catch, which returns
            ' False.
            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'autoclose', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'bulkcopy', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'trunc. log', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'torn page detection', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'read only', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'dbo use', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'single', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'autoshrink', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'ANSI null default', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'recursive triggers', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'ANSI nulls', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'concat null yields null', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'cursor close on commit', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'default to local cursor', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'quoted identifier', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'ANSI warnings', N'false'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'auto create statistics', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.CommandText = "sp_dboption N'" & strDatabaseName & "', N'auto update statistics', N'true'"
            objCommand.ExecuteNonQuery()

            objCommand.Cancel()
            objConnection.Close()

            g_LogFile.AddLog("Create NorvivexCo Database.")
            Return True

        Catch ex As Exception
            If Not (ex.StackTrace Is Nothing) Then
                g_LogFile.AddLog("ex in Create " & strDatabaseName & " DB : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in Create " & strDatabaseName & " DB : " & ex.Message)
            End If
            g_TCPServer.SendReport("ex in Create " & strDatabaseName & " DB : " & ex.Message)
            ' The connection may still be Nothing if the failure happened before it was built,
            ' hence the check before closing.
            If Not (objConnection Is Nothing) Then
                objConnection.Close()
            End If

            nTry = 0
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns SELECT COUNT(*) for the given table, with 0 for a DBNull result or after repeated
    ''' failure. ConnectionTest runs first so m_Connection exists and is open. Retries have no
    ''' sleep: a first failure plus three retries gives four attempts, after which the count is 0.
    ''' </summary>
    Public Function GetRowCountOfTable(ByVal strTableName As String) As Long
        ConnectionTest()

        Dim cmd As New SqlClient.SqlCommand
        Dim nRowCount As Long

        While (True)
            Try
1:
                Dim oRowCnt As Object
                cmd.Connection = m_Connection
                cmd.CommandText = "SELECT COUNT (*) AS C FROM " & strTableName
                oRowCnt = cmd.ExecuteScalar()
                If IsDBNull(oRowCnt) = True Then
                    nRowCount = 0
                Else
                    nRowCount = CLng(oRowCnt)
                End If
                Exit While

            Catch ex As Exception
                If Not (ex.StackTrace Is Nothing) Then
                    g_LogFile.AddLog("ex in GetRowCount " & cmd.CommandText & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in GetRowCount " & cmd.CommandText & " : " & ex.Message)
                End If
                If nTry < 3 Then
                    nTry = nTry + 1
                Else
                    nRowCount = 0
                    Exit While
                End If
            End Try
        End While
        ' Reset after the loop because nTry is shared; otherwise a later method's retry budget
        ' would start partly used.
        nTry = 0
        Return nRowCount

    End Function

    ''' <summary>
    ''' sAdditional is appended with no separator, so it must begin with a space, for example "
    ''' WHERE Id = 5". On error the failure is logged and an empty DataSet is returned rather than
    ''' Nothing.
    ''' </summary>
    Public Function GetTable(ByVal strTableName As String, Optional ByVal sAdditional As String = "") As DataSet
        ConnectionTest()

        Dim strSQL As String
        strSQL = "SELECT * FROM " & strTableName & sAdditional

        Dim ds As DataSet = New DataSet
        Try

            Dim da As New SqlClient.SqlDataAdapter(strSQL, m_Connection)
            da.Fill(ds)

        Catch ex As Exception

            If Not (ex.StackTrace Is Nothing) Then
                g_LogFile.AddLog("ex in GetTable ,'" & strSQL & "' : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in GetTable ,'" & strSQL & "' : " & ex.Message)
            End If

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Returns column 0 of the first matching row, or Nothing for no rows or any error. strValueCon
    ''' is placed into the SQL as written, so string values must already carry their quotes, for
    ''' example "'abc'".
    ''' </summary>
    Public Function GetValue(ByVal strTableName As String, ByVal strFeildNameCon As String, _
        ByVal strValueCon As String, ByVal strFeildName As String) As Object
        ConnectionTest()

        Dim strSQL As String
        strSQL = "SELECT " & strFeildName & " FROM " & strTableName & " WHERE " & strFeildNameCon & "=" & strValueCon
        Dim ds As New DataSet

        Dim da As New SqlClient.SqlDataAdapter(strSQL, m_Connection)
        Try

            da.Fill(ds)
            If ds.Tables(0).Rows.Count() <> 0 Then
                Return ds.Tables(0).Rows(0).Item(0)
            Else
                Return Nothing
            End If

        Catch ex As Exception

            ' Reopening a dropped connection here serves the next call; this call still returns
            ' Nothing.
            If m_Connection.State = ConnectionState.Closed Then
                Try
                    m_Connection.Open()
                Catch ex1 As Exception

                End Try
            End If

            If Not (ex.StackTrace Is Nothing) Then
                g_LogFile.AddLog("ex in GetValue ,'" & strSQL & "' : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in GetVAlue ,'" & strSQL & "' : " & ex.Message)
            End If
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' The new value is sent as a parameter, but "" &amp; oValue turns it into a string first, so
    ''' Nothing becomes an empty string. The WHERE value is inlined as written. On failure it
    ''' reopens a closed connection and sleeps 1 s, giving at most four attempts; only the final
    ''' failure is logged.
    ''' </summary>
    Public Function SetValue(ByVal strTableName As String, ByVal strFeildNameCon As String, _
        ByVal strValueCon As String, ByVal strFeildName As String, ByVal oValue As Object) As Boolean
        ConnectionTest()

        Dim cmd As New SqlClient.SqlCommand

        While (True)
1:
            cmd.Connection = m_Connection
            cmd.CommandText = "UPDATE " & strTableName & " SET " & strFeildName & " = @Value WHERE " & strFeildNameCon & " = " & strValueCon
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@Value", "" & oValue)
            Try
                cmd.ExecuteNonQuery()
                nTry = 0
                Return True
            Catch ex As Exception
                If nTry < 3 Then
                    If m_Connection.State = ConnectionState.Closed Then
                        Try
                            m_Connection.Open()
                        Catch ex1 As Exception

                        End Try
                    End If
                    System.Threading.Thread.Sleep(1000)
                    nTry = nTry + 1
                Else
                    If Not (ex.StackTrace Is Nothing) Then
                        g_LogFile.AddLog("ex in SetValue ," & cmd.CommandText & " : " & ex.StackTrace & " **** " & ex.Message)
                    Else
                        g_LogFile.AddLog("ex in SetValue ," & cmd.CommandText & " : " & ex.Message)
                    End If
                    nTry = 0
                    Return False
                End If
            End Try
        End While

    End Function

    ''' <summary>
    ''' Deletes every row where strFeildCon equals the raw strValueCon. It returns True even when
    ''' nothing matched, and it retries like SetValue with a 1 s sleep, up to four attempts.
    ''' </summary>
    Public Function DeleteRow(ByVal strTableName As String, ByVal strFeildCon As String, _
        ByVal strValueCon As String) As Boolean

        ConnectionTest()

        Dim cmd As New SqlClient.SqlCommand

        While (True)
1:
            cmd.Connection = m_Connection
            cmd.CommandText = "DELETE FROM " & strTableName & " WHERE " & strFeildCon & "=" & strValueCon
            Try
                cmd.ExecuteNonQuery()
                nTry = 0
                Return True
            Catch ex As Exception
                If m_Connection.State = ConnectionState.Closed Then
                    Try
                        m_Connection.Open()
                    Catch ex1 As Exception

                    End Try
                End If
                If nTry < 3 Then
                    System.Threading.Thread.Sleep(1000)
                    nTry = nTry + 1
                Else
                    If Not (ex.StackTrace Is Nothing) Then
                        g_LogFile.AddLog("ex in DeleteRow ," & cmd.CommandText & " : " & ex.StackTrace & " **** " & ex.Message)
                    Else
                        g_LogFile.AddLog("ex in DeleteRow ," & cmd.CommandText & " : " & ex.Message)
                    End If
                    nTry = 0
                    Return False
                End If
            End Try
        End While

    End Function

    ''' <summary>
    ''' Ensures m_Connection is usable before a query. It opens the fixed default catalog when no
    ''' connection exists, probes with a cheap SysObjects query, and on failure reopens: directly if
    ''' Closed, otherwise with a close then open to reset a broken state. Exceptions from that
    ''' reopen are not caught and reach the caller.
    ''' </summary>
    Public Sub ConnectionTest()
        cmdConnectionTest.CommandText = "SELECT * FROM SysObjects"
        If m_Connection Is Nothing Then
            OpenConnection("NorvivexCo")
        End If
        cmdConnectionTest.Connection = m_Connection
        Try
            cmdConnectionTest.ExecuteNonQuery()
        Catch ex As Exception

            If m_Connection.State = ConnectionState.Closed Then
                m_Connection.Open()
            Else
                m_Connection.Close()
                m_Connection.Open()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns Guid.NewGuid(). The retry and reopen branches mirror the other methods, and the
    ''' failure path returns Nothing, which for a Guid structure is its default value.
    ''' </summary>
    Public Function CreateGuid() As System.Guid
        Dim guid As System.Guid

        While (True)
            Try
1:
                guid = New Guid("dddddddd-dddd-dddd-dddd-dddddddddddd")
                guid = Guid.NewGuid()
                nTry = 0
                Return guid
            Catch ex As Exception

                If m_Connection.State = ConnectionState.Closed Then
                    Try
                        m_Connection.Open()
                    Catch ex1 As Exception

                    End Try
                End If
                If nTry < 3 Then
                    System.Threading.Thread.Sleep(500)
                    nTry = nTry + 1
                Else
                    If Not (ex.StackTrace Is Nothing) Then
                        g_LogFile.AddLog("ex in CreateGuid : " & ex.StackTrace & " **** " & ex.Message)
                    Else
                        g_LogFile.AddLog("ex in CreateGuid : " & ex.Message)
                    End If
                    nTry = 0
                    Return Nothing

                End If
            End Try
        End While

    End Function

    ''' <summary>
    ''' Field initializers run before this body, so the mSC created here replaces the one declared
    ''' above. It sets a 180-second command timeout that GetDateCount and DeleteDate both inherit.
    ''' </summary>
    Sub New()
        Try
            mSC = New System.Data.SqlClient.SqlCommand
            mSC.CommandTimeout = 180
        Catch ex As Exception
        End Try
    End Sub

End Class
