''' <summary>
''' The users tab: the user list (tvUser), a user's name, password and rights, its sub users, the
''' channel tree and the cartable grid. Users are rows of [User] (clsUsers); a custom user's rights
''' are rows of tblSecurityObjects (clsSecurityObjects), read back by clsSecurityManager.GetUserAccesses.
''' </summary>
Partial Public Class frmSetting

    ''' <summary>The single-right objects count as granted for a level of 1 or less (IsAccessed).</summary>
    Private Const ACCESS_YES As Integer = 1
    Private Const ACCESS_NO As Integer = 2
    ''' <summary>The user shown in the rights controls; Nothing while a new user is entered.</summary>
    Private m_SelectedUser As TUserInfo
    Private m_bUserChanged As Boolean
    ''' <summary>The sub users (USERPARENT children) of the shown user as read.</summary>
    Private ReadOnly m_SubUsersShown As New HashSet(Of String)
    Private m_bShowingUser As Boolean
    ''' <summary>The rights taken by Copy Accesses (check box name -> state, then the grids).</summary>
    Private Shared m_CopiedChecks As Dictionary(Of String, Boolean)
    Private Shared m_sCopiedCartables As String = ""

    Private ReadOnly Property CurrentUser() As TUserInfo
        Get
            Return g_main.m_SimpleSecurityManager.m_UserInfo
        End Get
    End Property

    ''' <summary>The rights of the signed-in user decide what the users tab allows.</summary>
    Private Sub ApplySecurityToForm()
        Dim u As TUserInfo = CurrentUser
        If u Is Nothing Then Return
        pnlSecurity.Enabled = True
        btnChangePass.Enabled = u.bAccessToChangePassword OrElse u.iLevel = enmSecurityUserLevel.Administrator
        btnNewUser.Enabled = u.bAccessToCreateUser
        btnRemUser.Visible = True
        btnRemUser.Enabled = False
        btnSaveUser.Enabled = False
        ChkAdvanced.Enabled = u.bAccessToCreateUser
        gbPermissions.Enabled = u.bAccessToCreateUser
        lblUserName.Text = u.sUserName
    End Sub

#Region "Users list"
    Private Sub RefreshUsers()
        Try
            If Not bwUsers.IsBusy Then bwUsers.RunWorkerAsync(CurrentUser.iId)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwUsers_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwUsers.DoWork
        Dim db As New clsUsers
        Dim tb As New DataTable
        Dim tbCart As New DataTable
        db.AllUsers(tb, CInt(e.Argument))
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using da As New SqlClient.SqlDataAdapter("SELECT ID, CartableName FROM SecurityCartable ORDER BY ID", cn)
                    da.Fill(tbCart)
                End Using
            End Using
        Catch ex As Exception
        End Try
        e.Result = New DataTable() {tb, tbCart}
    End Sub

    Private Sub bwUsers_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwUsers.RunWorkerCompleted
        If e.Error IsNot Nothing OrElse e.Result Is Nothing Then Return
        Dim tbs() As DataTable = CType(e.Result, DataTable())
        Dim sSelected As String = If(tvUser.SelectedNode Is Nothing, "", CStr(tvUser.SelectedNode.Tag))
        tvUser.Nodes.Clear()
        lvSubUser.Nodes.Clear()
        For Each r As DataRow In tbs(0).Rows
            Dim n As TreeNode = tvUser.Nodes.Add(r("NickName").ToString.Trim)
            n.Tag = r("Id").ToString
            Dim ns As TreeNode = lvSubUser.Nodes.Add(r("NickName").ToString.Trim)
            ns.Tag = r("Id").ToString
        Next
        dgv.Rows.Clear()
        For Each r As DataRow In tbs(1).Rows
            Dim i As Integer = dgv.Rows.Add(r("CartableName").ToString, False, False, False, False, False)
            dgv.Rows(i).Tag = r("ID").ToString
        Next
        For Each n As TreeNode In tvUser.Nodes
            If CStr(n.Tag) = sSelected Then tvUser.SelectedNode = n
        Next
        If tvUser.SelectedNode IsNot Nothing Then ShowUser(CStr(tvUser.SelectedNode.Tag))
    End Sub

    Private Sub tvUser_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvUser.AfterSelect
        If e.Node Is Nothing Then Return
        ShowUser(CStr(e.Node.Tag))
    End Sub

    ''' <summary>Shows the user iId: name, level and rights as the login reads them.</summary>
    Private Sub ShowUser(ByVal sId As String)
        m_bShowingUser = True
        Try
            Dim info As New TUserInfo
            info.iId = CInt(sId)
            g_main.m_SimpleSecurityManager.GetUserAccesses(sId, info)
            info.sUserName = Trim(New clsUsers().GetUserName(sId))
            m_SelectedUser = info
            txtUserName.Text = info.sUserName
            txtUserPass.Text = ""
            lblUserLastUpdate.Text = info.sLastLoginInfo
            chkLogUserActivity.Checked = info.bLogActivity
            chBoxNoActiveUser.Checked = info.bNoActive
            ShowRights(info)
            ShowSubUsers(sId)
            Dim bSelf As Boolean = (info.iId = CurrentUser.iId)
            btnRemUser.Enabled = CurrentUser.bAccessToRemoveUser AndAlso Not bSelf AndAlso info.iId <> 1
            btnSaveUser.Enabled = False
            m_bUserChanged = False
        Finally
            m_bShowingUser = False
        End Try
    End Sub

    Private Sub ShowRights(ByVal u As TUserInfo)
        chkFullControl.Checked = (u.iLevel = enmSecurityUserLevel.Administrator)
        chkRLRead.Checked = u.bAccessToRRecordsList
        chkRLEdit.Checked = u.bAccessToWRecordsList
        chkRLDelete.Checked = u.bAccessToDRecordsList
        chkRLPlay.Checked = u.bAccessToPRecordsList
        chkRLCartabled.Checked = u.bAccessToCRecordsList
        chkRLQuery.Checked = u.bAccessToQRecordsList
        chkFaxRead.Checked = u.bAccessToRFax
        chkFaxEdit.Checked = u.bAccessToWFax
        chkFaxDelete.Checked = u.bAccessToDFax
        chkFaxPlay.Checked = u.bAccessToPFax
        chkCCRead.Checked = u.bAccessToRCC
        chkCCEdit.Checked = u.bAccessToWCC
        chkCcDelete.Checked = u.bAccessToDCC
        chkCCPlay.Checked = u.bAccessToPCC
        chkPBRead.Checked = u.bAccessToRPhoneBook
        chkPBEdit.Checked = u.bAccessToWPhoneBook
        chkPBDelete.Checked = u.bAccessToDPhoneBook
        chkSCreate.Checked = u.bAccessToCreateUser
        chkSRemove.Checked = u.bAccessToRemoveUser
        chkChangePassword.Checked = u.bAccessToChangePassword
        chkAcSetting.Checked = u.bAccessToSetting
        chkAcOnliePlay.Checked = u.bAccessToOnlinePlay
        chkRLStatus.Checked = u.bAccessToRLStatus
        chkRecordReport.Checked = u.bAccessToRecordReport
        chkUsageReport.Checked = u.bAccessToUsageReport
        chkAccesstoRecorderSetting.Checked = u.bAccessToRecorderSetting
        chkHardwareMaintenance.Checked = u.bAccessToHardwareMaintenance
        chkAccessToLog.Checked = u.bAccessToLogFile
        chkWebSetting.Checked = u.bAccessToWebSetting
        chkAccessToServiceManager.Checked = u.bAccessToServiceMonitoring
        chkAccesstoProgramFolder.Checked = u.bAccessToProgramFolder
        chkAddCartable.Checked = u.bAccessToAddCartable
        chkAccessToIconWindows.Checked = u.bAccessToIconWindows
        For Each r As DataGridViewRow In dgv.Rows
            Dim c As TCartabl = Nothing
            For Each cr As TCartabl In u.arCartabls
                If cr.m_sId = CStr(r.Tag) Then c = cr
            Next
            r.Cells(2).Value = c IsNot Nothing AndAlso c.m_bRead
            r.Cells(3).Value = c IsNot Nothing AndAlso c.m_bEdit
            r.Cells(4).Value = c IsNot Nothing AndAlso c.m_bDelete
            r.Cells(5).Value = c IsNot Nothing AndAlso c.m_bPlay
            UpdateCartableAll(r)
        Next
        ShowChannelAccess(u)
        UpdateAllBoxes()
    End Sub

    ''' <summary>Checks the users whose parent (USERPARENT) is the user sId.</summary>
    Private Sub ShowSubUsers(ByVal sId As String)
        Dim tb As New DataTable
        Call New clsUsers().ChildUsers(tb, CInt(sId))
        m_SubUsersShown.Clear()
        For Each r As DataRow In tb.Rows
            m_SubUsersShown.Add(r("Id").ToString)
        Next
        For Each n As TreeNode In lvSubUser.Nodes
            n.Checked = m_SubUsersShown.Contains(CStr(n.Tag))
        Next
    End Sub

    Private Sub lvSubUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSubUser.Click
        UserChanged()
    End Sub

    Private Sub tvUser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvUser.KeyDown, tcPermision.KeyDown
        Select Case e.KeyCode
            Case Keys.F3
                If btnNewUser.Enabled Then btnNewUser.PerformClick()
            Case Keys.Delete
                If btnRemUser.Enabled Then btnRemUser.PerformClick()
            Case Keys.Insert
                If btnNewUser.Enabled Then ImportWinUsers.ShowDialog(Me)
        End Select
    End Sub

    ''' <summary>The imported Windows users are new rows of [User]: the list is read again.</summary>
    Private Sub m_importwinusers_OnOk() Handles m_importwinusers.OnOk
        RefreshUsers()
    End Sub
#End Region

#Region "New / save / remove user, password"
    Private Sub btnNewUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
        m_bShowingUser = True
        Try
            m_SelectedUser = Nothing
            tvUser.SelectedNode = Nothing
            txtUserName.Text = ""
            txtUserPass.Text = ""
            lblUserLastUpdate.Text = ""
            ShowRights(New TUserInfo)
            m_SubUsersShown.Clear()
            For Each n As TreeNode In lvSubUser.Nodes
                n.Checked = False
            Next
            btnRemUser.Enabled = False
            btnSaveUser.Enabled = False
        Finally
            m_bShowingUser = False
        End Try
        txtUserName.Focus()
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged, txtUserPass.TextChanged
        UserChanged()
    End Sub

    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then txtUserPass.Focus()
    End Sub

    Private Sub txtUserPass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserPass.KeyDown
        If e.KeyCode = Keys.Enter AndAlso btnSaveUser.Enabled Then btnSaveUser.PerformClick()
    End Sub

    ''' <summary>A change of the shown user enables Save (while a name is given).</summary>
    Private Sub UserChanged()
        If m_bShowingUser Then Return
        m_bUserChanged = True
        btnSaveUser.Enabled = CurrentUser.bAccessToCreateUser AndAlso txtUserName.Text.Trim.Length > 0
    End Sub

    ''' <summary>
    ''' Saves the shown user: a new one is added to [User] (with the signed-in user as its parent),
    ''' an existing one gets its name, level and a new password when one is typed; then its rights.
    ''' </summary>
    Private Sub btnSaveUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveUser.Click
        Dim sName As String = txtUserName.Text.Trim
        If sName.Length = 0 Then
            MsgBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Enter the user name.", "نام کاربر را وارد کنيد"), MsgBoxStyle.Exclamation)
            txtUserName.Focus()
            Return
        End If
        Dim level As enmSecurityUserLevel = IIf(chkFullControl.Checked, enmSecurityUserLevel.Administrator, enmSecurityUserLevel.Custom)
        Dim db As New clsUsers
        Dim sId As String
        If m_SelectedUser Is Nothing Then
            Dim info As New TUserInfo
            info.sUserName = sName
            info.sPassword = txtUserPass.Text
            info.iLevel = level
            Dim sInfo As String = ""
            If Not g_main.m_SimpleSecurityManager.CreateUser(info, sInfo) Then Return
            sId = sInfo.Split("~"c)(0)
            Call New clsSecurityObjects().Save("USERPARENT", 0, sId, "", 0, "TelsacontactManager", CurrentUser.iId)
        Else
            sId = m_SelectedUser.iId.ToString
            Dim msg As String = db.Update(sId, sName, level, "", CurrentUser.sUserName)
            If Not msg.Contains("|") Then
                MsgBox(msg, MsgBoxStyle.Exclamation)
                Return
            End If
            If txtUserPass.Text.Length > 0 Then db.UpdateById(CInt(sId), sName, txtUserPass.Text)
        End If
        SaveRights(sId)
        SaveUserFlags(sId)
        m_bUserChanged = False
        btnSaveUser.Enabled = False
        If tvUser.SelectedNode Is Nothing Then
            Dim n As TreeNode = tvUser.Nodes.Add(UCase(sName))
            n.Tag = sId
            Dim ns As TreeNode = lvSubUser.Nodes.Add(UCase(sName))
            ns.Tag = sId
            tvUser.SelectedNode = n
        Else
            tvUser.SelectedNode.Text = UCase(sName)
            ShowUser(sId)
        End If
    End Sub

    ''' <summary>Writes the rights shown in the controls as the security objects of user sId.</summary>
    Private Sub SaveRights(ByVal sId As String)
        Dim sc As New clsSecurityObjects
        sc.Save(clsSecurityManager.RECORDSLIST, Flags(chkRLRead, chkRLEdit, chkRLDelete, chkRLPlay) + IIf(chkRLCartabled.Checked, enmSecurityAccessMod.Cartabled, 0), sId)
        sc.Save(clsSecurityManager.FAX, Flags(chkFaxRead, chkFaxEdit, chkFaxDelete, chkFaxPlay), sId)
        sc.Save(clsSecurityManager.CC, Flags(chkCCRead, chkCCEdit, chkCcDelete, chkCCPlay), sId)
        sc.Save(clsSecurityManager.PHONEBOOK, Flags(chkPBRead, chkPBEdit, chkPBDelete, Nothing), sId)
        sc.Save(clsSecurityManager.SECURITY, IIf(chkSCreate.Checked, enmSecurityAccessMod.CreateUser, 0) + IIf(chkSRemove.Checked, enmSecurityAccessMod.DelUser, 0), sId)
        sc.Save(clsSecurityManager.SETTING, IIf(chkAcSetting.Checked, enmSecurityAccessMod.OnlinePlay, 0), sId)
        sc.Save(clsSecurityManager.ONLINEPLAY, IIf(chkAcOnliePlay.Checked, enmSecurityAccessMod.OnlinePlay, 0), sId)
        sc.Save(clsSecurityManager.RLSTATUS, Single1(chkRLStatus), sId)
        sc.Save(clsSecurityManager.RECORDREPORT, Single1(chkRecordReport), sId)
        sc.Save(clsSecurityManager.USAGEREPORT, Single1(chkUsageReport), sId)
        sc.Save(clsSecurityManager.RECORDERSETTING, Single1(chkAccesstoRecorderSetting), sId)
        sc.Save(clsSecurityManager.HARDWAREMAINTENANCE, Single1(chkHardwareMaintenance), sId)
        sc.Save(clsSecurityManager.LOGFILE, Single1(chkAccessToLog), sId)
        sc.Save(clsSecurityManager.WEBSETTING, Single1(chkWebSetting), sId)
        sc.Save(clsSecurityManager.SERVICEMONITORING, Single1(chkAccessToServiceManager), sId)
        sc.Save(clsSecurityManager.PROGRAMFOLDER, Single1(chkAccesstoProgramFolder), sId)
        sc.Save(clsSecurityManager.CHANGEPASSWORD, Single1(chkChangePassword), sId)
        sc.Save(clsSecurityManager.ADDCARTABLE, Single1(chkAddCartable), sId)
        sc.Save(clsSecurityManager.ICONWINDOW, Single1(chkAccessToIconWindows), sId)
        sc.Save("CARTABLS", 4, sId, CartableAccessText())
        Dim sChannels As String = ChannelAccessText()
        If sChannels.Length > 0 Then sc.Save("CHANNELS", 4, sId, sChannels)
        ' Sub users: a newly checked user gets this one as its parent; an unchecked one whose parent it was is released (level 1).
        For Each n As TreeNode In lvSubUser.Nodes
            If CStr(n.Tag) = sId OrElse n.Checked = m_SubUsersShown.Contains(CStr(n.Tag)) Then Continue For
            sc.Save("USERPARENT", IIf(n.Checked, 0, 1), CStr(n.Tag), "", 0, "TelsacontactManager", CInt(sId))
        Next
        sc.close()
    End Sub

    ''' <summary>The decimal flags of IsAccessed: read 1, write 10, delete 100, play 1000.</summary>
    Private Shared Function Flags(ByVal r As CheckBox, ByVal w As CheckBox, ByVal d As CheckBox, ByVal p As CheckBox) As Integer
        Dim i As Integer = 0
        If r IsNot Nothing AndAlso r.Checked Then i += enmSecurityAccessMod.Read
        If w IsNot Nothing AndAlso w.Checked Then i += enmSecurityAccessMod.Write
        If d IsNot Nothing AndAlso d.Checked Then i += enmSecurityAccessMod.Delete
        If p IsNot Nothing AndAlso p.Checked Then i += enmSecurityAccessMod.Play
        Return i
    End Function

    Private Shared Function Single1(ByVal c As CheckBox) As Integer
        Return IIf(c.Checked, ACCESS_YES, ACCESS_NO)
    End Function

    ''' <summary>The [User] flag of logging the user's activity.</summary>
    Private Sub SaveUserFlags(ByVal sId As String)
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("UPDATE [User] SET [bLogUserActivit] = @b WHERE Id = @Id", cn)
                    cm.Parameters.AddWithValue("@b", chkLogUserActivity.Checked)
                    cm.Parameters.AddWithValue("@Id", CInt(sId))
                    cm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in saving the user's flags", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub btnRemUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemUser.Click
        If m_SelectedUser Is Nothing Then Return
        If MsgBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Remove the user " & m_SelectedUser.sUserName & "?", "کاربر " & m_SelectedUser.sUserName & " حذف شود؟"),
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return
        Dim msg As String = New clsUsers().Delete(m_SelectedUser.iId.ToString)
        If msg.Length > 0 AndAlso Not msg.EndsWith("|") AndAlso Not msg.StartsWith("z", StringComparison.OrdinalIgnoreCase) AndAlso Not IsNumeric(msg) Then
            g_main.p_LogMgr.Addlog(msg & " in removing a user", enmLogState.Mediume)
        End If
        btnNewUser_Click(sender, e)
        RefreshUsers()
    End Sub

    Private Sub btnChangePass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangePass.Click
        ChangePassForm.ShowDialog(Me)
    End Sub
#End Region

#Region "Permission check boxes"
    Private Function GroupOf(ByVal all As CheckBox) As CheckBox()
        If all Is chkRLAll Then Return New CheckBox() {chkRLRead, chkRLEdit, chkRLDelete, chkRLPlay, chkRLCartabled}
        If all Is chkFaxAll Then Return New CheckBox() {chkFaxRead, chkFaxEdit, chkFaxDelete, chkFaxPlay}
        If all Is chkCCAll Then Return New CheckBox() {chkCCRead, chkCCEdit, chkCcDelete, chkCCPlay}
        If all Is chkPBAll Then Return New CheckBox() {chkPBRead, chkPBEdit, chkPBDelete}
        If all Is chkSAll Then Return New CheckBox() {chkSCreate, chkSRemove, chkChangePassword}
        Return New CheckBox() {}
    End Function

    Private ReadOnly Property AllBoxes() As CheckBox()
        Get
            Return New CheckBox() {chkRLAll, chkFaxAll, chkCCAll, chkPBAll, chkSAll}
        End Get
    End Property

    ''' <summary>Each All box follows its group: checked when every box of the group is.</summary>
    Private Sub UpdateAllBoxes()
        For Each a As CheckBox In AllBoxes
            Dim b As Boolean = True
            For Each c As CheckBox In GroupOf(a)
                b = b AndAlso c.Checked
            Next
            a.Checked = b
        Next
    End Sub

    Private Sub chkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRLAll.Click, chkFaxAll.Click, chkCCAll.Click, chkPBAll.Click, chkSAll.Click
        Dim a As CheckBox = CType(sender, CheckBox)
        For Each c As CheckBox In GroupOf(a)
            c.Checked = a.Checked
        Next
        UserChanged()
    End Sub

    Private Sub chkRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRLRead.Click, chkRLEdit.Click, chkRLDelete.Click, chkRLPlay.Click,
            chkRLCartabled.Click, chkRLQuery.Click, chkRLStatus.Click, chkFaxRead.Click, chkFaxEdit.Click, chkFaxDelete.Click, chkFaxPlay.Click, chkCCRead.Click, chkCCEdit.Click,
            chkCcDelete.Click, chkCCPlay.Click, chkPBRead.Click, chkPBEdit.Click, chkPBDelete.Click, chkPBLimited.Click, chkSCreate.Click, chkAcOnliePlay.Click,
            chkAcSetting.Click, chkAccessToIconWindows.Click, chkAccessToLog.Click, chkAccessToServiceManager.Click, chkAccesstoProgramFolder.Click,
            chkAccesstoRecorderSetting.Click, chkAddCartable.Click, chkHardwareMaintenance.Click, chkRecordReport.Click, chkUsageReport.Click, chkWebSetting.Click,
            chkFullControl.Click, chkSRemove.Click, chkChangePassword.Click, chkLogUserActivity.Click
        If sender IsNot chkFullControl AndAlso Not CType(sender, CheckBox).Checked Then chkFullControl.Checked = False
        UpdateAllBoxes()
        UserChanged()
    End Sub

    ''' <summary>Enter toggles a permission box as a click does.</summary>
    Private Sub chkRight_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkRLAll.KeyDown, chkFaxAll.KeyDown, chkCCAll.KeyDown,
            chkPBAll.KeyDown, chkSAll.KeyDown, chkRLRead.KeyDown, chkRLEdit.KeyDown, chkRLDelete.KeyDown, chkRLPlay.KeyDown, chkRLCartabled.KeyDown, chkRLQuery.KeyDown,
            chkRLStatus.KeyDown, chkFaxRead.KeyDown, chkFaxEdit.KeyDown, chkFaxDelete.KeyDown, chkFaxPlay.KeyDown, chkCCRead.KeyDown, chkCCEdit.KeyDown, chkCcDelete.KeyDown,
            chkCCPlay.KeyDown, chkPBRead.KeyDown, chkPBEdit.KeyDown, chkPBDelete.KeyDown, chkPBLimited.KeyDown, chkSCreate.KeyDown, chkSRemove.KeyDown,
            chkChangePassword.KeyDown, chkAcOnliePlay.KeyDown, chkAcSetting.KeyDown, chkAccessToIconWindows.KeyDown, chkAccessToLog.KeyDown,
            chkAccessToServiceManager.KeyDown, chkAccesstoProgramFolder.KeyDown, chkAccesstoRecorderSetting.KeyDown, chkAddCartable.KeyDown,
            chkHardwareMaintenance.KeyDown, chkRecordReport.KeyDown, chkUsageReport.KeyDown, chkWebSetting.KeyDown, chkFullControl.KeyDown, chkLogUserActivity.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        Dim c As CheckBox = CType(sender, CheckBox)
        c.Checked = Not c.Checked
        Dim bAll As Boolean = False
        For Each a As CheckBox In AllBoxes
            If a Is c Then bAll = True
        Next
        If bAll Then chkAll_Click(c, e) Else chkRight_Click(c, e)
        e.Handled = True
    End Sub

    ''' <summary>Full control makes an administrator: every right is given.</summary>
    Private Sub chkFullControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFullControl.CheckedChanged
        If Not chkFullControl.Checked Then Return
        For Each c As CheckBox In RightBoxes()
            c.Checked = True
        Next
        For Each r As DataGridViewRow In dgv.Rows
            For i As Integer = 1 To 5
                r.Cells(i).Value = True
            Next
        Next
    End Sub

    Private Function RightBoxes() As CheckBox()
        Return New CheckBox() {chkRLAll, chkRLRead, chkRLEdit, chkRLDelete, chkRLPlay, chkRLCartabled, chkFaxAll, chkFaxRead, chkFaxEdit, chkFaxDelete, chkFaxPlay,
            chkCCAll, chkCCRead, chkCCEdit, chkCcDelete, chkCCPlay, chkPBAll, chkPBRead, chkPBEdit, chkPBDelete, chkSAll, chkSCreate, chkSRemove, chkChangePassword,
            chkAcOnliePlay, chkAcSetting, chkAccessToIconWindows, chkAccessToLog, chkAccessToServiceManager, chkAccesstoProgramFolder, chkAccesstoRecorderSetting,
            chkAddCartable, chkHardwareMaintenance, chkRecordReport, chkUsageReport, chkWebSetting, chkRLStatus}
    End Function

    ''' <summary>Sub users are listed for a user who may create users.</summary>
    Private Sub chkSCreate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSCreate.CheckedChanged
        lvSubUser.Enabled = chkSCreate.Checked
    End Sub

    Private Sub chkPBLimited_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPBLimited.CheckedChanged
        If chkPBLimited.Checked Then chkPBDelete.Checked = False
        UserChanged()
    End Sub

    Private Sub chBoxNoActiveUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chBoxNoActiveUser.CheckedChanged
        UserChanged()
    End Sub

    Private Sub btnCopyAccesses_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyAccesses.Click
        m_CopiedChecks = New Dictionary(Of String, Boolean)
        For Each c As CheckBox In RightBoxes()
            m_CopiedChecks(c.Name) = c.Checked
        Next
        m_CopiedChecks(chkFullControl.Name) = chkFullControl.Checked
        m_sCopiedCartables = CartableAccessText()
        btnPasteAccess.Enabled = True
    End Sub

    Private Sub btnPasteAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPasteAccess.Click
        If m_CopiedChecks Is Nothing Then Return
        For Each c As CheckBox In RightBoxes()
            If m_CopiedChecks.ContainsKey(c.Name) Then c.Checked = m_CopiedChecks(c.Name)
        Next
        chkFullControl.Checked = m_CopiedChecks(chkFullControl.Name)
        For Each r As DataGridViewRow In dgv.Rows
            For i As Integer = 1 To 5
                r.Cells(i).Value = False
            Next
            For Each s As String In m_sCopiedCartables.Split("|"c)
                Dim p() As String = s.Split("~"c)
                If p.Length > 4 AndAlso p(0) = CStr(r.Tag) Then
                    For i As Integer = 1 To 4
                        r.Cells(i + 1).Value = Boolean.Parse(p(i))
                    Next
                End If
            Next
            UpdateCartableAll(r)
        Next
        UserChanged()
    End Sub
#End Region

#Region "Cartable rights grid (dgv)"
    ''' <summary>"id~read~edit~delete~play|..." of the grid, as GetUserAccesses reads it.</summary>
    Private Function CartableAccessText() As String
        Dim s As String = ""
        For Each r As DataGridViewRow In dgv.Rows
            If r.Tag Is Nothing Then Continue For
            If s.Length > 0 Then s &= "|"
            s &= CStr(r.Tag) & "~" & CBool(r.Cells(2).Value).ToString & "~" & CBool(r.Cells(3).Value).ToString & "~" & CBool(r.Cells(4).Value).ToString & "~" & CBool(r.Cells(5).Value).ToString
        Next
        Return s
    End Function

    Private Sub UpdateCartableAll(ByVal r As DataGridViewRow)
        r.Cells(1).Value = CBool(r.Cells(2).Value) AndAlso CBool(r.Cells(3).Value) AndAlso CBool(r.Cells(4).Value) AndAlso CBool(r.Cells(5).Value)
    End Sub

    ''' <summary>A click on a right cell toggles it; the All cell sets the row.</summary>
    Private Sub dgv_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 1 OrElse Not gbPermissions.Enabled Then Return
        Dim r As DataGridViewRow = dgv.Rows(e.RowIndex)
        Dim b As Boolean = Not CBool(r.Cells(e.ColumnIndex).Value)
        If e.ColumnIndex = 1 Then
            For i As Integer = 1 To 5
                r.Cells(i).Value = b
            Next
        Else
            r.Cells(e.ColumnIndex).Value = b
            ' Editing, deleting or playing a cartable's records needs reading them.
            If b AndAlso e.ColumnIndex > 2 Then r.Cells(2).Value = True
            UpdateCartableAll(r)
        End If
        dgv.EndEdit()
        UserChanged()
    End Sub
#End Region

#Region "Channel tree (tv)"
    ''' <summary>"server~card~channel~active~id|..." of the channel nodes; "" while the tree is not loaded.</summary>
    Private Function ChannelAccessText() As String
        Dim s As String = ""
        For Each ns As TreeNode In tv.Nodes
            For Each nc As TreeNode In ns.Nodes
                For Each n As TreeNode In nc.Nodes
                    If s.Length > 0 Then s &= "|"
                    s &= CStr(n.Tag).Replace("{0}", n.Checked.ToString)
                Next
            Next
        Next
        Return s
    End Function

    Private Sub ShowChannelAccess(ByVal u As TUserInfo)
        For Each ns As TreeNode In tv.Nodes
            For Each nc As TreeNode In ns.Nodes
                For Each n As TreeNode In nc.Nodes
                    Dim b As Boolean = True
                    For Each ch As TChannel In u.arChannels
                        If CStr(n.Tag).StartsWith(ch.m_sServer & "~" & ch.m_nCardNum & "~" & ch.m_channelnum & "~") Then b = ch.m_bActive
                    Next
                    n.Checked = b
                Next
            Next
        Next
    End Sub

    Private Sub btntvRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btntvRefresh.Click
        If bwRefresh.IsBusy Then Return
        btntvRefresh.Enabled = False
        tv.Nodes.Clear()
        bwRefresh.WorkerReportsProgress = True
        bwRefresh.RunWorkerAsync()
    End Sub

    Private Sub bwRefresh_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwRefresh.DoWork
        Dim ds As DataSet = New clsUsers().AllChannels()
        bwRefresh.ReportProgress(50)
        e.Result = ds
    End Sub

    Private Sub bwRefresh_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwRefresh.ProgressChanged
        lblcCards.Text = lblcCards.Text.Split(" "c)(0) & " " & e.ProgressPercentage & "%"
    End Sub

    Private Sub bwRefresh_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwRefresh.RunWorkerCompleted
        btntvRefresh.Enabled = True
        advanced()
        Dim ds As DataSet = TryCast(e.Result, DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return
        tv.CheckBoxes = True
        tv.BeginUpdate()
        For Each r As DataRow In ds.Tables(0).Rows
            Dim sServer As String = r("rsname").ToString.Trim
            Dim ns As TreeNode = If(tv.Nodes.ContainsKey(sServer), tv.Nodes(sServer), tv.Nodes.Add(sServer, sServer))
            Dim sCard As String = r("chCardNum").ToString
            Dim nc As TreeNode = If(ns.Nodes.ContainsKey(sCard), ns.Nodes(sCard), ns.Nodes.Add(sCard, "Card " & sCard))
            Dim n As TreeNode = nc.Nodes.Add(r("chid").ToString, r("chchannelnum").ToString & " " & r("chname").ToString.Trim)
            n.Tag = sServer & "~" & sCard & "~" & r("chchannelnum").ToString & "~{0}~" & r("chid").ToString
            n.Checked = True
        Next
        tv.ExpandAll()
        tv.EndUpdate()
        If m_SelectedUser IsNot Nothing Then ShowChannelAccess(m_SelectedUser)
    End Sub

    Private Sub chkAllChannel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllChannel.Click
        SetAllChannels(chkAllChannel.Checked)
        If chkAllChannel.Checked Then chkNoChannel.Checked = False
    End Sub

    Private Sub chkNoChannel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNoChannel.CheckedChanged
        If Not chkNoChannel.Checked Then Return
        SetAllChannels(False)
        chkAllChannel.Checked = False
    End Sub

    Private Sub SetAllChannels(ByVal b As Boolean)
        For Each ns As TreeNode In tv.Nodes
            ns.Checked = b
            For Each nc As TreeNode In ns.Nodes
                nc.Checked = b
                For Each n As TreeNode In nc.Nodes
                    n.Checked = b
                Next
            Next
        Next
        UserChanged()
    End Sub

    ''' <summary>Space on a server or card node sets all its channels as the node.</summary>
    Private Sub tv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tv.KeyDown
        If tv.SelectedNode Is Nothing Then Return
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            If e.KeyCode = Keys.Enter Then tv.SelectedNode.Checked = Not tv.SelectedNode.Checked
            Dim b As Boolean = tv.SelectedNode.Checked
            For Each nc As TreeNode In tv.SelectedNode.Nodes
                nc.Checked = b
                For Each n As TreeNode In nc.Nodes
                    n.Checked = b
                Next
            Next
            UserChanged()
        End If
    End Sub
#End Region

End Class
