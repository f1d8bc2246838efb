Imports Xunit

Public Class SyvaTixTests
    Private Shared Function AddChannel(ByVal sName As String, ByVal iServerId As Integer) As Integer
        Using con = TestDb.Open()
            TestDb.Exec(con, "INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, 1, 1, @p1, 0, 0, 0, 0, 0, 0)", iServerId, sName)
        End Using
        Return CInt(TestDb.Scalar("SELECT ChannelID FROM OfflineChannel WHERE Name = @p0", sName))
    End Function

    <Fact>
    Public Sub ChannelAlarms_SumTheChannelsCallDurations()
        TestDb.UseDatabase()
        Dim sName As String = "A" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim id As Integer = AddChannel(sName, 1)
        TestDb.AddCall(id, 30)
        TestDb.AddCall(id, 45)

        Dim dt As DataTable = clsChannel.GetAlarms()

        Assert.NotNull(dt)
        Dim rows = dt.Select("channelid = " & id.ToString)
        Assert.Single(rows)
        Assert.Equal(75L, CLng(rows(0)("sum")))
        Assert.Equal(sName, rows(0)("name").ToString)
    End Sub

    <Fact>
    Public Sub SetComment_RenamesTheChannelAndStoresTheComment()
        TestDb.UseDatabase()
        Dim sOld As String = "C" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim id As Integer = AddChannel(sOld, 1)

        Assert.True(clsChannel.SetComment(sOld, sOld & "x", "front desk"))

        Assert.Equal(sOld & "x", TestDb.Scalar("SELECT Name FROM OfflineChannel WHERE ChannelID = @p0", id).ToString)
        Assert.Equal("front desk", TestDb.Scalar("SELECT chComment FROM OfflineChannel WHERE ChannelID = @p0", id).ToString)
    End Sub

    <Fact>
    Public Sub ChangeState_SetsTheSaveModeOfEveryChannelOfTheServer()
        TestDb.UseDatabase()
        Dim sServer As String = "S" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Using con = TestDb.Open()
            TestDb.Exec(con, "INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'u', 0, 1)", sServer)
        End Using
        Dim iServer As Integer = CInt(TestDb.Scalar("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", sServer))
        Dim a As Integer = AddChannel(sServer & "a", iServer)
        Dim b As Integer = AddChannel(sServer & "b", iServer)
        Dim other As Integer = AddChannel(sServer & "c", iServer + 100000)

        Assert.Equal("", New clsRecorderServers().ChangeState(sServer, "VOX"))

        Assert.Equal("VOX", TestDb.Scalar("SELECT SaveMode FROM OfflineChannel WHERE ChannelID = @p0", a).ToString)
        Assert.Equal("VOX", TestDb.Scalar("SELECT SaveMode FROM OfflineChannel WHERE ChannelID = @p0", b).ToString)
        Assert.NotEqual("VOX", TestDb.Scalar("SELECT SaveMode FROM OfflineChannel WHERE ChannelID = @p0", other).ToString)
    End Sub
End Class
