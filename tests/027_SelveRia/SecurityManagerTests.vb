Imports Xunit

Public Class SecurityManagerTests
    <Fact>
    Public Sub InitUsers_LoadsTheUserWithItsAccessesChannelsAndCartables()
        Dim iUser As Integer = TestDb.NewUserId()
        TestDb.Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'x', 3)", iUser, "U" & iUser.ToString)
        TestDb.SetAccess(iUser, "RECORDSLIST", 1011)
        TestDb.SetAccess(iUser, "SERVICEMONITORING", 2)
        TestDb.SetAccess(iUser, "CHANNELS", 4, "SRV~1~2~FALSE~77|SRV~1~3~TRUE~78")
        TestDb.SetAccess(iUser, "CARTABLS", 4, "5~True~False~False~True")
        clsSQLConnection.sConnectionString = TestDb.ConnectionString

        Dim sm As New clsSecurityManager
        sm.InitUsers(iUser)

        Assert.Equal("U" & iUser.ToString, sm.m_UserInfo.sUserName)
        Assert.Equal(enmSecurityUserLevel.Custom, sm.m_UserInfo.iLevel)
        Assert.True(sm.m_UserInfo.bAccessToRRecordsList, "R")
        Assert.True(sm.m_UserInfo.bAccessToWRecordsList, "W")
        Assert.False(sm.m_UserInfo.bAccessToDRecordsList)
        Assert.False(sm.m_UserInfo.bAccessToServiceMonitoring)
        Assert.Equal(2, sm.m_UserInfo.arChannels.Count)
        Assert.Equal(" And c.ChannelID Not In (77)", sm.GetOldChannel())
        Assert.True(sm.m_UserInfo.bAccessToCartables, "C")
        Assert.True(sm.GetCartablAccessiblility("5").m_bPlay, "P")
        Assert.False(sm.GetCartablAccessiblility("5").m_bEdit)
    End Sub

    <Fact>
    Public Sub ChangePass_NeedsTheOldPasswordAndStoresTheNewOne()
        clsSQLConnection.sConnectionString = TestDb.ConnectionString
        TestDb.Open().Dispose()
        TestDb.CloseMessageBoxes()
        Dim sName As String = "P" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim iUser As Integer = CInt(New clsUsers().Save(sName, "old-pass", enmSecurityUserLevel.Limited).ToString.Split("~"c)(0))
        Dim sm As New clsSecurityManager
        sm.InitUsers(iUser)

        Assert.False(sm.ChangePass("wrong", "new-pass"))
        Assert.True(sm.ChangePass("old-pass", "new-pass"))
        Dim sStored As String = Trim(New clsUsers().GetPassword(iUser.ToString))
        Assert.True(clsHSA.VerifyHash("new-pass", "SHA256", sStored))
        Assert.False(clsHSA.VerifyHash("old-pass", "SHA256", sStored))
    End Sub

    <Fact>
    Public Sub AccessChecks_DenyWhenTheLookupThrows()
        Dim sSaved As String = clsSQLConnection.sConnectionString
        clsSQLConnection.sConnectionString = "Data Sorce=127.0.0.1"
        Try
            Dim sql As New clsSQLConnection
            Assert.False(sql.bGetAccessToRR())
            Assert.False(sql.bGetAccessToServiceMonitoring())
        Finally
            clsSQLConnection.sConnectionString = sSaved
        End Try
    End Sub
End Class
