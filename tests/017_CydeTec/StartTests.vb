Imports Xunit

''' <summary>
''' The start of the main client, as the login client hands over: clsHighlevel.Main checks the
''' password, builds the main form (frmClock), which signs the user in and opens the records window.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Main_WithTheRightPassword_SignsInAndOpensTheRecordsWindow()
        MainWindow.Run(
            Sub(main)
                Assert.Equal(MainWindow.UserId, main.m_SimpleSecurityManager.m_UserInfo.iId)
                Assert.True(main.m_mdi.Visible AndAlso main.m_mdi.Records.Visible)
            End Sub)
    End Sub

    ''' <summary>
    ''' The password check the start makes, repeated on a pool of two connections: each check gives
    ''' its connection back, so the third check still finds the user.
    ''' </summary>
    <Fact>
    Public Sub CheckPassword_RepeatedOnASmallPool_StillSignsIn()
        Dim id As Integer = 172000 + New Random().Next(9999)
        Dim sConn As String = MainWindow.Conn & ";Pooling=true;Max Pool Size=2;Connect Timeout=5"
        MainWindow.Exec("DELETE FROM [User] WHERE Id = @p0", id)
        MainWindow.Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'pw', 2)", id, "chk" & id)
        Try
            Dim cyd As New CydeTec.clsCydeTec
            For i As Integer = 1 To 3
                Assert.True(cyd.CheckPassword(sConn, id.ToString, "pw"), "check " & i & " failed")
            Next
        Finally
            MainWindow.Exec("DELETE FROM [User] WHERE Id = @p0", id)
        End Try
    End Sub
End Class
