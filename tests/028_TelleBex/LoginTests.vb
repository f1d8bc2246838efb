Imports Xunit

''' <summary>The test plug-in that the settings' DllPath names: its Main records what the login client hands over.</summary>
Public Class clsHighlevel
    Public Const Key As String = "TelleBex.Tests.PlugInMain"
    Public Sub Main(ByVal sconnectionstring As String, ByVal strUserTF_Id As String, ByVal nUserId As Integer, ByVal sPassword As String)
        AppDomain.CurrentDomain.SetData(Key, New Object() {sconnectionstring, strUserTF_Id, nUserId, sPassword})
    End Sub
End Class

Public Class LoginTests
    Private Shared Function NewForm() As frmLoginClient
        TestDb.Prepare()
        TestDb.CloseDialogs()
        AppDomain.CurrentDomain.SetData(clsHighlevel.Key, Nothing)
        Dim f As New frmLoginClient
        TestDb.Ctl(Of TextBox)(f, "txtConnectionString").Text = TestDb.ConnectionString
        f.m_connectionInfo.sLoadingDll = "TelleBex.Tests.dll"
        Return f
    End Function

    <Fact>
    Public Sub Load_ListsTheUsersOfTheDatabaseInTheSettings()
        Dim iId As Integer
        Dim sName As String = TestDb.NewUser("pw", iId)
        Dim s As New clsConnectionInfo
        s.sConnectingString = TestDb.ConnectionString
        s.SaveSetting(Nothing, False)

        Using f As New frmLoginClient
            f.Show()
            Assert.Equal(TestDb.ConnectionString, TestDb.Ctl(Of TextBox)(f, "txtConnectionString").Text)
            Assert.Contains(sName, TestDb.Ctl(Of ComboBox)(f, "cmbUser").Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub LogIn_WrongPasswordIsRefusedWithTheFormsMessage()
        Dim iId As Integer
        Dim sName As String = TestDb.NewUser("right-pass", iId)
        Using f As frmLoginClient = NewForm()
            TestDb.Messages.Clear()
            Assert.False(f.LogIn(sName, "wrong-pass"))
            Application.DoEvents()
            Assert.Contains(frmLoginClient.WrongLogIn, TestDb.Messages)
            Assert.Null(AppDomain.CurrentDomain.GetData(clsHighlevel.Key))
        End Using
    End Sub

    <Fact>
    Public Sub LogIn_RightPasswordHandsOverToThePlugInsMain()
        Dim iId As Integer
        Dim sName As String = TestDb.NewUser("right-pass", iId)
        Using f As frmLoginClient = NewForm()
            Assert.True(f.LogIn(LCase(sName), "right-pass"))

            Dim args As Object() = CType(AppDomain.CurrentDomain.GetData(clsHighlevel.Key), Object())
            Assert.Equal(TestDb.ConnectionString, args(0))
            Assert.Equal(iId, args(2))
            ' The stored password, which the main client checks against [User] again.
            Assert.Equal(Trim(New NorvivexSecurityManager.clsUsers().GetPassword(iId.ToString)), args(3))
            Assert.Equal(NorvivexSecurityManager.enmSecurityUserLevel.Administrator, f.m_UserInfo.iLevel)
            ' The login is remembered: first of the settings' last users, and its time in [User].
            Dim s As New clsConnectionInfo
            s.GetSetting()
            Assert.Equal(sName, s.sLastLoginUsers(0))
            Assert.False(IsDBNull(TestDb.Scalar("SELECT iLastLoginUpdate FROM [User] WHERE Id = @Id", iId)))
            ' The settings kept the test's plug-in: the client's own one again, for the program in bin/.
            s.sLoadingDll = frmLoginClient.DefaultDll
            s.SaveSetting(Nothing, False)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectToSql_MissingDatabaseShowsFrmDBNotExist()
        Using f As frmLoginClient = NewForm()
            TestDb.Messages.Clear()
            TestDb.Ctl(Of TextBox)(f, "txtConnectionString").Text = TestDb.ConnectionString.Replace("NorvivexCo", "NorvivexCoMissing")
            Assert.False(f.ConnectToSql())
            Assert.Equal({"NorvivexCo Data base  Does Not Exist!"}, TestDb.Messages.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DBNotExist_CopyAllCopiesTheMessage()
        Using f As New frmDBNotExist
            f.Show()
            TestDb.Ctl(Of Button)(f, "btnCopy").PerformClick()
            Assert.Contains("The NorvivexCo database does not exist.", Clipboard.GetText())
        End Using
    End Sub
End Class
