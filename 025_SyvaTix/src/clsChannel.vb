' Reads and updates channel rows in the OfflineChannel table. GetAlarms and GetTopAlarms group the
' call-info table by channel. They share one Shared connection and one Shared command, and only
' CommandText changes between calls. The two Rename overloads and SetComment each open their own
' connection, check or update by name or id, and close it in Finally. Results come back as a
' DataTable, a string or a Boolean, and exceptions are swallowed and turned into Nothing or False.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System

Public Class clsChannel
    ''' <summary>
    ''' Shared by every caller of the two query methods; SimpleConnectToDB reassigns it on each
    ''' call, and each Finally closes it.
    ''' </summary>
    Private Shared m_con As SqlConnection
    ''' <summary>
    ''' Created on the first query call with the connection current at that moment; later calls only
    ''' replace its CommandText.
    ''' </summary>
    Private Shared m_cmd As SqlCommand
    Private Shared m_sql As New NorvivexSecurityManager.clsSQLConnection
    ''' <summary>
    ''' Shared table name spliced into both aggregate queries, so changing it redirects every later
    ''' call.
    ''' </summary>
    Public Shared strCallInfoTable As String = "OfflineCallInfo"

    ''' <summary>
    ''' Returns one row per channel: its id, its name, the latest Persian start timestamp as text
    ''' (sd) and the total duration (sum). Returns Nothing if anything throws.
    ''' </summary>
    Public Shared Function GetAlarms() As DataTable
        Try
            Dim myAdapter As New SqlDataAdapter
            Dim myDataTable As New DataTable
            m_con = m_sql.SimpleConnectToDB(m_con)

            If m_cmd Is Nothing Then
                m_cmd = New SqlCommand("", m_con)
            End If

            ' The nested STUFF calls format the 14-digit MAX value. STR(x,14,0) of 12345678901234
            ' gives '12345678901234'; inserting '/' at 5 and 8, three spaces at 11 and ':' at 16
            ' and 19 yields '1234/56/78   90:12:34'. Duration is cast to bigint before summing so
            ' a large total can go beyond the int range.
            m_cmd.CommandText = "SELECT i.channelid,ch.[name], stuff(stuff(stuff(stuff(stuff(str(MAX(Persianstartsavedatetime),14,0),5,0,'/'),8,0,'/'),11,0,'   '),16,0,':'),19,0,':') AS sd ,sum(CAST(Duration as bigint)) as sum  " & _
              " FROM " & strCallInfoTable & "  i  inner join Offlinechannel ch  on i.channelid = ch.channelid  GROUP BY ch.[name],i.channelid  ORDER BY i.channelid"
            myAdapter.SelectCommand = m_cmd

            myDataTable.Clear()
            myAdapter.Fill(myDataTable)

            Return myDataTable

        Catch exp As Exception

            Return Nothing
        Finally
            m_con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs the same grouping on the Gregorian timestamp. It reports only the outcome: an empty
    ''' string on success, Nothing on failure. The filled table is not returned.
    ''' </summary>
    Public Shared Function GetTopAlarms() As String
        Try
            Dim myAdapter As New SqlDataAdapter
            Dim myDataTable As New DataTable
            m_con = m_sql.SimpleConnectToDB(m_con)

            If m_cmd Is Nothing Then
                m_cmd = New SqlCommand("", m_con)
            End If
            m_cmd.CommandText = "SELECT i.channelid,ch.[name], stuff(stuff(stuff(stuff(stuff(str(MAX(Gregorianstartsavedatetime),14,0),5,0,'/'),8,0,'/'),11,0,'   '),16,0,':'),19,0,':') AS sd ,sum(duration) as sum  " & _
              "FROM " & strCallInfoTable & "  i  inner join Offlinechannel ch  on i.channelid = ch.channelid  GROUP BY ch.[name],i.channelid  ORDER BY i.channelid"
            myAdapter.SelectCommand = m_cmd

            myDataTable.Clear()
            myAdapter.Fill(myDataTable)

            Return ""

        Catch exp As Exception

            Return Nothing
        Finally
            m_con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Renames the channel called OldName. An empty NewName returns False at once; a Nothing
    ''' NewName throws on Length, and the outer Catch returns False.
    ''' </summary>
    Public Shared Function Rename(ByVal OldName As String, ByVal NewName As String) As Boolean
        Try

            If NewName.Length = 0 Then
                Return False
            End If

            Dim sql As New NorvivexSecurityManager.clsSQLConnection
            Dim con As SqlConnection = Nothing

            con = sql.SimpleConnectToDB(con)
            ' Starts as False so that an exception swallowed by the inner Catch still yields
            ' False.
            Rename = False
            Try
                Dim cmd As New SqlCommand("SELECT COUNT(*) as M from OfflineChannel Where [Name] = @NewName", con)
                cmd.Parameters.AddWithValue("@NewName", NewName)
                Dim fromDB As Object = cmd.ExecuteScalar()

                ' fromDB is compared late-bound. Any existing row already named NewName shows a
                ' message box and returns before the update.
                If Not IsDBNull(fromDB) AndAlso fromDB > 0 Then
                    MsgBox("نام کانال تکراری است")
                    Return False
                Else
                    ' The same command is reused, so the @NewName bound for the count query also
                    ' serves the UPDATE. A Nothing OldName becomes an empty string.
                    cmd.CommandText = "Update OfflineChannel Set Name = @NewName Where [Name] = @OldName"
                    cmd.Parameters.AddWithValue("@OldName", If(OldName, ""))
                End If
                cmd.ExecuteNonQuery()
                ' Set once the update has run, whether or not any row matched OldName.
                Rename = True
            Catch exp As Exception
            Finally
                con.Close()
            End Try
        Catch exp As Exception
            Rename = False
        End Try
    End Function
    ''' <summary>
    ''' Renames the channel and sets its chComment in one UPDATE. Returns True only if at least one
    ''' row changed.
    ''' </summary>
    Public Shared Function SetComment(ByVal OldName As String, ByVal chChannelNewName As String, ByVal comment As String) As Boolean
        Try
            Dim sql As New NorvivexSecurityManager.clsSQLConnection
            Dim con As SqlConnection = Nothing

            con = sql.SimpleConnectToDB(con)
            SetComment = False
            Try
                Dim cmd As New SqlCommand("SELECT COUNT(*) as M from OfflineChannel Where [Name] = @NewName", con)
                cmd.Parameters.AddWithValue("@NewName", If(chChannelNewName, ""))
                ' The duplicate check runs only when the name actually changes, so saving a
                ' comment under the same name is not blocked by the row itself.
                If OldName <> chChannelNewName Then
                    Dim fromDB As Object = cmd.ExecuteScalar()

                    If Not IsDBNull(fromDB) AndAlso fromDB > 0 Then
                        MsgBox("نام کانال تکراری است")
                        Return False
                    End If
                End If
                cmd.CommandText = "Update OfflineChannel Set Name = @NewName , chComment = @Comment Where [Name] = @OldName"
                cmd.Parameters.AddWithValue("@Comment", If(comment, ""))
                cmd.Parameters.AddWithValue("@OldName", If(OldName, ""))
                If cmd.ExecuteNonQuery() > 0 Then
                    SetComment = True
                End If
            Catch exp As Exception
            Finally
                con.Close()
            End Try
        Catch exp As Exception
            SetComment = False
        End Try
    End Function

    ''' <summary>
    ''' Renames by ChannelId, with the id written into the statement as a quoted literal. Unlike the
    ''' name-based overload, it returns True only when at least one row was updated.
    ''' </summary>
    Public Shared Function Rename(ByVal Id As Integer, ByVal NewName As String) As Boolean
        Try
            If NewName.Length = 0 Then
                Return False
            End If

            Dim sql As New NorvivexSecurityManager.clsSQLConnection
            Dim con As SqlConnection = Nothing

            con = sql.SimpleConnectToDB(con)
            Rename = False
            Try
                Dim cmd As New SqlCommand("Update OfflineChannel Set Name = @NewName Where ChannelId = '" & Id.ToString & "'", con)
                cmd.Parameters.AddWithValue("@NewName", NewName)
                If cmd.ExecuteNonQuery() > 0 Then
                    Rename = True
                End If
            Catch exp As Exception
            Finally
                con.Close()
            End Try
        Catch exp As Exception
            Rename = False
        End Try
    End Function
    Public m_sFormalName As String
    Public m_sName As String
    Public m_UDPPort As String

    Public Sub DisConnect()
    End Sub

    Public Sub New()
    End Sub
End Class
