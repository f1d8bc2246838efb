Imports System.IO
Imports System.Threading
Imports Xunit
Imports TA = CydeTec.Setting.Tests.TestApp

''' <summary>
''' The settings form (frmSetting) as the running program opens it from the records window, doing
''' its jobs on the SQL Server stand-in and the settings file. Runs under xvfb.
''' </summary>
<Collection("CydeTec main client")>
Public Class SettingTests

    Private Shared Function Ctl(Of T)(ByVal f As CydeTec.frmSetting, ByVal sName As String) As T
        Return TA.Member(Of T)(f, sName)
    End Function

    ''' <summary>Shows a tab of the form as a user does before using its controls.</summary>
    Private Shared Sub ShowTab(ByVal f As CydeTec.frmSetting, ByVal sTab As String)
        Ctl(Of TabControl)(f, "tcMainSetting").SelectedTab = Ctl(Of TabPage)(f, sTab)
    End Sub

    Private Shared Sub CloseForm(ByVal f As CydeTec.frmSetting)
        TA.OnUi(Sub() If Not f.IsDisposed Then f.Close())
    End Sub

    ''' <summary>
    ''' The settings button opens the form with the signed-in administrator in the users list and
    ''' the call center's physical layer (006) pointed at CallCenterGeneralSetting's TCP server.
    ''' </summary>
    <Fact>
    Public Sub SettingsButton_OpensTheFormWithUsersAndPhysicalLayer()
        TA.Exec("UPDATE CallCenterGeneralSetting SET TcpServerName = 'ccserver17'")
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Try
            Dim names As List(Of String) = TA.OnUi(Function() Ctl(Of TreeView)(f, "tvUser").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList)
            Assert.True(TA.OnUi(Function() f.Visible))
            Assert.Contains("SETTING" & TA.AdminId, names.Select(Function(s) s.ToUpper))
            Dim sServer As String = TA.OnUi(Function() Ctl(Of TabPage)(f, "tbPhysicalLayerSetting").Controls.OfType(Of SelreDor.ucPhysicalLayerSetting).Single.Server)
            Assert.Equal("ccserver17", sServer)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' A new user with chosen rights (records read and play, settings, all of fax through its All box) is saved from the users tab,
    ''' then signs in through the program's start with those rights and no others.
    ''' </summary>
    <Fact>
    Public Sub NewUser_WithChosenRights_SignsInWithThem()
        Dim sName As String = "NEWU" & New Random().Next(99999)
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Dim main2 As CydeTec.frmClock = Nothing
        Try
            TA.OnUi(Sub()
                        ShowTab(f, "tpSecurity")
                        Ctl(Of Button)(f, "btnNewUser").PerformClick()
                        Ctl(Of TextBox)(f, "txtUserName").Text = sName
                        Ctl(Of TextBox)(f, "txtUserPass").Text = "secret17"
                        TA.Click(Ctl(Of CheckBox)(f, "chkRLRead"))
                        TA.Click(Ctl(Of CheckBox)(f, "chkRLPlay"))
                        TA.Click(Ctl(Of CheckBox)(f, "chkAcSetting"))
                        TA.Click(Ctl(Of CheckBox)(f, "chkFaxAll"))
                        Ctl(Of Button)(f, "btnSaveUser").PerformClick()
                    End Sub)
            Dim id As Object = TA.Scalar("SELECT Id FROM [User] WHERE NickName = @p0", sName)
            Assert.NotNull(id)
            Assert.Equal(3, CInt(TA.Scalar("SELECT iLevel FROM [User] WHERE Id = @p0", id)))
            Dim sHash As String = TA.Scalar("SELECT Password FROM [User] WHERE Id = @p0", id).ToString.Trim
            Assert.True(SelveRia.clsHSA.VerifyHash("secret17", "SHA256", sHash))

            main2 = TA.StartMain(CInt(id), sHash)
            Assert.NotNull(main2)
            Dim u As CydeTec.TUserInfo = main2.m_SimpleSecurityManager.m_UserInfo
            Assert.Equal(CInt(id), u.iId)
            Assert.True(u.bAccessToRRecordsList)
            Assert.True(u.bAccessToPRecordsList)
            Assert.True(u.bAccessToSetting)
            Assert.False(u.bAccessToDRecordsList)
            Assert.False(u.bAccessToWRecordsList)
            Assert.False(u.bAccessToCreateUser)
            Assert.False(u.bAccessToOnlinePlay)
            Assert.True(u.bAccessToRFax AndAlso u.bAccessToWFax AndAlso u.bAccessToDFax AndAlso u.bAccessToPFax)
            Assert.False(u.bAccessToRCC)
            Assert.False(u.bAccessToLogFile)
        Finally
            TA.CloseMain(main2)
            CloseForm(f)
            TA.Exec("DELETE FROM tblSecurityObjects WHERE iUserId IN (SELECT Id FROM [User] WHERE NickName = @p0)", sName)
            TA.Exec("DELETE FROM [User] WHERE NickName = @p0", sName)
        End Try
    End Sub

    ''' <summary>A user name left empty (or blank) is refused: no row is added to [User].</summary>
    <Fact>
    Public Sub BlankUserName_IsRefused()
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Try
            Dim nBefore As Integer = CInt(TA.Scalar("SELECT COUNT(*) FROM [User]"))
            Dim bEnabled As Boolean = TA.OnUi(Function()
                                                  ShowTab(f, "tpSecurity")
                                                  Ctl(Of Button)(f, "btnNewUser").PerformClick()
                                                  Ctl(Of TextBox)(f, "txtUserName").Text = "   "
                                                  Ctl(Of TextBox)(f, "txtUserPass").Text = "x"
                                                  TA.Click(Ctl(Of CheckBox)(f, "chkRLRead"))
                                                  Return Ctl(Of Button)(f, "btnSaveUser").Enabled
                                              End Function)
            Assert.False(bEnabled)
            ' The save handler itself refuses too (with a message, closed here as a user would).
            Dim sShown As String = ""
            TA.OnUi(Sub()
                        Dim t As New Windows.Forms.Timer With {.Interval = 300}
                        AddHandler t.Tick, Sub()
                                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToList
                                                   If o.GetType.Name.Contains("MessageBox") Then
                                                       sShown = o.Text & "|" & String.Join("|", o.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                       o.Close()
                                                   End If
                                               Next
                                           End Sub
                        t.Start()
                        Dim b As Button = Ctl(Of Button)(f, "btnSaveUser")
                        Dim m As Reflection.MethodInfo = f.GetType.GetMethod("btnSaveUser_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                        m.Invoke(f, New Object() {b, EventArgs.Empty})
                        t.Stop()
                    End Sub)
            Assert.Equal(nBefore, CInt(TA.Scalar("SELECT COUNT(*) FROM [User]")))
            Assert.NotEqual("", sShown)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' General settings changed and saved with OK are in the settings file: the program started
    ''' again reads them and its settings form shows them.
    ''' </summary>
    <Fact>
    Public Sub GeneralSetting_SavedWithOk_IsReadBackAfterRestart()
        Dim iShift As Integer = 300 + New Random().Next(600)
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Dim bRemove As Boolean
        TA.OnUi(Sub()
                    Ctl(Of NumericUpDown)(f, "ccShift").Value = iShift
                    Dim c As CheckBox = Ctl(Of CheckBox)(f, "chkRemoveLoopBackPhone")
                    c.Checked = Not c.Checked
                    bRemove = c.Checked
                    Ctl(Of Button)(f, "OkButton").PerformClick()
                End Sub)
        Assert.True(TA.OnUi(Function() f.IsDisposed OrElse Not f.Visible))
        Dim main2 As CydeTec.frmClock = TA.StartMain(TA.AdminId, "pwS")
        Try
            Assert.NotNull(main2)
            Assert.Equal(iShift, main2.Setting.iCallCenterShift)
            Assert.Equal(bRemove, main2.Setting.bRemoveRepeatedPhune)
            Dim shown As Decimal = CDec(main2.Invoke(Function()
                                                         Dim f2 As CydeTec.frmSetting = main2.Settingform
                                                         f2.Show()
                                                         Dim v As Decimal = Ctl(Of NumericUpDown)(f2, "ccShift").Value
                                                         f2.Close()
                                                         Return v
                                                     End Function))
            Assert.Equal(CDec(iShift), shown)
        Finally
            TA.CloseMain(main2)
        End Try
    End Sub

    ''' <summary>Default then Cancel drops the changes: the settings keep their values and the file is not written.</summary>
    <Fact>
    Public Sub DefaultThenCancel_DropsTheChanges()
        Dim sFile As String = Path.Combine(Application.StartupPath, "Config", "CydeTecConfig.xml")
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Dim sBefore As String = File.ReadAllText(sFile)
        Dim iBefore As Integer = TA.OnUi(Function() TA.Main.Setting.iCallCenterShift)
        TA.OnUi(Sub()
                    Ctl(Of Button)(f, "DefaultButton").PerformClick()
                    Ctl(Of NumericUpDown)(f, "ccShift").Value = iBefore + 7
                    Ctl(Of Button)(f, "CancelSetting").PerformClick()
                End Sub)
        Assert.True(TA.OnUi(Function() f.IsDisposed OrElse Not f.Visible))
        Assert.Equal(iBefore, TA.OnUi(Function() TA.Main.Setting.iCallCenterShift))
        Assert.Equal(sBefore, File.ReadAllText(sFile))
    End Sub

    ''' <summary>The archive tab's limits are saved in OfflineGeneralSetting.</summary>
    <Fact>
    Public Sub ArchiveSave_WritesTheLimits()
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Dim iMin As Integer = 10 + New Random().Next(50)
        Try
            TA.OnUi(Sub()
                        ShowTab(f, "tpArchiveSettingQuasanor")
                        Ctl(Of NumericUpDown)(f, "nudDeleteMinCall").Value = iMin
                        Ctl(Of NumericUpDown)(f, "nudMaxDayCount").Value = iMin + 1
                        Ctl(Of Button)(f, "btnArchiveSave").PerformClick()
                    End Sub)
            Assert.Equal(iMin, CInt(TA.Scalar("SELECT DeleteMinCall FROM OfflineGeneralSetting")))
            Assert.Equal(iMin + 1, CInt(TA.Scalar("SELECT RecordDayCount FROM OfflineGeneralSetting")))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' The cartables tab works for the signed-in user: 020's control gets this user's security
    ''' manager (clsSolsaBex.m_uc), which saves the DTMF codes typed for a new cartable.
    ''' </summary>
    <Fact>
    Public Sub CartablesTab_UsesTheSignedInUsersSecurityManager()
        Dim f As CydeTec.frmSetting = TA.OpenSettings()
        Try
            TA.OnUi(Sub()
                        ShowTab(f, "tpCartables")
                    End Sub)
            Assert.True(TA.WaitFor(Function() SolsaBex.clsSolsaBex.m_uc IsNot Nothing AndAlso SolsaBex.clsSolsaBex.m_uc.m_UserInfo.iId = TA.AdminId, 10))
        Finally
            CloseForm(f)
        End Try
    End Sub
End Class
