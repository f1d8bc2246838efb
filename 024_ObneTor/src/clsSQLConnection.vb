Imports System.Data.SqlClient

''' <summary>Opens the service's connections: the connection string of SqlConfig\NorvivexSqlConfig.xml, on the named database.</summary>
Public Class clsSQLConnection
    ''' <summary>False once the service stops: no more connection attempts.</summary>
    Public Shared g_bActive As Boolean = True

    ''' <summary>
    ''' Returns cn when it is open; else opens a connection to sDB and keeps it in cn, trying again every second until it
    ''' opens or the service stops (g_bActive False: cn is returned as it is).
    ''' </summary>
    Public Function ConnectToDB(ByRef cn As SqlConnection, ByVal sDB As String) As SqlConnection
        If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then Return cn
        Do While g_bActive
            Try
                Dim sError As String = ""
                Dim cs As New SqlConnectionStringBuilder(New NorvivexSqlConfig.clsNorvivexSQlConfig(AppDomain.CurrentDomain.BaseDirectory).GetConnectionString(sError))
                If sDB IsNot Nothing AndAlso sDB.Length > 0 Then cs.InitialCatalog = sDB
                Dim c As New SqlConnection(cs.ConnectionString)
                c.Open()
                cn = c
                Return cn
            Catch ex As Exception
                Threading.Thread.Sleep(1000)
            End Try
        Loop
        Return cn
    End Function
End Class
