Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

''' <summary>
''' Two new calls of a test recorder channel (mp3 output, silence detection on) and a DTMF-selected
''' cartable are put in the database, then JalbeRix runs once for all the tests.
''' </summary>
Public Class JalbeRixRun
    Implements IDisposable

    Public ReadOnly Tag As String = "JR" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    Public ReadOnly Dir As String
    Public DtmfCall As Guid = Guid.NewGuid()
    Public SilentCall As Guid = Guid.NewGuid()
    Public CartableId As Integer
    Public SilentFile As String
    Private m_service As Process

    Public Sub New()
        Dir = Path.Combine(Path.GetTempPath(), "jalberix_" & Tag) & "/"
        ' NorvivexCo and its tables are the archive server's (014) work.
        If Not TableExists("OfflineCallInfo") OrElse Not TableExists("OfflineCartable") OrElse Not TableExists("OfflineGeneralSetting") OrElse Scalar("SELECT ID FROM OfflineGeneralSetting WHERE ID = 1") Is Nothing Then
            ' The settings row (ID 1) is made with its table.
            If TableExists("OfflineGeneralSetting") Then Scalar("DROP TABLE OfflineGeneralSetting")
            Dim synovio As Process = Start("SynoVio.exe")
            WaitFor(Function() TableExists("OfflineCartable") AndAlso Scalar("SELECT ID FROM OfflineGeneralSetting WHERE ID = 1") IsNot Nothing, 120)
            [Stop](synovio)
        End If
        ' The minimum call duration as 014 first writes it (the client's settings tests change it): the
        ' DTMF call's MP3 counts about 39 s, the silent call's under 10.
        Scalar("UPDATE OfflineGeneralSetting SET DeleteMinCall = 10 WHERE ID = 1")

        Scalar("INSERT INTO OfflineRecordServers (ServerName, UserName, Password, OfflineProcessShare, IsActive, iType) VALUES (@p0, 'u', 'p', 100, 1, 1)", Tag)
        Dim server As Integer = CInt(Scalar("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", Tag))
        Scalar("INSERT INTO OfflineCard (RecordServerID, CardNum, Name) VALUES (@p0, 1, @p1)", server, Tag)
        Dim card As Integer = CInt(Scalar("SELECT CardID FROM OfflineCard WHERE Name = @p0", Tag))
        Scalar("INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, 2, @p2, 0, 0, 6, 0, 1, 0)", server, card, Tag)
        Dim channel As Integer = CInt(Scalar("SELECT ChannelID FROM OfflineChannel WHERE Name = @p0", Tag))
        Scalar("INSERT INTO OfflineArchiveInfo (FolderName, FolderSize, IsArchive, IsFull, IsDelete) VALUES (@p0, 0, 0, 0, 0)", Tag)
        Dim archive As Integer = CInt(Scalar("SELECT ID FROM OfflineArchiveInfo WHERE FolderName = @p0", Tag))
        Dim location As Guid = Guid.NewGuid()
        Scalar("INSERT INTO OfflineLocation (LocationID, DBFolderName, ArchiveFolderID, ArchiveFolderName, RecordServerID, CardNum, ChannelNum) VALUES (@p0, @p1, @p2, 'arch', @p3, 1, 2)", location, Dir, archive, server)
        ' The columns the client's cartable editor (025) adds to SecurityCartable.
        For Each col As String In {"Virtual bit null", "Path nvarchar(500) null", "DelFiles bit null", "DelLogs bit null", "Query nText null"}
            Try
                Scalar("ALTER TABLE SecurityCartable ADD " & col)
            Catch ex As SqlClient.SqlException
            End Try
        Next
        Scalar("INSERT INTO SecurityCartable (CartableName, CartableColor, Virtual, DelFiles, DelLogs) VALUES (@p0, '#000000', 0, 0, 0)", Tag & "C")
        CartableId = CInt(Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", Tag & "C"))
        Scalar("INSERT INTO OfflineBlackList (iCartableId, chNum, iPercent, iUserId, chLastEditTime, chCreateTime) VALUES (@p0, '2580', 10, 0, '', '')", CartableId)

        Dim folder As String = Path.Combine(Dir, "arch", Tag, "card1channel2")
        Directory.CreateDirectory(folder)
        Dim text As String = "TELSA" & vbCrLf & "CardName:" & vbCr & vbLf
        Dim dtmfAudio As New List(Of Double)(Tone(0.5, 0.2, 425))
        dtmfAudio.AddRange(Dtmf("2580"))
        dtmfAudio.AddRange(Tone(3, 0.2, 425))
        RecorderWave.Write(Path.Combine(folder, "d" & Tag & ".WAV"), text, dtmfAudio.ToArray())
        SilentFile = Path.Combine(folder, "s" & Tag & ".WAV")
        RecorderWave.Write(SilentFile, "", Tone(4, 0))
        AddCall(DtmfCall, "d" & Tag, server, card, channel, location, 93015)
        AddCall(SilentCall, "s" & Tag, server, card, channel, location, 93020)

        m_service = Start("JalbeRix.exe")
        WaitFor(Function() Done(), 120)
    End Sub

    Private Sub AddCall(ByVal id As Guid, ByVal name As String, ByVal server As Integer, ByVal card As Integer, ByVal channel As Integer, ByVal location As Guid, ByVal time As Integer)
        Scalar("INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, " &
               "PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, Duration, CallType, FilesCount, CallerIDType, Played, PlayLock, IsDeleted, IsProcessed, IsArchived) " &
               "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 2, 14050923, 20261214, @p6, 0, 0, 1, 4, 4, 4, 32, 0, 1, 0, 0, 0, -1, 0)", id, server, card, channel, location, name, time)
    End Sub

    Private Function Done() As Boolean
        Dim d As Object = Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", DtmfCall)
        Dim s As Object = Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0 AND IsDeleted = 0", SilentCall)
        Return d IsNot Nothing AndAlso CInt(d) <> -1 AndAlso (s Is Nothing OrElse CInt(s) <> -1)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop](m_service)
    End Sub
End Class

Public Class ProcessTests
    Implements IClassFixture(Of JalbeRixRun)
    Private ReadOnly r As JalbeRixRun

    Public Sub New(ByVal run As JalbeRixRun)
        r = run
    End Sub

    <Fact>
    Public Sub DtmfCall_IsProcessedConvertedAndFiledByItsDigits()
        Assert.Equal(1, CInt(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", r.DtmfCall)))
        Assert.Equal("2580", CStr(Scalar("SELECT OfflineTone FROM OfflineCallInfo WHERE CallID = @p0", r.DtmfCall)))
        Assert.True(CInt(Scalar("SELECT Duration FROM OfflineCallInfo WHERE CallID = @p0", r.DtmfCall)) > 0)
        Assert.Equal(6, CInt(Scalar("SELECT SaveType FROM OfflineCallInfo WHERE CallID = @p0", r.DtmfCall)))
        Assert.Contains("|" & r.CartableId & "|", CStr(Scalar("SELECT SecurityCartablID FROM OfflineCallInfo WHERE CallID = @p0", r.DtmfCall)))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM OfflineCartable WHERE CallId = @p0 AND CartableId = @p1", r.DtmfCall, r.CartableId)))
        ' Filed in the cartable's folder, as the converted MP3 under the start time's name.
        Dim folder As String = CStr(Scalar("SELECT l.ArchiveFolderName FROM OfflineLocation l INNER JOIN OfflineCallInfo i ON i.LocationID = l.LocationID WHERE i.CallID = @p0", r.DtmfCall))
        Assert.StartsWith(r.Tag & "C\", folder)
        Dim mp3 As String = Path.Combine(r.Dir, folder.Replace("\", "/"), "093015.MP3")
        Assert.True(File.Exists(mp3), mp3)
        Dim head(2) As Byte
        Using f As FileStream = File.OpenRead(mp3)
            f.Read(head, 0, 3)
        End Using
        Assert.True(Encoding.ASCII.GetString(head) = "ID3" OrElse head(0) = &HFF)
    End Sub

    <Fact>
    Public Sub SilentCall_IsDeletedWithItsFile()
        Assert.Null(Scalar("SELECT CallID FROM OfflineCallInfo WHERE CallID = @p0 AND IsDeleted = 0", r.SilentCall))
        Assert.False(File.Exists(r.SilentFile))
    End Sub

    <Fact>
    Public Sub Console_AnswersAfterLogin()
        Using c As New TcpClient("127.0.0.1", 2025)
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
            Assert.True(read("WellCome To JalbeRixServer"), text.ToString())
            ' An address that logged in before is let in without the login.
            If read("UserName") Then
                send("NORVIVEX")
                Assert.True(read("Password"), text.ToString())
                send("NORVIVEX")
                Threading.Thread.Sleep(300)
            End If
            send("CLIENTS COUNT?")
            Assert.True(read("Active clients count"), text.ToString())
        End Using
    End Sub
End Class
