Imports Xunit

''' <summary>The main window's menus: address book, refresh, recorder test, usage status, help and the rights they need.</summary>
Public Class MenusTests

    ''' <summary>The open window of type T, after waiting for it; Nothing when none opens.</summary>
    Private Shared Function OpenForm(Of T As Form)() As T
        MainWindow.WaitFor(Function() Application.OpenForms.OfType(Of T)().Any(), 20)
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>The address book drops down; Company &amp; Person lists the phone book's companies and persons.</summary>
    <Fact>
    Public Sub AddressBook_CompanyPersonListsThePhoneBook()
        Dim sName As String = "Co" & New Random().Next(100000, 999999)
        MainWindow.Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, bDelete) VALUES (1, @p0, @p1, 'Ltd', 0)", New Random().Next(900000, 999999), sName)
        MainWindow.Run(
            Sub(main)
                main.m_mdi.tsbAddressBook.PerformClick()
                Assert.True(main.m_mdi.tsbAddressBook.DropDown.Visible)
                main.m_mdi.tsbAddressBook.DropDown.Close()
                main.m_mdi.CompanyPersonToolStripMenuItem.PerformClick()
                Dim f As Norvivex3CompanyPerson.frmCompanyPerson = OpenForm(Of Norvivex3CompanyPerson.frmCompanyPerson)()
                Assert.NotNull(f)
                Try
                    Assert.Contains(sName & " Ltd", f.Controls.OfType(Of ListBox)().First().Items.Cast(Of Object)().Select(Function(o) o.ToString))
                Finally
                    f.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>Refresh Record list reloads the list: a call put in after the load shows.</summary>
    <Fact>
    Public Sub RefreshRecordList_ShowsACallPutInAfterTheLoad()
        MainWindow.Run(
            Sub(main)
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                r.tcMain.SelectedTab = r.tbgRecords
                Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy))
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", "4" & New Random().Next(100000, 999999), 1)
                Assert.True(MainWindow.IndexOf(r.m_ar, ids(0)) < 0)
                main.m_mdi.EditRecordListToolStripMenuItem.PerformClick()
                Assert.True(r.bwRefresh.IsBusy, "the click does not reload the list")
                Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso MainWindow.IndexOf(r.m_ar, ids(0)) >= 0), "the list does not show the call")
            End Sub)
    End Sub

    ''' <summary>Recorder test opens 018's recorder status tree, on this database, with its recorders.</summary>
    <Fact>
    Public Sub RecorderTest_OpensTheRecorderStatusTree()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "3" & New Random().Next(100000, 999999)
                MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                main.m_mdi.RecorderTestToolStripMenuItem.PerformClick()
                Dim f As ObraRen.frmMain = OpenForm(Of ObraRen.frmMain)()
                Assert.NotNull(f)
                Try
                    Assert.Equal(MainWindow.UserId, f.Controls.OfType(Of ObraRen.ucRecorderStatus)().First().UserId)
                    Dim tv As TreeView = FindTree(f)
                    Assert.True(MainWindow.WaitFor(Function() tv.Nodes.Count > 0 AndAlso tv.Nodes(0).Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text.ToUpper = ("R" & tag).ToUpper)), "the tree does not show the recorder")
                Finally
                    f.Close()
                End Try
            End Sub)
    End Sub

    Private Shared Function FindTree(ByVal c As Control) As TreeView
        For Each ch As Control In c.Controls
            If TypeOf ch Is TreeView Then Return CType(ch, TreeView)
            Dim t As TreeView = FindTree(ch)
            If t IsNot Nothing Then Return t
        Next
        Return Nothing
    End Function

    ''' <summary>Usage status counts each user's actions in the play log.</summary>
    <Fact>
    Public Sub UsageStatus_CountsEachUsersActions()
        Dim iUser As Integer = 181000 + New Random().Next(9999)
        Dim sNick As String = "use" & iUser
        MainWindow.Exec("DELETE FROM [User] WHERE Id = @p0", iUser)
        MainWindow.Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'pw', 2)", iUser, sNick)
        For i As Integer = 1 To 2
            MainWindow.Exec("INSERT INTO tblPlayLog (chSystemUserName, iUserId, chIP, CallID, chDateP, chDateG, chTime, iType) VALUES ('', @p0, '127.0.0.1', @p1, '1405/01/01', '2026/03/21', '10:00:00', 1)", iUser, Guid.NewGuid.ToString)
        Next
        Try
            MainWindow.Run(
                Sub(main)
                    main.m_mdi.UsageStatusToolStripMenuItem.PerformClick()
                    Dim f As Form = Nothing
                    Assert.True(MainWindow.WaitFor(Function()
                                                       f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Controls.OfType(Of DataGridView)().Any(Function(g) TypeOf g.DataSource Is DataTable AndAlso CType(g.DataSource, DataTable).Columns.Contains("User")))
                                                       Return f IsNot Nothing
                                                   End Function), "no usage report opens")
                    Try
                        Dim dt As DataTable = CType(f.Controls.OfType(Of DataGridView)().First().DataSource, DataTable)
                        Assert.Equal(2, CInt(dt.Select("User = '" & sNick & "'").Single()("Actions")))
                    Finally
                        f.Close()
                    End Try
                End Sub)
        Finally
            MainWindow.Exec("DELETE FROM tblPlayLog WHERE iUserId = @p0", iUser)
            MainWindow.Exec("DELETE FROM [User] WHERE Id = @p0", iUser)
        End Try
    End Sub

    ''' <summary>Help opens 002's help and legend window.</summary>
    <Fact>
    Public Sub Help_OpensWelveTorsHelp()
        MainWindow.Run(
            Sub(main)
                main.m_mdi.tsbHelp.PerformClick()
                Dim f As WelveTor.frmHelp = OpenForm(Of WelveTor.frmHelp)()
                Assert.NotNull(f)
                f.Close()
            End Sub)
    End Sub

    ''' <summary>Without its right, the settings button and each of these items refuse with "Access denied" and open nothing.</summary>
    <Fact>
    Public Sub Menus_RefuseUsersWithoutTheRight()
        MainWindow.Run(
            Sub(main)
                Dim u = main.m_SimpleSecurityManager.m_UserInfo
                Dim items As New Dictionary(Of Object, Action(Of Boolean)) From {
                    {main.m_mdi.btnSetting, Sub(b) u.bAccessToSetting = b},
                    {main.m_mdi.ViewLogToolStripMenuItem, Sub(b) u.bAccessToLogFile = b},
                    {main.m_mdi.FindProgramTargetToolStripMenuItem, Sub(b) u.bAccessToProgramFolder = b},
                    {main.m_mdi.RecorderTestToolStripMenuItem, Sub(b) u.bAccessToHardwareMaintenance = b},
                    {main.m_mdi.UsageStatusToolStripMenuItem, Sub(b) u.bAccessToUsageReport = b},
                    {main.m_mdi.CompanyPersonToolStripMenuItem, Sub(b) u.bAccessToRPhoneBook = b}}
                Dim nForms As Integer = Application.OpenForms.Count
                For Each kv In items
                    kv.Value.Invoke(False)
                    Try
                        MainWindow.LastMessage = ""
                        kv.Key.PerformClick()
                        Assert.True(MainWindow.LastMessage.Contains("Access denied") OrElse MainWindow.LastMessage.Contains("دسترسي"), kv.Key.Name & ": " & MainWindow.LastMessage)
                        Assert.Equal(nForms, Application.OpenForms.Count)
                    Finally
                        kv.Value.Invoke(True)
                    End Try
                Next
            End Sub)
    End Sub
End Class
