Imports Xunit

Public Class PhoneBookMends55
    ''' <summary>The database cannot be reached when the contact is saved: the user is told so.</summary>
    <Fact>
    Public Sub Contact_SavedWhileTheDatabaseIsUnreachable_ShowsAnError()
        Dim uc As AddPhoneBookUC = RenmeTroTests.Open(RenmeTroTests.AddCall("02100000055")).FileInfoForm.AddPhoneBookUC1
        TestDb.Ctl(Of Object)(uc, "txtchName").Text = "R" & Guid.NewGuid.ToString("N")
        TestDb.Messages.Clear()
        SelveRia.clsSQLConnection.sConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=NorvivexCo;User ID=sa;Password=x;Connect Timeout=2"
        Try
            TestDb.Raise(uc, "btnEdit_Click", TestDb.Ctl(Of Object)(uc, "btnEdit"), EventArgs.Empty)
        Finally
            SelveRia.clsSQLConnection.sConnectionString = TestDb.ConnectionString
        End Try

        Assert.Equal(1, TestDb.Messages.Count)
    End Sub
End Class
