Imports System.Data.SqlClient

''' <summary>
''' The connection half of CDatabaseManager: OpenConnection takes the connection string from the
''' services' SQL config, and ExistDatabase asks the server's catalogue.
''' </summary>
Partial Public Class CDatabaseManager

    ''' <summary>Reads the connection string that every query of this instance opens its connection from.</summary>
    Public Function OpenConnection() As Boolean
        m_ConnectionString = GetConnectionString()
        Return m_ConnectionString.Length > 0
    End Function

    ''' <summary>True when the server has a database of this name; False when it has none or cannot be reached.</summary>
    Public Function ExistDatabase(ByVal strName As String) As Boolean
        Try
            Dim builder As New SqlConnectionStringBuilder(m_ConnectionString)
            builder.InitialCatalog = "master"
            Using connection As New SqlConnection(builder.ConnectionString)
                connection.Open()
                Dim command As New SqlCommand("SELECT name FROM master.dbo.sysdatabases WHERE name = @name", connection)
                command.Parameters.AddWithValue("@name", strName)
                Dim value As Object = command.ExecuteScalar()
                Return value IsNot Nothing AndAlso Not IsDBNull(value)
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
