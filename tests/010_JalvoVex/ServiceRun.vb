Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Test runs of the call-center services (shared by the 010, 023 and 006 tests): a folder with the
''' services' assemblies and their SQL config (pointing at the SQL Server stand-in), a
''' pseudo-terminal pair from socat as the exchange's serial line, the services under mono-service,
''' and console sessions.
''' </summary>
Public Class ServiceRun
    Implements IDisposable

    Public Shared ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Public ReadOnly Folder As String
    ''' <summary>The side of the serial line that the physical layer reads, and the side the exchange writes.</summary>
    Public ReadOnly PortPath As String
    Private ReadOnly m_sExchangePath As String
    Private ReadOnly m_Processes As New List(Of Process)

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "cc" & Guid.NewGuid().ToString("N").Substring(0, 12))
        Directory.CreateDirectory(Path.Combine(Folder, "SqlConfig"))
        Dim bin As String = Path.GetDirectoryName(GetType(ServiceRun).Assembly.Location)
        For Each f As String In {"JalvoVex.exe", "SoldeRel.exe", "BriraTix.dll", "BRIREVEL.dll", "TCTCPConnection.dll", "PelneRex.dll"}
            File.Copy(Path.Combine(bin, f), Path.Combine(Folder, f))
        Next
        File.WriteAllText(Path.Combine(Folder, "SqlConfig", "NorvivexSqlConfig.xml"),
                          "<NorvivexSqlConfig><SqlConfig>" & Security.SecurityElement.Escape(ConnectionString) & "</SqlConfig></NorvivexSqlConfig>")
        Dim b As New SqlConnectionStringBuilder(ConnectionString) With {.InitialCatalog = "master"}
        Using c As New SqlConnection(b.ConnectionString)
            c.Open()
            Call New SqlCommand("IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]", c).ExecuteNonQuery()
        End Using
        PortPath = Path.Combine(Folder, "pbx")
        m_sExchangePath = Path.Combine(Folder, "exchange")
        Start("socat", "pty,raw,echo=0,link=" & PortPath & " pty,raw,echo=0,link=" & m_sExchangePath)
        WaitFor(Function() File.Exists(m_sExchangePath), 10, "socat's pseudo-terminals")
    End Sub

    ''' <summary>Starts a service of the folder under mono-service in the foreground.</summary>
    Public Sub StartService(ByVal sExe As String)
        Start("mono-service", "--no-daemon -l:" & Path.Combine(Folder, sExe & ".lock") & " -d:" & Folder & " " & Path.Combine(Folder, sExe))
    End Sub

    Private Sub Start(ByVal sFile As String, ByVal sArgs As String)
        Dim si As New ProcessStartInfo(sFile, sArgs) With {.UseShellExecute = False, .WorkingDirectory = Folder}
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        m_Processes.Add(Process.Start(si))
    End Sub

    ''' <summary>Starts the physical layer and points its COM-port setting at the test's serial line.</summary>
    Public Sub StartPhysicalLayer()
        StartService("JalvoVex.exe")
        WaitFor(Function() CanConnect(2028), 30, "JalvoVex's console on 2028")
        Execute("UPDATE CallCenterComSetting SET PortName = @p WHERE ServerName = @s", PortPath, Environment.MachineName)
        WaitFor(Function() LogOf("JalvoVex").Contains("Open serial port"), 15, "JalvoVex to open " & PortPath)
    End Sub

    ''' <summary>The exchange prints a line on the serial line.</summary>
    Public Sub WriteLine(ByVal sLine As String)
        Using fs As New FileStream(m_sExchangePath, FileMode.Open, FileAccess.Write)
            Dim data As Byte() = Encoding.ASCII.GetBytes(sLine & vbCrLf)
            fs.Write(data, 0, data.Length)
        End Using
    End Sub

    Public Function LogOf(ByVal sService As String) As String
        Dim f As String = Path.Combine(Folder, "Log", sService, sService & ".log")
        If Not File.Exists(f) Then Return ""
        Using r As New StreamReader(New FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd()
        End Using
    End Function

    Public Shared Function CanConnect(ByVal nPort As Integer) As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", nPort)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub WaitFor(ByVal f As Func(Of Boolean), ByVal nSeconds As Integer, ByVal sWhat As String)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until f()
            If sw.Elapsed.TotalSeconds > nSeconds Then Throw New TimeoutException("waited " & nSeconds & " s for " & sWhat)
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Public Shared Sub Execute(ByVal sSql As String, ParamArray values() As Object)
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            Dim cmd As New SqlCommand(sSql, c)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue(If(i = 0, "@p", "@s"), values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The CallCenterMessage row holding this raw line, or Nothing.</summary>
    Public Shared Function MessageRow(ByVal sRaw As String) As DataRow
        Using c As New SqlConnection(ConnectionString)
            Dim a As New SqlDataAdapter("SELECT * FROM CallCenterMessage WHERE RawMessage = @p", c)
            a.SelectCommand.Parameters.AddWithValue("@p", sRaw)
            Dim t As New DataTable
            a.Fill(t)
            Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In m_Processes
            Try
                p.Kill()
                p.WaitForExit(5000)
            Catch ex As Exception
            End Try
        Next
        Try
            Directory.Delete(Folder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>A line-based TCP console session: Send writes a line ended by CR, Expect reads until a text arrives.</summary>
Public Class ConsoleSession
    Implements IDisposable
    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Received As New StringBuilder

    Public Sub New(ByVal nPort As Integer)
        m_Client = New TcpClient("127.0.0.1", nPort)
        m_Client.ReceiveTimeout = 200
    End Sub

    Public Sub Send(ByVal sLine As String)
        Dim data As Byte() = Encoding.ASCII.GetBytes(sLine & vbCr)
        m_Client.GetStream().Write(data, 0, data.Length)
    End Sub

    ''' <summary>Reads until sText has arrived (True) or nSeconds pass (False); what was read before it is dropped.</summary>
    Public Function Expect(ByVal sText As String, Optional ByVal nSeconds As Integer = 10) As Boolean
        Dim buffer(4095) As Byte
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Dim s As String = m_Received.ToString()
            Dim i As Integer = s.IndexOf(sText)
            If i >= 0 Then
                m_Received.Remove(0, i + sText.Length)
                Return True
            End If
            If sw.Elapsed.TotalSeconds > nSeconds Then Return False
            Try
                Dim n As Integer = m_Client.GetStream().Read(buffer, 0, buffer.Length)
                If n = 0 Then Return False
                m_Received.Append(Encoding.GetEncoding(1256).GetString(buffer, 0, n))
            Catch ex As IOException
            End Try
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Client.Close()
    End Sub
End Class
