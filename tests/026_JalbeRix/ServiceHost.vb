Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml

''' <summary>
''' Starts a service of bin/ with mono-service (as the README does) and reaches the database the
''' services use, through the connection string of SqlConfig\NorvivexSqlConfig.xml.
''' </summary>
Public Module ServiceHost
    Public ReadOnly Property BinDir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Public Function ConnectionString() As String
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(BinDir, "SqlConfig", "NorvivexSqlConfig.xml"))
        Return doc.DocumentElement("SqlConfig").InnerText.Trim()
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Using cn As New SqlConnection(ConnectionString())
            cn.Open()
            Using cm As New SqlCommand(sql, cn)
                For i As Integer = 0 To args.Length - 1
                    cm.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Dim o As Object = cm.ExecuteScalar()
                Return If(IsDBNull(o), Nothing, o)
            End Using
        End Using
    End Function

    Public Function TableExists(ByVal name As String) As Boolean
        Try
            Scalar("SELECT COUNT(*) FROM " & name)
            Return True
        Catch ex As SqlException
            Return False
        End Try
    End Function

    Public Function Start(ByVal exe As String) As Process
        Dim psi As New ProcessStartInfo("mono-service", "-l:" & Path.Combine(Path.GetTempPath(), exe & "." & Guid.NewGuid().ToString("N") & ".lock") & " --no-daemon " & Path.Combine(BinDir, exe))
        psi.WorkingDirectory = BinDir
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    Public Sub [Stop](ByVal p As Process)
        Try
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(10000)
        Catch ex As Exception
        End Try
    End Sub

    Public Function WaitFor(ByVal cond As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim t As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < t
            Try
                If cond() Then Return True
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(500)
        End While
        Return cond()
    End Function
End Module
