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
End Class
