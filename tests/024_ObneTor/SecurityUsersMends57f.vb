Imports Xunit

' Runs with the centralizer tests, on the service their fixture starts.
Partial Public Class CentralizerTests
    <Fact>
    Public Sub SecurityUsersFindWithOnePasswordVariableTwiceGivesTheRowBothTimes()
        Dim name As String = "M57" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
        Dim users As New ObneTor.clsSecurityUsers
        Try
            users.Save(name, "pw", ObneTor.enmSecurityUserLevel.Administrator, "d")
            Dim sPassword As String = "pw"
            Assert.Contains("~" & name & "~", users.Find(name, sPassword))
            Assert.Contains("~" & name & "~", users.Find(name, sPassword))
        Finally
            CentralizerFixture.Exec("DELETE FROM tblSecurityUsers WHERE chUserName = @p0", name)
        End Try
    End Sub
End Class
