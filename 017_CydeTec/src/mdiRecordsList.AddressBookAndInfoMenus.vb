Option Compare Text

''' <summary>
''' The records window's menu items of the address book, the View and Info menus and the web report:
''' each checks the user's right for its job, as the program does for the same job elsewhere.
''' </summary>
Partial Public Class mdiRecordsList

    Private Sub tsbAddressBook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAddressBook.Click
        tsbAddressBook.DropDown.Show()
    End Sub

    ''' <summary>The phone book of companies and persons (Norvivex3CompanyPerson), for users who may read it.</summary>
    Private Sub CompanyPersonToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompanyPersonToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRPhoneBook Then
            ShowAccessDenied()
            Return
        End If
        With g_main.m_SimpleSecurityManager.m_UserInfo
            Call New Norvivex3CompanyPerson.frmCompanyPerson(clsSQLConnection.sConnectionString, .iId, .sPassword, New List(Of String)).Show()
        End With
    End Sub

    ''' <summary>Reloads the lists, so the records show the names the phone book now gives them.</summary>
    Private Sub EditRecordListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditRecordListToolStripMenuItem.Click
        RefreshDataBase()
    End Sub

    ''' <summary>Opens the program's folder, as Find target opens a recording's folder.</summary>
    Private Sub FindProgramTargetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FindProgramTargetToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToProgramFolder Then
            ShowAccessDenied()
            Return
        End If
        Try
            System.Diagnostics.Process.Start(Application.StartupPath & "\")
        Catch ex As Exception
            ShowError(ex.Message, "Find program target", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' The licences are managed by the outside licence tools (TFLicenceGeneralTools), which this
    ''' code does not have. As a licence stand-in does, the item refuses: nothing is activated,
    ''' changed or checked here, and every licence check stays as it is.
    ''' </summary>
    Private Sub LicenseMamagmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LicenseMamagmentToolStripMenuItem.Click
        MsgBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "License management is not available: refused.", "مديريت License در دسترس نيست"), MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>The recorder status tree of 018, whose channels' menu holds the hardware test.</summary>
    Private Sub RecorderTestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RecorderTestToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToHardwareMaintenance Then
            ShowAccessDenied()
            Return
        End If
        Call New ObraRen.clsObraRen().Main(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId)
    End Sub

    ''' <summary>The users' usage: how many actions (plays, deletes, ...) each user's name has in tblPlayLog.</summary>
    Private Sub UsageStatusToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UsageStatusToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToUsageReport Then
            ShowAccessDenied()
            Return
        End If
        Try
            Dim report As New Norvivex4RecorderReport.clsNorvivex4RecorderReport
            report.Main(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, "", "Select s.NickName as UserName From tblPlayLog p inner join [User] s on s.Id = p.iUserId")
            report.ReportForm.Show()
        Catch ex As Exception
            ShowError(ex.Message, "Usage status", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>The client's own log (the file clsLogMgr writes), for users with the log-file right.</summary>
    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewLogToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToLogFile Then
            ShowAccessDenied()
            Return
        End If
        Try
            System.Diagnostics.Process.Start(clsLogMgr.sLogName)
        Catch ex As Exception
            ShowError(ex.Message, "View log", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>The web report pages on the server's host, as the enterprise settings open them.</summary>
    Private Sub tsbWebReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbWebReport.Click
        Try
            Process.Start("http://" + g_main.Setting.SqlServerName + "/index.php")
        Catch ex As Exception
            ShowError(ex.Message, "Web report", enmLogState.Mediume)
        End Try
    End Sub

End Class
