Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

''' <summary>
''' Starts SynoVio once; a test recorder on this machine, with one call file and one invalid file
''' in a day folder of its Record folder, then announces itself over UDP 2001 as the recorders do.
''' </summary>
Public Class SynoVioRun
    Implements IDisposable

    Public ReadOnly Tag As String = "SV" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    Public ReadOnly RecorderDir As String
    Public ReadOnly GoodFile As String
    Public ReadOnly BadFile As String
    Private m_service As Process

    Public Sub New()
        ' The archive server upper-cases a recorder's path (Windows paths ignore case), so the folder is named in capitals.
        RecorderDir = Path.Combine(Path.GetPathRoot(Path.GetTempPath()), "NORVIVEXREC", Tag, "REC")
        Dim day As String = Path.Combine(RecorderDir, "Record", "14050923")
        Directory.CreateDirectory(day)
        GoodFile = Path.Combine(day, "G" & Tag & ".wav")
        BadFile = Path.Combine(day, "B" & Tag & ".wav")
        Dim lines() As String = {"TELSA", "StartSave:20261214093000", "StopSave:20261214093030", "Server:" & Environment.MachineName,
                                 "Card:1", "Channel:2", "Number:5551234", "CallerID:", "CallerIDType:DTMF", "Ring:0", "Subscriber:",
                                 "StartMode:BYHOOK", "EndMode:BYHOOK", "CallType:OUTGOING", "Ref:abcd", "DTMF:", ""}
        RecorderWave.Write(GoodFile, String.Join(vbCrLf, lines), Tone(2, 0.2, 425))
        RecorderWave.Write(BadFile, "TELSA" & vbCrLf & "StartSave:20261214093000" & vbCrLf, Tone(2, 0.2, 425))

        ' As on a new install, before any client has started: no OfflinePath (the table the client's lists join),
        ' and no location of this recorder yet, so the service files the call's new location.
        If TableExists("OfflinePath") Then Scalar("DROP TABLE OfflinePath")
        If TableExists("OfflineLocation") Then Scalar("DELETE FROM OfflineLocation WHERE RecordServerID IN (SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0)", Environment.MachineName.ToUpper())
        If TableExists("OfflineRecordServers") Then
            ' Recorder rows as the archive server writes them carry a password.
            Scalar("UPDATE OfflineRecordServers SET Password = '' WHERE Password IS NULL")
        End If
        ' The settings table and its default row are made anew by the service.
        If TableExists("OfflineGeneralSetting") Then Scalar("DROP TABLE OfflineGeneralSetting")
        ' As on a new install, [User] has no rows: the service adds its administrator.
        If TableExists("[User]") Then Scalar("DELETE FROM [User]")
        m_service = Start("SynoVio.exe")
        WaitFor(Function() TableExists("OfflineCallInfo") AndAlso CInt(Scalar("SELECT COUNT(*) FROM OfflineGeneralSetting")) > 0, 120)
        ' Admin mode keeps a copy of an invalid call in the archive's InValidRecords folder.
        Scalar("UPDATE OfflineGeneralSetting SET ModeUse = 1 WHERE ID = 1")
        Threading.Thread.Sleep(3000)
        Using u As New UdpClient()
            Dim msg() As Byte = Encoding.ASCII.GetBytes("NORDAREX|" & Environment.MachineName.ToUpper() & "|" & RecorderDir.Replace("/", "\") & "\|127.0.0.1$")
            For i As Integer = 1 To 3
                u.Send(msg, msg.Length, "127.0.0.1", 2001)
                Threading.Thread.Sleep(300)
            Next
        End Using
        WaitFor(Function() Not File.Exists(GoodFile) AndAlso Not File.Exists(BadFile) AndAlso
                    Scalar("SELECT CallID FROM OfflineCallInfo WHERE FileName = @p0", "G" & Tag) IsNot Nothing, 120)
    End Sub

    ''' <summary>Stops the service and starts it again.</summary>
    Public Sub Restart()
        [Stop](m_service)
        m_service = Start("SynoVio.exe")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop](m_service)
        Scalar("UPDATE OfflineGeneralSetting SET ModeUse = 0 WHERE ID = 1")
        ' The service may have had time to add its foreign keys; the other parts' tests put calls
        ' and channels with no rows of their own in the tables these keys point at, so they go again.
        Dim keys As New List(Of String())
        Using cn As New Data.SqlClient.SqlConnection(ConnectionString())
            cn.Open()
            Using rd = New Data.SqlClient.SqlCommand("SELECT TABLE_NAME, CONSTRAINT_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE CONSTRAINT_TYPE = 'FOREIGN KEY' AND TABLE_NAME LIKE 'Offline%'", cn).ExecuteReader()
                While rd.Read()
                    keys.Add(New String() {rd.GetString(0), rd.GetString(1)})
                End While
            End Using
        End Using
        For Each k As String() In keys
            Try
                Scalar("ALTER TABLE [" & k(0) & "] DROP CONSTRAINT [" & k(1) & "]")
            Catch ex As Data.SqlClient.SqlException
            End Try
        Next
        Try
            Directory.Delete(Path.GetDirectoryName(RecorderDir), True)
        Catch ex As IOException
        End Try
    End Sub
End Class

Public Class ArchiveTests
    Implements IClassFixture(Of SynoVioRun)
    Private ReadOnly r As SynoVioRun

    Public Sub New(ByVal run As SynoVioRun)
        r = run
    End Sub

    <Fact>
    Public Sub Start_CreatesNorvivexCoWithItsTablesAndDefaults()
        For Each t As String In {"OfflineCallInfo", "OfflineLocation", "OfflineChannel", "OfflineCard", "OfflineRecordServers",
                                 "OfflineArchiveInfo", "OfflineFax", "OfflineBlackList", "SecurityCartable", "SecurityUsers"}
            Assert.True(TableExists(t), t)
        Next
        Assert.Equal(10, CInt(Scalar("SELECT DeleteMinCall FROM OfflineGeneralSetting WHERE ID = 1")))
        Assert.Equal(4000000, CLng(Scalar("SELECT MaxSqlRow FROM OfflineGeneralSetting WHERE ID = 1")))
    End Sub

    ''' <summary>A recorder call is archived by 014 and converted to MP3 by 026; the client lists it in All Records and plays it.</summary>
    <Fact>
    Public Sub RecorderCall_IsArchivedProcessedBy026ThenListedAndPlayed()
        Dim callId As Object = Scalar("SELECT CallID FROM OfflineCallInfo WHERE FileName = @p0", "G" & r.Tag)
        Assert.NotNull(callId)
        Assert.Equal(30, CInt(Scalar("SELECT Duration FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        Assert.Equal("5551234", CStr(Scalar("SELECT CallNumbers FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        Assert.Equal(-1, CInt(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        ' The recorder that announced itself is registered.
        Assert.NotNull(Scalar("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", Environment.MachineName.ToUpper()))
        Dim dbFolder As String = CStr(Scalar("SELECT l.DBFolderName FROM OfflineLocation l INNER JOIN OfflineCallInfo i ON i.LocationID = l.LocationID WHERE i.CallID = @p0", callId))
        Dim folder As String = CStr(Scalar("SELECT l.ArchiveFolderName FROM OfflineLocation l INNER JOIN OfflineCallInfo i ON i.LocationID = l.LocationID WHERE i.CallID = @p0", callId))
        Dim archived As String = (dbFolder & folder & "\" & Environment.MachineName.ToUpper() & "\card1channel2\G" & r.Tag & ".WAV").Replace("\", "/")
        Assert.True(File.Exists(archived), archived)
        Assert.False(File.Exists(r.GoodFile))
        ' The offline processing (026) then takes the call up: the wave becomes an MP3 beside it.
        Dim jalberix As Process = Start("JalbeRix.exe")
        WaitFor(Function() CInt(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", callId)) <> -1, 120)
        [Stop](jalberix)
        Assert.Equal(1, CInt(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        Assert.Equal(6, CInt(Scalar("SELECT SaveType FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        Assert.False(File.Exists(archived), archived)
        Assert.True(File.Exists(Path.ChangeExtension(archived, ".MP3")))
        MainWindow.Run(
            Sub(main)
                MainWindow.Reload(main, callId.ToString)
                Dim rec As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(rec.dgv, rec.m_ar, callId.ToString)
                rec.tsmiWPlay.PerformClick()
                Assert.EndsWith("G" & r.Tag & ".MP3", main.m_mdi.m_MediaPlayer.CurrentFile)
            End Sub)
        Assert.Equal(1, CInt(Scalar("SELECT Played FROM OfflineCallInfo WHERE CallID = @p0", callId)))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM tblPlayLog WHERE CallID = @p0", callId)))
    End Sub

    <Fact>
    Public Sub InvalidFile_IsSetAsideWithoutARow()
        Assert.False(File.Exists(r.BadFile))
        Assert.Null(Scalar("SELECT CallID FROM OfflineCallInfo WHERE FileName = @p0", "B" & r.Tag))
        Dim archive As String = CStr(Scalar("SELECT ArchivePath FROM OfflineGeneralSetting WHERE ID = 1")).Replace("\", "/")
        Assert.NotEmpty(Directory.GetFiles(archive.TrimEnd("/"c) & "/InValidRecords", "B" & r.Tag & ".wav", SearchOption.AllDirectories))
    End Sub

    ''' <summary>The administrator the service adds (Admin, password 1) is let in by the login client, which hands over to its plug-in.</summary>
    <Fact>
    Public Sub Start_AddsTheAdministratorTheLoginClientLetsIn()
        Assert.True(WaitFor(Function() Scalar("SELECT Password FROM [User] WHERE NickName = 'ADMIN'") IsNot Nothing, 60))
        Assert.True(SelveRia.clsHSA.VerifyHash("1", "SHA256", Trim(Scalar("SELECT Password FROM [User] WHERE NickName = 'ADMIN'"))))
        Using f As New TelleBex.frmLoginClient
            f.ConnectionType = TelleBex.frmLoginClient.TConnectionType.ByLoginServer
            f.m_LoginServerconnectionString = New ArrayList From {ConnectionString()}
            f.m_connectionInfo.sLoadingDll = "SynoVio.Tests.dll"
            Assert.True(f.LogIn("Admin", "1"))
            ' The login kept the settings with the test's plug-in: the client's own one again.
            f.m_connectionInfo.sLoadingDll = TelleBex.frmLoginClient.DefaultDll
            f.m_connectionInfo.SaveSetting(Nothing, False)
        End Using
        Assert.Equal(1, clsHighlevel.iUserId)
    End Sub

    ''' <summary>The cartable access rights given to users outlive a restart of the service.</summary>
    <Fact>
    Public Sub Restart_KeepsCartableAccessRights()
        Dim nCartable As Integer = New Random().Next(100000, 999999)
        Scalar("INSERT INTO SecurityCartableAccess (CartbleId, UserId, Creator, bRead, bWrite, bPlay, bDelete, Edit) VALUES (@p0, 1, 1, 1, 0, 1, 0, 0)", nCartable)
        ' SecuritySections is made anew after SecurityCartableAccess on every start, so this row going shows the start is past it.
        Scalar("INSERT INTO SecuritySections (SoftwareID, SectionName, CardSet, ReadSet, DeleteSet, EditSet, PlaySet) VALUES (0, @p0, 0, 0, 0, 0, 0)", r.Tag)
        r.Restart()
        Assert.True(WaitFor(Function() CInt(Scalar("SELECT COUNT(*) FROM SecuritySections WHERE SectionName = @p0", r.Tag)) = 0, 120))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM SecurityCartableAccess WHERE CartbleId = @p0", nCartable)))
        Scalar("DELETE FROM SecurityCartableAccess WHERE CartbleId = @p0", nCartable)
    End Sub

    <Fact>
    Public Sub Console_AnswersAfterLogin()
        Using c As New TcpClient("127.0.0.1", 2021)
            Dim s As NetworkStream = c.GetStream()
            Dim text As New StringBuilder
            Dim read As Func(Of String, Boolean) =
                Function(want)
                    Dim buf(4095) As Byte
                    Dim t As DateTime = DateTime.Now.AddSeconds(10)
                    While Not text.ToString().Contains(want) AndAlso DateTime.Now < t
                        If s.DataAvailable Then
                            text.Append(Encoding.ASCII.GetString(buf, 0, s.Read(buf, 0, buf.Length)))
                        Else
                            Threading.Thread.Sleep(100)
                        End If
                    End While
                    Return text.ToString().Contains(want)
                End Function
            Dim send As Action(Of String) = Sub(l)
                                                Dim b() As Byte = Encoding.ASCII.GetBytes(l & vbCr)
                                                s.Write(b, 0, b.Length)
                                            End Sub
            Assert.True(read("WellCome To SynoVioServer"), text.ToString())
            ' Every connection is asked for the login, also from an address that logged in before.
            Assert.True(read("UserName"), text.ToString())
            send("NORVIVEX")
            Assert.True(read("Password"), text.ToString())
            send("NORVIVEX")
            Threading.Thread.Sleep(300)
            send("ABOUT?")
            Assert.True(read("SynoVioServer version"), text.ToString())
        End Using
    End Sub
End Class

''' <summary>The plug-in the login client hands over to in Start_AddsTheAdministratorTheLoginClientLetsIn.</summary>
Public Class clsHighlevel
    Public Shared iUserId As Integer = -1
    Public Sub Main(ByVal sConnectionString As String, ByVal sUserTF_Id As String, ByVal nUserId As Integer, ByVal sPassword As String)
        iUserId = nUserId
    End Sub
End Class
