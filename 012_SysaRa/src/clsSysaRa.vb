' Loads a single row of general settings from the OfflineGeneralSetting table into a
' TGeneralSetting structure. The constructor creates the SQL helper. GetGeneralSetting asks that
' helper for a connection, runs the query on the class's shared command object, and copies the
' first row into the structure. The reader is opened with CloseConnection, so closing it in the
' Finally block also releases the connection.
Imports System
Imports NorvivexSecurityManager.clsSQLConnection
Imports System.Data.SqlClient

Public Class clsSysaRa
    Dim m_sql As NorvivexSecurityManager.clsSQLConnection
    Dim m_connection As SqlConnection
    ''' <summary>
    ''' One command object is kept for the life of the instance; each call resets its text and
    ''' connection before running it.
    ''' </summary>
    Dim m_command As New SqlCommand
    ''' <summary>
    ''' Fields mirror the table's columns; bUseIP is left False when the column is NULL.
    ''' </summary>
    Public Structure TGeneralSetting
        Dim ID As Integer
        Dim ModeUse As Integer
        Dim ArchivePath As String
        Dim bCD As Boolean
        Dim ArchiveSize As ULong
        Dim LogFileOption As Integer
        Dim WithAccess As Boolean
        Dim WithPlayer As Boolean
        Dim CodeMp3 As Boolean
        Dim LanguageSelection As Integer
        Dim DeleteMinCall As Integer
        Dim HasLog As Boolean
        Dim BackUpTime As Integer
        Dim MaxSqlRow As ULong
        Dim ServerName As String
        Dim ServerIP As String
        Dim UserName As String
        Dim Password As String
        Dim bUseIP As Boolean
    End Structure


    Public Function GetGeneralSetting(ByVal sConnectionString As String) As TGeneralSetting
        Dim Reader As SqlDataReader = Nothing
        Try
            ' The current connection field is handed to the helper and replaced by whatever it
            ' returns.
            m_connection = m_sql.SimpleConnectToDB(m_connection)
            Dim sSqlStr As String

            Dim GS As New TGeneralSetting

            sSqlStr = "SELECT " & _
                        "    ID, Version, ModeUse, ArchivePath, bCD, ArchiveSize, " & _
                        "  LogFileOption, WithAccess, WithPlayer, CodeMp3, " & _
                        "  LanguageSelection,DeleteMinCall, HasLog, BackUpTime, " & _
                        " MaxSqlRow, ServerName, ServerIP, UserName, Password, " & _
                        " bUseIP " & _
                        " FROM " & _
                        "    OfflineGeneralSetting "

            m_command.CommandText = sSqlStr
            m_command.Connection = m_connection

            ' CloseConnection ties the connection's lifetime to the reader, so the Reader.Close in
            ' Finally closes both.
            Reader = m_command.ExecuteReader(CommandBehavior.CloseConnection)

            If Reader.HasRows Then
                ' Only the first row is read; any further rows are ignored.
                Reader.Read()
                ' Non-string columns are cast directly, so a NULL in any of them throws; string
                ' columns go through CheckDBNull instead.
                GS.ID = CType(Reader("ID"), Integer)
                GS.LanguageSelection = CType(Reader("LanguageSelection"), Integer)
                GS.LogFileOption = CType(Reader("LogFileOption"), Integer)
                GS.MaxSqlRow = CType(Reader("MaxSqlRow"), ULong)
                GS.ModeUse = CType(Reader("ModeUse"), Integer)
                GS.Password = CheckDBNull(Reader("Password"))
                GS.ServerIP = CheckDBNull(Reader("ServerIP"))
                GS.ServerName = CheckDBNull(Reader("ServerName"))
                GS.UserName = CheckDBNull(Reader("UserName"))
                GS.WithAccess = CType(Reader("WithAccess"), Boolean)
                GS.WithPlayer = CType(Reader("WithPlayer"), Boolean)
                GS.ArchivePath = CheckDBNull(Reader("ArchivePath"))
                GS.bCD = CType(Reader("bCD"), Boolean)
                GS.ArchiveSize = CType(Reader("ArchiveSize"), ULong)
                GS.CodeMp3 = CType(Reader("CodeMp3"), Boolean)
                GS.DeleteMinCall = CType(Reader("DeleteMinCall"), Integer)
                GS.HasLog = CType(Reader("HasLog"), Boolean)
                GS.BackUpTime = CType(Reader("BackUpTime"), Integer)
                ' bUseIP may be NULL (a column added later); then it stays False.
                If Not IsDBNull(Reader("bUseIP")) Then GS.bUseIP = CType(Reader("bUseIP"), Boolean)

                Return GS

            Else
                ' Because TGeneralSetting is a structure, Nothing here returns a default value:
                ' zeros, False and Nothing strings, not a null reference.
                Return Nothing
            End If
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the original message with
            ' the method name appended.
            Throw New Exception(ex.Message & " accored in GetGeneralSetting")
        Finally
            ' Reader is still Nothing if the connection or ExecuteReader failed.
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Turns DBNull into "" and casts anything else to String.
    ''' </summary>
    Public Function CheckDBNull(ByVal o As Object) As String
        If IsDBNull(o) Then
            Return ""
        Else
            Return CType(o, String)
        End If
    End Function

    Public Sub New()
        m_sql = New NorvivexSecurityManager.clsSQLConnection
        m_connection = Nothing
    End Sub
End Class
