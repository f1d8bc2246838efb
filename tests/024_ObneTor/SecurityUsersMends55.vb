Imports Xunit

' Runs with the centralizer tests, on the service their fixture starts.
Partial Public Class CentralizerTests
    <Fact>
    Public Sub SecurityUsersFindGivesTheCreatorAndTheStartDateAsTwoFields()
        Dim name As String = "M55" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
        Dim users As New ObneTor.clsSecurityUsers
        Try
            users.Save(name, "pw", ObneTor.enmSecurityUserLevel.Administrator, "d", "Creator55", 14050923)
            Dim fields() As String = users.Find(name).TrimEnd("|"c).Split("~"c)
            Assert.Equal(9, fields.Length)
            Assert.Equal("Creator55", fields(4))
            Assert.Equal("14050923", fields(5))
        Finally
            CentralizerFixture.Exec("DELETE FROM tblSecurityUsers WHERE chUserName = @p0", name)
        End Try
    End Sub
End Class
