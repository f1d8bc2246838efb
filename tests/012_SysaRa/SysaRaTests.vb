Imports Xunit

Public Class SysaRaTests
    <Fact>
    Public Sub GetGeneralSetting_ReadsTheFirstRowOfOfflineGeneralSetting()
        Using con = TestDb.Open()
            TestDb.Exec(con, "DELETE FROM OfflineGeneralSetting")
            TestDb.Exec(con, "INSERT INTO OfflineGeneralSetting (Version, ModeUse, ArchivePath, bCD, ArchiveSize, LogFileOption, WithAccess, WithPlayer, CodeMp3, LanguageSelection, DeleteMinCall, HasLog, BackUpTime, MaxSqlRow, ServerName, ServerIP, UserName, Password) " &
                             "VALUES (1, 2, 'D:\Arc', 0, 100, 3, 1, 0, 1, 1, 5, 1, 0, 5000, 'ARCSRV', @p0, 'arc', NULL)", "127.0.0.1")
        End Using
        SelveRia.clsSQLConnection.sConnectionString = TestDb.ConnectionString

        Dim gs As clsSysaRa.TGeneralSetting = New clsSysaRa().GetGeneralSetting(TestDb.ConnectionString)

        Assert.Equal(2, gs.ModeUse)
        Assert.Equal(3, gs.LogFileOption)
        Assert.Equal(1, gs.LanguageSelection)
        Assert.Equal(5000UL, gs.MaxSqlRow)
        Assert.True(gs.WithAccess)
        Assert.False(gs.WithPlayer)
        Assert.Equal("ARCSRV", gs.ServerName)
        Assert.Equal("127.0.0.1", gs.ServerIP)
        Assert.Equal("arc", gs.UserName)
        Assert.Equal("", gs.Password)
    End Sub
End Class
