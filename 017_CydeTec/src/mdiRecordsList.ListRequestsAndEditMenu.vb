Option Compare Text

''' <summary>
''' The records window's handlers of the records list's requests and of its Edit menu items that
''' the other pieces leave open.
''' </summary>
Partial Public Class mdiRecordsList

    Private Sub m_Records_OnWantAddToCartable() Handles m_Records.OnWantAddToCartable
        tsbAddToCartable_Click(Me, Nothing)
    End Sub

    ''' <summary>Searches the records with the condition the list asks for (simultaneous calls, filter).</summary>
    Private Sub m_Records_OnWantSearch(ByVal sSearch As String) Handles m_Records.OnWantSearch
        Records.m_sAllWhere = sSearch
        If Not Records.bwSearch.IsBusy Then Records.bwSearch.RunWorkerAsync(sSearch)
    End Sub

    Private Sub LockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LockToolStripMenuItem.Click
        m_Records_OnWantLock(True)
    End Sub

    Private Sub UnLockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnLockToolStripMenuItem.Click
        m_Records_OnWantLock(False)
    End Sub

    ''' <summary>The log folder handed to the address-book wizards of 029.</summary>
    Private ReadOnly Property WizardLogPath() As String
        Get
            Return Application.StartupPath & "\Log\"
        End Get
    End Property

    Private Sub WABFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WABFileToolStripMenuItem.Click
        Call New EvmeRix.ExportWizard(WizardLogPath, g_main.Setting.SqlServerName).Show()
    End Sub

    Private Sub ImportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportToolStripMenuItem.Click
        Call New EvmeRix.ImportWizard(WizardLogPath, g_main.Setting.SqlServerName).Show()
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportToolStripMenuItem.Click
        ExportToolStripMenuItem.DropDown.Show()
    End Sub

    ''' <summary>The service monitor of 027, for users with the service-monitoring right.</summary>
    Private Sub ServiceManagementToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ServiceManagementToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToServiceMonitoring Then
            MsgBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Access denied!", "شما به اين قسمت اجازه دسترسي نداريد"), MsgBoxStyle.Exclamation)
            Return
        End If
        Call New SelveRia.frmHelp(g_main.Setting.SqlServerName, gConnectionString.g_strConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId).Show()
    End Sub

    ''' <summary>The calls at the same time as the selected ones (a search).</summary>
    Private Sub OnlineToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OnlineToolStripMenuItem.Click
        Records.OnlineToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub FilterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilterToolStripMenuItem.Click
        Records.FilterToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Searching in all monthly tables or the shown one: a shown search result is searched again.</summary>
    Private Sub chBoxInAllTable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chBoxInAllTable.CheckedChanged
        If Records.tcMain.SelectedTab Is Records.tbSearchResult AndAlso Records.dgvSearch.Visible AndAlso Not Records.bwSearch.IsBusy Then Records.bwSearch.RunWorkerAsync(Records.m_sAllWhere)
    End Sub

End Class
