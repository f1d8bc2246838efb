''' <summary>
''' Opens and keeps SQL Server connections built from one connection string. Connect reuses a
''' passed-in connection when a test query on it succeeds, and otherwise closes and reopens it. For
''' a connection it has just created, it also tries to create the OfflineBlackList table and ignores
''' any failure, for example when the table already exists. On error, sError holds the message and
''' the result is Nothing.
''' </summary>
Public Class clsSqlConnection
    Private constring As String
    Private command As SqlClient.SqlCommand
    Private Function TestConnection(ByRef con As SqlClient.SqlConnection) As Boolean
        Try
            command.CommandText = "select * from sysobjects"
            command.Connection = con
            If con.State <> ConnectionState.Open Then con.Open()
            command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CheckTable(ByRef con As Object) As Boolean

        ' Has no connection of its own, so it relies on TestConnection having just pointed command
        ' at the connection.
        command.CommandText = "CREATE TABLE [dbo].[OfflineBlackList]( [iId] [int] IDENTITY(1,1) NOT NULL, [chNum] [nvarchar](50) NOT NULL, [chDes] [ntext] NULL, [iUserId] [int] NOT NULL, [chLastEditTime] [nvarchar](50) NOT NULL, [chCreateTime] [nvarchar](50) NOT NULL, [iCartableId] [int] NULL, [iPercent] [int] NULL ) ON [PRIMARY] "
        Try
            command.ExecuteNonQuery()
        Catch ex As Exception

        End Try

    End Function

    Public Function Connect(ByRef con As SqlClient.SqlConnection, ByRef sError As String) As SqlClient.SqlConnection
        Try
            sError = ""
            Dim bNew As Boolean = False
            If con Is Nothing Then
                con = New SqlClient.SqlConnection(constring)
                bNew = True
            End If
            If TestConnection(con) = True Then
                If bNew Then
                    CheckTable(con)
                End If
                Return con
            Else
                con.Close()
                con.Open()
                Return con
            End If
        Catch ex As Exception
            sError = ex.Message
        End Try
        Return Nothing
    End Function

    Public Sub New(ByVal constring As String)
        MyClass.constring = constring
        command = New SqlClient.SqlCommand
    End Sub



End Class
