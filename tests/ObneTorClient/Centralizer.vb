Imports Xunit

''' <summary>
''' 024 ObneTor started as its service's OnStart does, with the recorder stand-in (NORDAREX, 2001)
''' registered in OfflineRecordServers as 127.0.0.1 and one phone-book contact; shared by the
''' control's and 004's tests (one centralizer per test run).
''' </summary>
Public Class Centralizer
    Implements IDisposable

    Public Const Server As String = "127.0.0.1"
    Public Const ContactId As Integer = 990101
    Public Const ContactPhone As String = "02144556677"
    Public ReadOnly Recorder As New RecorderStandIn.Recorder()
    Private ReadOnly m_service As New TestService

    ''' <summary>Whether something already listens on the port (another centralizer or recorder).</summary>
    Private Shared Function InUse(ByVal nPort As Integer) As Boolean
        Try
            Using c As New Net.Sockets.TcpClient()
                c.Connect("localhost", nPort)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    Public Sub New()
        ' Another test run's centralizer or recorder on these ports would take this run's connections.
        Dim tFree As DateTime = Now.AddMinutes(5)
        Do While (InUse(2022) OrElse InUse(2001)) AndAlso Now < tFree
            Threading.Thread.Sleep(1000)
        Loop
        Recorder.Start(2001)
        TestDb.Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", Server)
        ' A LOCALHOST row (017's dialog tests add one) names this same machine: 024 would log in to the
        ' stand-in under both names and pass on each event twice.
        TestDb.Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", "LOCALHOST")
        TestDb.Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'test', 0, 1)", Server)
        TestDb.Exec("DELETE FROM tblIMS_CompanyPerson WHERE iId = @p0", ContactId)
        TestDb.Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, chTel1, bDelete) VALUES (1, @p0, 'Nasrin', 'Karimi', @p1, 0)", ContactId, ContactPhone)
        m_service.Start()
        ' 024 reads the recorder list from the database and logs in to it.
        Dim t0 As DateTime = Now
        Do Until Recorder.LoggedInCount > 0
            If (Now - t0).TotalSeconds > 60 Then Throw New TimeoutException("024 did not log in to the recorder stand-in")
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            TestDb.Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", Server)
            TestDb.Exec("DELETE FROM tblIMS_CompanyPerson WHERE iId = @p0", ContactId)
        Catch
        End Try
        m_service.Stop()
        Recorder.Stop()
    End Sub
End Class

<CollectionDefinition("Centralizer")>
Public Class CentralizerCollection
    Implements ICollectionFixture(Of Centralizer)
End Class
