Imports System.Data.SqlClient
Imports Xunit

''' <summary>Starts the centralizer as the service's OnStart does, with the recorder stand-in registered in OfflineRecordServers.</summary>
Public Class CentralizerFixture
    Implements IDisposable

    Public Const ContactId As Integer = 990001
    Public Const ContactPhone As String = "02188776655"
    Public ReadOnly Recorder As New RecorderStandIn.Recorder()
    Private ReadOnly m_service As New TestService

    Public Shared Function Exec(ByVal sql As String, ParamArray args() As Object) As Object
        Dim err As String = ""
        Using cn As New SqlConnection(New NorvivexSqlConfig.clsNorvivexSQlConfig(AppDomain.CurrentDomain.BaseDirectory).GetConnectionString(err))
            cn.Open()
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub New()
        Recorder.Start(2001)
        Cleanup()
        Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, @p1, 0, 1)", "127.0.0.1", "test")
        m_service.Start()
        ' the service makes tblIMS_CompanyPerson on start
        Dim t0 = Now
        Do
            Try
                EnsureContact()
                Exit Do
            Catch ex As Exception
                If (Now - t0).TotalSeconds > 30 Then Throw
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    ''' <summary>The test's contact in the phone book (the shared database may have lost it).</summary>
    Public Shared Sub EnsureContact()
        If CInt(Exec("SELECT COUNT(*) FROM tblIMS_CompanyPerson WHERE iId = @p0", ContactId)) = 0 Then
            Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, chTel1, bDelete) VALUES (1, @p0, @p1, @p2, @p3, 0)", ContactId, "Contact", "Test", ContactPhone)
        End If
    End Sub

    Private Shared Sub Cleanup()
        Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", "127.0.0.1")
        Try
            Exec("DELETE FROM tblIMS_CompanyPerson WHERE iId = @p0", ContactId)
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Cleanup()
        Catch ex As Exception
            Console.Error.WriteLine("CLEANUP: " & ex.ToString())
        End Try
        m_service.Stop()
        Recorder.Stop()
    End Sub
End Class

Public Class CentralizerTests
    Implements IClassFixture(Of CentralizerFixture)

    Private ReadOnly m_fx As CentralizerFixture

    Public Sub New(ByVal fx As CentralizerFixture)
        m_fx = fx
    End Sub

    Private Shared Function LogIn() As ConsoleSession
        Dim c As New ConsoleSession(2022)
        c.WaitFor("Please Enter your UserName")
        c.Send("NORVIVEX")
        c.WaitFor("Please Enter your Password")
        c.Send("CHANGE_ME")
        c.WaitFor("Type ? And Press Enter for Help")
        Return c
    End Function

    Private Shared Function Ask(ByVal c As ConsoleSession, ByVal cmd As String, ByVal expect As String) As String
        Dim n = c.Text.Length
        c.Send(cmd)
        Return c.WaitFor(expect, n)
    End Function

    <Fact>
    Public Sub ConsoleAnswersItsCommands()
        Using c = LogIn()
          Try
            Ask(c, "ABOUT?", "ObneTor Version")
            Assert.Contains("127-0-0-1 | LogIn", Ask(c, "CLIENTSLIST?", "LogIn"))
            Ask(c, "CLIENTSCOUNT?", "ACTIVE CLIENTS COUNT : ")
            Ask(c, "TIME?", "CURRENT TIME")
            Ask(c, "SERVERSSTATUS?", "RECORDS SERVERS STATUS")
            Ask(c, "ERRORS?", "ERRORS : No Error")
            Ask(c, "PHONEBOOKREMINDER?", "Reminded : ")
            Assert.Contains("*Message from 127-0-0-1 : hi", Ask(c, "SEND(127.0.0.1,hi)", "got the message"))
            Ask(c, "GETLOGS(127.0.0.1)", "LOGS OF 127-0-0-1")
            Ask(c, "SYNCALL(1214101010)", "Syncronize All of Connected Record Server To : 1214101010")
            ' the time-adjusting switch is a setting kept in tblCentralizerSetting
            Ask(c, "STOPTIMEADJUSTING!", "successfully")
            Assert.Contains("Archive Server :False", Ask(c, "TIMEADJUSTING?", "Record Server"))
            Assert.False(CBool(CentralizerFixture.Exec("SELECT bArchiveTA FROM tblCentralizerSetting")))
            Ask(c, "STARTTIMEADJUSTING!", "successfully")
            Assert.True(CBool(CentralizerFixture.Exec("SELECT bArchiveTA FROM tblCentralizerSetting")))
            Assert.Contains("Archive Server :True", Ask(c, "TIMEADJUSTING?", "Record Server"))
            Ask(c, "NOSUCHCOMMAND", "UNKNOWN COMMAND")
          Finally
            c.Send("LOGOUT!")
            Assert.True(c.WaitClosed())
          End Try
        End Using
    End Sub

    <Fact>
    Public Sub LinesEndingInCrLfLogIn()
        Using tcp As New Net.Sockets.TcpClient("127.0.0.1", 2022)
            Dim ns = tcp.GetStream()
            ns.ReadTimeout = 10000
            Dim sGot As String = ""
            Dim waitFor = Sub(s As String)
                              Dim buf(4095) As Byte
                              Do Until sGot.Contains(s)
                                  Dim n = ns.Read(buf, 0, buf.Length)
                                  If n <= 0 Then Throw New Exception("closed; got: " & sGot)
                                  sGot &= Text.Encoding.GetEncoding(1256).GetString(buf, 0, n)
                              Loop
                          End Sub
            Dim send = Sub(s As String)
                           Threading.Thread.Sleep(300)
                           Dim b = Text.Encoding.ASCII.GetBytes(s & vbCrLf)
                           ns.Write(b, 0, b.Length)
                       End Sub
            waitFor("Please Enter your UserName")
            send("NORVIVEX")
            waitFor("Please Enter your Password")
            send("CHANGE_ME")
            waitFor("Type ? And Press Enter for Help")
            send("ABOUT?")
            waitFor("ObneTor Version")
            send("LOGOUT!")
        End Using
    End Sub

    <Fact>
    Public Sub SecondConsoleFromALoggedInMachineIsAskedToLogIn()
        Using c1 = LogIn(), c2 = LogIn()
            Ask(c2, "ABOUT?", "ObneTor Version")
            c2.Send("LOGOUT!")
            c1.Send("LOGOUT!")
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Using c As New ConsoleSession(2022)
            c.WaitFor("Please Enter your UserName")
            c.Send("NORVIVEX")
            c.WaitFor("Please Enter your Password")
            For i As Integer = 1 To 3
                c.Send("wrong")
            Next
            c.WaitFor("3 unsuccessfull Attemps")
            Assert.True(c.WaitClosed())
            Assert.DoesNotContain("Type ? And Press Enter for Help", c.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RecorderCommandAndCallEventReachConsoleWithContactName()
        Using c = LogIn()
            Try
                ' 024 finds the recorder in OfflineRecordServers, connects to it on 2001 and logs in
                Dim t0 = Now
                Do Until m_fx.Recorder.LoggedInCount > 0
                    If (Now - t0).TotalSeconds > 40 Then Throw New TimeoutException("024 did not log in to the recorder")
                    Threading.Thread.Sleep(200)
                Loop
                CentralizerFixture.EnsureContact()
                Assert.Contains("CARDS:2", Ask(c, "127.0.0.1:CARDS?", "CARDS:"))
                Dim n = c.Text.Length
                m_fx.Recorder.Call(0, 1, "88776655")
                Dim s = c.WaitFor("Test Contact", n, 30000)
                Assert.Contains("**CID|", s)
                Assert.Contains("FindContactName", s)
                Assert.Contains(CentralizerFixture.ContactId.ToString, s)
                ' online play: forwarded to the recorder, announced to the console clients
                Assert.Contains("WantStartOnlinePlay", Ask(c, "127.0.0.1:ONLINEPLAY(0,1)", "WantStartOnlinePlay"))
                Ask(c, "127.0.0.1:STOPONLINEPLAY(0,1)", "WantStopOnlinePlay")
            Finally
                c.Send("LOGOUT!")
                c.WaitClosed()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PhoneBookUpdaterNamesTheCall()
        Dim id = Guid.NewGuid().ToString()
        CentralizerFixture.EnsureContact()
        CentralizerFixture.Exec("INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, Duration, CallType, FilesCount, CallerID, CallerIDType, Played, PlayLock, IsDeleted, IsArchived) " &
                                "VALUES (@p0, @p3, 0, 1, @p1, 'test.wav', 0, 99991231, 99991231, 235959, 0, 0, 0, 0, 0, 10, 0, 1, @p2, 0, 0, 0, 0, 0)", id, Guid.Empty.ToString(), "88776655", CInt(CentralizerFixture.Exec("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", "127.0.0.1")))
        Try
            Dim t0 = Now
            Dim name As Object = Nothing
            Do
                name = CentralizerFixture.Exec("SELECT PhoneBookName FROM OfflineCallInfo WHERE CallID = @p0", id)
                If Not IsDBNull(name) AndAlso name IsNot Nothing AndAlso CStr(name).Length > 0 Then Exit Do
                If (Now - t0).TotalSeconds > 40 Then Exit Do
                Threading.Thread.Sleep(500)
            Loop
            Assert.Equal("Test Contact", CStr(name))
            Assert.Equal(CentralizerFixture.ContactId, CInt(CentralizerFixture.Exec("SELECT PhoneBookID FROM OfflineCallInfo WHERE CallID = @p0", id)))
            Assert.Equal(84, CInt(CentralizerFixture.Exec("SELECT PhoneBookPercent FROM OfflineCallInfo WHERE CallID = @p0", id)))
        Finally
            CentralizerFixture.Exec("DELETE FROM OfflineCallInfo WHERE CallID = @p0", id)
        End Try
    End Sub
    <Fact>
    Public Sub AliveIsBroadcastOn2024()
        Using u As New Net.Sockets.UdpClient()
            u.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
            u.Client.Bind(New Net.IPEndPoint(Net.IPAddress.Any, 2024))
            u.Client.ReceiveTimeout = 20000
            Dim ep As New Net.IPEndPoint(Net.IPAddress.Any, 0)
            Assert.StartsWith("NORVINIA(ObneTor):", Text.Encoding.ASCII.GetString(u.Receive(ep)))
        End Using
    End Sub

    <Fact>
    Public Sub StartMakesTablesAndDefaultAdministrator()
        Assert.True(CInt(CentralizerFixture.Exec("SELECT COUNT(*) FROM tblSecurityUsers WHERE bActive = 1")) > 0)
        Assert.Equal(1, CInt(CentralizerFixture.Exec("SELECT COUNT(*) FROM tblCentralizerSetting WHERE iId = 1")))
    End Sub
End Class
