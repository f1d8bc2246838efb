Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class WelveTorTests
    <Fact>
    Public Sub Help_HidesTheItemsAUserHasNoRightsFor()
        Dim iUser As Integer = TestDb.NewUserId()
        TestDb.SetAccess(iUser, "RECORDSLIST", 0)
        TestDb.SetAccess(iUser, "SERVICEMONITORING", 0)
        Dim w As New clsWelveTor
        w.Init(TestDb.ConnectionString, iUser, "")
        w.Main(TestDb.ConnectionString, iUser, "")
        Try
            Assert.True(w.HelpForm.Visible)
            Assert.False(TestDb.Ctl(Of LinkLabel)(w.HelpForm, "lblRS232Cable").Visible, "rs")
            Assert.False(TestDb.Ctl(Of LinkLabel)(w.HelpForm, "lblMotorolaUsermanual").Visible)
            Assert.False(TestDb.Ctl(Of Label)(w.HelpForm, "lblg").Visible, "g")
        Finally
            w.HelpForm.Close()
        End Try

        ' As the main client opens it, for a user the administrator set no rights for.
        Using frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, TestDb.NewUserId() + 1)
            frm.Show()
            Assert.True(TestDb.Ctl(Of LinkLabel)(frm, "lblRS232Cable").Visible)
            Assert.True(TestDb.Ctl(Of Label)(frm, "lblg").Visible)
        End Using
    End Sub
End Class
