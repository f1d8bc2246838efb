Imports Xunit
Imports SelveRia

Public Class SecurityTests
    <Fact>
    Public Sub Users_AreSavedFoundRenamedAndDeleted()
        clsSQLConnection.sConnectionString = TestDb.ConnectionString
        TestDb.Open().Dispose()
        Dim u As New clsUsers
        Dim sName As String = "N" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim sRes As String = u.Save(sName, "secret", enmSecurityUserLevel.Limited)
        Dim sParts() As String = sRes.Split("~"c)
        Assert.Equal(3, sParts.Length)
        Dim sId As String = sParts(0)
        Assert.Equal(UCase(sName), Trim(u.GetUserName(sId)))
        Assert.Equal(enmSecurityUserLevel.Limited, u.GetAccessLevel(sId))
        Assert.Equal("Z2", u.Save(sName, "other", enmSecurityUserLevel.Guest))

        u.Rename(sName & "X", sId)
        Assert.Equal(UCase(sName & "X"), Trim(u.GetUserName(sId)))

        u.Delete(sId)
        Assert.Null(TestDb.Scalar("SELECT Id FROM [User] WHERE Id = @p0", CInt(sId)))
    End Sub

    <Fact>
    Public Sub SecurityObjects_SavedAccessIsReadBack()
        clsSQLConnection.sConnectionString = TestDb.ConnectionString
        Dim iUser As Integer = TestDb.NewUserId()
        Dim so As New clsSecurityObjects
        Assert.EndsWith("|", so.Save("RecordsList", 1011, iUser.ToString))
        Assert.Equal(1011, so.GetAccess(iUser.ToString, "RECORDSLIST"))
        ' Saving again updates the same object.
        so.Save("RecordsList", 1, iUser.ToString)
        Assert.Equal(1, so.GetAccess(iUser.ToString, "RecordsList"))
        Assert.Equal(1, CInt(TestDb.Scalar("SELECT COUNT(*) FROM tblSecurityObjects WHERE iUserId = @p0", iUser)))
        ' No object: everything is allowed.
        Assert.Equal(-1, so.GetAccess(iUser.ToString, "FAX"))
    End Sub
End Class
