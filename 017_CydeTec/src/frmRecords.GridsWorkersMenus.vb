Option Compare Text
Imports System.Data.SqlClient

''' <summary>
''' The handlers of the lists' grids, background workers and menus: the grids take their cells
''' from the row arrays, the workers load the lists, and the menus hand their requests to the
''' records window (mdiRecordsList) through the OnWant... events.
''' </summary>
Partial Public Class frmRecords

#Region "Background loads"
    Private Sub bwCC_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwCC.DoWork
        If m_bTop30CC Then m_vcCC.Top30() Else m_vcCC.All()
        e.Result = m_vcCC.Ds
    End Sub

    Private Sub bwCC_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwCC.RunWorkerCompleted
        Dim dt As DataTable = LoadedTable(e, "Refresh call center")
        If dt Is Nothing Then Return
        m_dsCC = dt.DataSet
        m_arCC = dt.Select()
        If dgvCC.RowCount > m_arCC.Length Then dgvCC.RowCount = m_arCC.Length
        RaiseEvent OnCountCCChanged(m_arCC.Length)
        dgvCC.Refresh()
    End Sub

    Private Sub bwFax_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwFax.DoWork
        Dim dt As New DataTable
        If bwFax.WorkerReportsProgress Then bwFax.ReportProgress(0)
        m_vcFax.All(dt)
        e.Result = dt
    End Sub

    Private Sub bwFax_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwFax.ProgressChanged
        If g_main.m_mdi IsNot Nothing Then g_main.m_mdi.tsslblFax.Text = "..." 
    End Sub

    Private Sub bwFax_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwFax.RunWorkerCompleted
        If LoadFailed(e, "Refresh fax") Then Return
        m_dtbFax = CType(e.Result, DataTable)
        m_arFax = m_dtbFax.Select()
        If dgvFax.RowCount > m_arFax.Length Then dgvFax.RowCount = m_arFax.Length
        If g_main.m_mdi IsNot Nothing Then g_main.m_mdi.tsslblFax.Text = m_arFax.Length.ToString
        RaiseEvent OnFaxCountChanged(m_arFax.Length, m_arFax.Length)
        dgvFax.Refresh()
    End Sub

    Private Sub bwCartabls_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwCartabls.DoWork
        m_vcCartabls.All(False)
        e.Result = m_vcCartabls.Ds
    End Sub

    ''' <summary>Lists the user's cartables and shows the calls of the chosen ones.</summary>
    Private Sub bwCartabls_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwCartabls.RunWorkerCompleted
        Dim dt As DataTable = LoadedTable(e, "Refresh cartables")
        If dt Is Nothing Then Return
        m_dtbCartabls = dt
        m_tbAllCartables = m_vcCartabls.m_dtbcartabel
        lvCartabls.Items.Clear()
        If m_tbAllCartables IsNot Nothing Then
            Dim sc As New clsSecurityCartabls
            For Each r As DataRow In m_tbAllCartables.Rows
                Dim it As ListViewItem = lvCartabls.Items.Add(sc.GetUTF8(r("CartableName").ToString))
                it.Tag = r("ID").ToString
            Next
        End If
        ShowCartables(m_sActiveCartables)
    End Sub

    ''' <summary>Shows the cartable calls of the given cartables (all loaded ones when none).</summary>
    Private Sub ShowCartables(ByVal ids() As String)
        If m_dtbCartabls Is Nothing Then Return
        If ids Is Nothing OrElse ids.Length = 0 Then
            m_arCartabls = m_dtbCartabls.Select()
        Else
            m_vcCartabls.Costum(False, ids, m_sCartableFilter)
        End If
        dgvCartabls.RowCount = m_arCartabls.Length
        dgvCartablsCC.Visible = dgvCartablsCC.RowCount > 0
        dgvCartabls.Refresh()
        m_Cartablcount = m_arCartabls.Length
        RaiseEvent OnCartablCountChanged(m_arCartabls.Length, m_dtbCartabls.Rows.Count)
    End Sub

    ''' <summary>The records search: e.Argument is the condition on the call table (alias i).</summary>
    Private Sub bwSearch_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwSearch.DoWork
        If bwSearch.WorkerReportsProgress Then bwSearch.ReportProgress(0)
        Dim sWhere As String = CStr(e.Argument)
        Dim iStart As Integer = s_Vch.m_iStart
        Dim s As String
        Try
            s_Vch.m_iStart = 0
            s = s_Vch.SelectQuery(g_main.m_mdi.chBoxInAllTable.Checked, True, True, False, True, True, True)
        Finally
            s_Vch.m_iStart = iStart
        End Try
        If sWhere IsNot Nothing AndAlso sWhere.Trim.Length > 0 Then s = s.Replace(" Where IsDeleted = 0 ", " Where IsDeleted = 0 And ( " & sWhere & " ) ")
        s &= s_Vch.m_sOrder
        e.Result = SearchOnNewConnection(s, AddressOf s_Vch.Search)
    End Sub

    Private Sub bwSearch_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwSearch.ProgressChanged
        If g_main.m_mdi IsNot Nothing Then g_main.m_mdi.tsslblSearch.Text = "..." 
    End Sub

    Private Sub bwSearch_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwSearch.RunWorkerCompleted
        Dim dt As DataTable = LoadedTable(e, "Search")
        If dt Is Nothing Then Return
        m_dtbSearch = dt
        m_arSearch = dt.Select()
        If g_main.m_mdi IsNot Nothing Then g_main.m_mdi.tsslblSearch.Text = m_arSearch.Length.ToString
        ShowSearchGrid(dgvSearch, dgvSearchCC, m_arSearch.Length)
    End Sub

    ''' <summary>The call-center search: e.Argument is the condition on the message table.</summary>
    Private Sub bwSearchCC_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwSearchCC.DoWork
        e.Result = SearchOnNewConnection(m_vcCC(CStr(e.Argument), False), AddressOf m_vcCC.Search)
    End Sub

    Private Sub bwSearchCC_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwSearchCC.RunWorkerCompleted
        Dim dt As DataTable = LoadedTable(e, "Search")
        If dt Is Nothing Then Return
        m_dtbSearchCC = dt
        m_arSearchCC = dt.Select()
        ShowSearchGrid(dgvSearchCC, dgvSearch, m_arSearchCC.Length)
    End Sub

    ''' <summary>Runs search on a command of sSql over a new connection to NorvivexCo and closes it (Nothing when none opens).</summary>
    Private Function SearchOnNewConnection(ByVal sSql As String, ByVal search As Func(Of SqlCommand, DataSet)) As DataSet
        Dim obj As New clsSQLConnection
        Dim cmd As New SqlCommand(sSql, obj.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then Return Nothing
        Try
            Return search(cmd)
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>Shows a background load's error under sTitle; True when it failed.</summary>
    Private Function LoadFailed(ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs, ByVal sTitle As String) As Boolean
        If e.Error IsNot Nothing Then ShowError(e.Error.Message, sTitle, enmLogState.Mediume)
        Return e.Error IsNot Nothing
    End Function

    ''' <summary>The first table of the DataSet a load gave; Nothing when it failed (error shown) or gave none.</summary>
    Private Function LoadedTable(ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs, ByVal sTitle As String) As DataTable
        If LoadFailed(e, sTitle) Then Return Nothing
        Dim ds As DataSet = TryCast(e.Result, DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return Nothing
        Return ds.Tables(0)
    End Function

    ''' <summary>Shows grid's n result rows on the search tab in place of the other search grid.</summary>
    Private Sub ShowSearchGrid(ByVal grid As DataGridView, ByVal other As DataGridView, ByVal n As Integer)
        other.Visible = False
        grid.Visible = True
        grid.RowCount = n
        grid.Refresh()
        tcMain.SelectedTab = tbSearchResult
    End Sub

    ''' <summary>Counts the calls now in the table; a grown count reloads the first page.</summary>
    Private Sub bwOnline_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwOnline.DoWork
        e.Result = s_Vch.RecordsCount()
    End Sub

    Private Sub bwOnline_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwOnline.RunWorkerCompleted
        If e.Error IsNot Nothing OrElse e.Result Is Nothing Then Return
        If CLng(e.Result) > m_count AndAlso s_Vch.m_iStart = 0 AndAlso g_main.m_mdi IsNot Nothing Then g_main.m_mdi.RefreshRecords(0)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If s_Vch IsNot Nothing AndAlso Not bwOnline.IsBusy AndAlso Not bwRefresh.IsBusy Then bwOnline.RunWorkerAsync()
    End Sub
#End Region

#Region "Grids"
    Private Sub dgvSearch_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvSearch.CellValueNeeded
        RecordCellValue(dgv.Columns(e.ColumnIndex).Name, e, m_arSearch, 0)
    End Sub

    Private Sub dgvCartabls_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvCartabls.CellValueNeeded
        If e.ColumnIndex = 1 Then
            If m_arCartabls IsNot Nothing AndAlso e.RowIndex < m_arCartabls.Length Then e.Value = CartableNames(CellText(m_arCartabls(e.RowIndex)("SecurityCartablId")))
        Else
            RecordCellValue(dgv.Columns(e.ColumnIndex).Name, e, m_arCartabls, 0)
        End If
    End Sub

    Private Sub dgvFax_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvFax.CellValueNeeded
        Select Case e.ColumnIndex
            Case 0 : RecordCellValue("colPlayed", e, m_arFax, 0)
            Case 1 : RecordCellValue("colRow", e, m_arFax, 0)
            Case Else : RecordCellValue(dgv.Columns(e.ColumnIndex).Name, e, m_arFax, 0)
        End Select
    End Sub

    ''' <summary>The names of the cartables in a "|3|7|" list of ids.</summary>
    Private Function CartableNames(ByVal sIds As String) As String
        Dim s As String = ""
        If m_tbAllCartables Is Nothing Then Return sIds
        Dim sc As New clsSecurityCartabls
        For Each sId As String In sIds.Split("|"c)
            If sId.Length = 0 Then Continue For
            For Each r As DataRow In m_tbAllCartables.Rows
                If r("ID").ToString = sId Then s &= IIf(s.Length > 0, ", ", "") & sc.GetUTF8(r("CartableName").ToString)
            Next
        Next
        Return s
    End Function

    ''' <summary>The message fields behind the call-center grids' columns, in their order.</summary>
    Private Shared ReadOnly s_CCFields() As String = {"PhoneBookname", "Co", "RawMessage", "StartDate", "", "StartTime", "Ext", "Direction", "CallNumber", "CallerID", "Ring", "Duration", "IsInternal", "IsTransfer", "IsNotAnswer", "RelatedID", "Pals", "Comment", ""}

    Private Sub CCCellValue(ByVal grid As DataGridView, ByVal e As DataGridViewCellValueEventArgs, ByVal ar() As DataRow)
        Try
            If ar Is Nothing OrElse e.RowIndex >= ar.Length OrElse e.ColumnIndex >= s_CCFields.Length Then Return
            Dim row As DataRow = ar(e.RowIndex)
            Select Case e.ColumnIndex
                Case 4, 18
                    Dim d As Date
                    If Date.TryParseExact(CellText(row("StartDate")), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                        If e.ColumnIndex = 4 Then
                            e.Value = m_PCal.GetYear(d) & "/" & m_PCal.GetMonth(d).ToString("00") & "/" & m_PCal.GetDayOfMonth(d).ToString("00")
                        Else
                            e.Value = m_rec.GetdayOfWeek(g_main.Setting.iLanguage, CShort((d.DayOfWeek + 1) Mod 7))
                        End If
                    End If
                Case 5 : e.Value = m_rec.formatTime(CInt(Val(CellText(row("StartTime")))))
                Case 11
                    e.Value = m_rec.Getduration(CULng(Val(CellText(row("Duration")))))
                    grid.Rows(e.RowIndex).Cells(11).Tag = CInt(Val(CellText(row("Duration"))))
                Case Else : e.Value = CellText(row(s_CCFields(e.ColumnIndex)))
            End Select
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in the call center grid", enmLogState.high)
        End Try
    End Sub

    Private Sub dgvCC_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvCC.CellValueNeeded
        CCCellValue(dgvCC, e, m_arCC)
    End Sub

    Private Sub dgvSearchCC_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvSearchCC.CellValueNeeded
        CCCellValue(dgvSearchCC, e, m_arSearchCC)
    End Sub

    Private Sub dgvCartablsCC_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgvCartablsCC.CellValueNeeded
        CCCellValue(dgvCartablsCC, e, m_arCartabls)
    End Sub

    Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgv.SelectionChanged, dgvSearch.SelectionChanged, dgvCartabls.SelectionChanged
        RaiseEvent Selectionchanged(CType(sender, DataGridView).SelectedRows.Count > 0, GetActiveTab())
    End Sub

    Private Sub GridCC_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvCC.SelectionChanged
        RaiseEvent SelectionchangedCC(dgvCC.SelectedRows.Count > 0, dgvCC.SelectedRows.Count = dgvCC.RowCount)
    End Sub

    ''' <summary>A double click plays the call (a fax opens in the viewer).</summary>
    Private Sub Grid_CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDoubleClick, dgvCC.CellMouseDoubleClick, dgvCartabls.CellMouseDoubleClick, dgvCartablsCC.CellMouseDoubleClick, dgvFax.CellMouseDoubleClick, dgvSearch.CellMouseDoubleClick, dgvSearchCC.CellMouseDoubleClick
        If e.RowIndex < 0 Then Return
        RaiseEvent OnWantPlay(False, False, True)
    End Sub

    ''' <summary>Enter plays, Delete deletes, Ctrl+Add / Ctrl+Subtract zoom.</summary>
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgv.KeyDown, dgvCC.KeyDown, dgvCartabls.KeyDown, dgvCartablsCC.KeyDown, dgvFax.KeyDown, dgvSearch.KeyDown, dgvSearchCC.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                RaiseEvent OnWantPlay(False, False, False)
            Case Keys.Delete
                e.Handled = True
                RaiseEvent OnWantDelete()
            Case Keys.Add, Keys.Oemplus
                If e.Control Then RaiseEvent OnWantZoom(True)
            Case Keys.Subtract, Keys.OemMinus
                If e.Control Then RaiseEvent OnWantZoom(False)
        End Select
    End Sub

    ''' <summary>The edited comment goes into the row behind the cell.</summary>
    Private Sub dgv_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgv.CellValuePushed
        If m_ar Is Nothing OrElse e.RowIndex >= m_ar.Length Then Return
        If dgv.Columns(e.ColumnIndex).Name = "colComment" Then m_ar(e.RowIndex)("Comment") = IIf(e.Value Is Nothing, "", e.Value)
    End Sub

    ''' <summary>Saves an edited comment of a call.</summary>
    Private Sub dgv_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgv.CellEndEdit
        If dgv.Columns(e.ColumnIndex).Name <> "colComment" OrElse m_ar Is Nothing OrElse e.RowIndex >= m_ar.Length Then Return
        If Not CheckAccess(enmSecurityAccessMod.Write, EnumMdl.enmRecordListTabs.AllRecords) Then Return
        Dim row As DataRow = m_ar(e.RowIndex)
        Dim obj As New clsSQLConnection
        Dim cmd As New SqlCommand("UPDATE " & g_main.Setting.strCallInfoTable & " SET Comment = @Comment WHERE CallId = @CallId", obj.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then Return
        Try
            cmd.Parameters.AddWithValue("@Comment", CellText(row("Comment")))
            cmd.Parameters.AddWithValue("@CallId", row("CallId").ToString)
            cmd.ExecuteNonQuery()
            RaiseEvent OnShowComment(CellText(row("Comment")), row("CallId").ToString)
        Catch ex As Exception
            ShowError(ex.Message, "Comment", enmLogState.Mediume)
        Finally
            cmd.Connection.Close()
        End Try
    End Sub

    Private Sub tcMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tcMain.SelectedIndexChanged
        Dim tab As EnumMdl.enmRecordListTabs = GetActiveTab()
        Dim grid As DataGridView = GetActiveDGV(tab)
        RaiseEvent Selectionchanged(grid IsNot Nothing AndAlso grid.SelectedRows.Count > 0, tab)
    End Sub
#End Region

#Region "Cartables"
    ''' <summary>Shows the calls of the cartables chosen in the list.</summary>
    Private Sub lvCartabls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lvCartabls.Click
        Dim ids As New List(Of String)
        For Each it As ListViewItem In lvCartabls.SelectedItems
            ids.Add(CStr(it.Tag))
        Next
        m_sActiveCartables = ids.ToArray
        ShowCartables(m_sActiveCartables)
    End Sub

    Private Sub lvCartabls_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvCartabls.KeyDown
        If e.KeyCode = Keys.Enter Then
            lvCartabls_Click(sender, e)
        ElseIf e.KeyCode = Keys.F2 Then
            RenameCartableToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Private Sub RenameCartableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RenameCartableToolStripMenuItem.Click
        If lvCartabls.SelectedItems.Count = 0 Then Return
        Dim it As ListViewItem = lvCartabls.SelectedItems(0)
        Dim sName As String = InputBox(IIf(g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US, "New name:", "نام جديد:"), RenameCartableToolStripMenuItem.Text, it.Text)
        If sName Is Nothing OrElse sName.Trim.Length = 0 OrElse sName = it.Text Then Return
        Dim sErr As String = m_vcCartabls.Rename(CStr(it.Tag), sName.Trim)
        If sErr.Length > 0 Then
            ShowError(sErr, "Rename cartable", enmLogState.Mediume)
        Else
            it.Text = sName.Trim
            RefreshCartabls(True)
        End If
    End Sub
#End Region

#Region "Menus"
    Private Sub tsmiWPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiWPlay.Click
        RaiseEvent OnWantPlay(False, False, False)
    End Sub

    Private Sub tsmiGPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiGPlay.Click
        RaiseEvent OnWantPlay(False, True, False)
    End Sub

    Private Sub PlayEncryptedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlayEncryptedToolStripMenuItem.Click
        RaiseEvent OnWantPlay(True, False, False)
    End Sub

    Private Sub GPlayEncryptedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GPlayEncryptedToolStripMenuItem.Click
        RaiseEvent OnWantPlay(True, True, False)
    End Sub

    Private Sub ViewFaxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewFaxToolStripMenuItem.Click
        RaiseEvent OnWantViewFax()
    End Sub

    Private Sub tsmiPropertise_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiPropertise.Click
        RaiseEvent OnWantProperties()
    End Sub

    Private Sub tsmiSendTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiSendTo.Click
        RaiseEvent OnWantSendTo()
    End Sub

    Private Sub FindTargetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FindTargetToolStripMenuItem.Click
        RaiseEvent onWantFindTarget()
    End Sub

    Private Sub AddToPhonbookToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddToPhonbookToolStripMenuItem.Click
        RaiseEvent OnWantContactInfo()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteToolStripMenuItem.Click
        RaiseEvent OnWantDelete()
    End Sub

    ''' <summary>Deletes every call of the active list (locked ones stay).</summary>
    Private Sub DeleteAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteAllToolStripMenuItem.Click
        Dim grid As DataGridView = GetActiveDGV(GetActiveTab())
        If grid Is Nothing Then Return
        grid.SelectAll()
        RaiseEvent OnWantDelete()
    End Sub

    Private Sub AddToCartableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddToCartableToolStripMenuItem.Click
        RaiseEvent OnWantAddToCartable()
    End Sub

    Private Sub ShowByteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowByteToolStripMenuItem.Click
        RaiseEvent OnWantByeInfo()
    End Sub

    Private Sub ArchiveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArchiveToolStripMenuItem.Click
        RaiseEvent OnWantArchive()
    End Sub

    Private Sub LockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LockToolStripMenuItem.Click
        RaiseEvent OnWantLock(True)
    End Sub

    Private Sub UnLockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnLockToolStripMenuItem.Click
        RaiseEvent OnWantLock(False)
    End Sub

    ''' <summary>Lists the calls with the number of the selected call (a search).</summary>
    Private Sub FilterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilterToolStripMenuItem.Click
        Dim ar() As DataRow = Nothing
        Dim tab As EnumMdl.enmRecordListTabs = GetActiveTab()
        Dim grid As DataGridView = GetActiveDGV(tab)
        GetActiveArray(tab, ar)
        If grid Is Nothing OrElse ar Is Nothing OrElse grid.SelectedRows.Count = 0 Then Return
        Dim sNumber As String = CellText(ar(grid.SelectedRows(0).Index)("HWCall"))
        If sNumber.Length = 0 Then Return
        RaiseEvent OnWantSearch(" i.CallNumbers = '" & sNumber.Replace("'", "''") & "' ")
    End Sub

    ''' <summary>Closes the search result: the records list shows again.</summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseToolStripMenuItem.Click
        If tcMain.SelectedTab IsNot tbSearchResult Then Return
        m_arSearch = Nothing
        m_arSearchCC = Nothing
        dgvSearch.RowCount = 0
        dgvSearchCC.RowCount = 0
        tcMain.SelectedTab = tbgRecords
    End Sub

    ''' <summary>Shows the AI analysis (the .ai JSON file beside the recording).</summary>
    Private Sub tsmiAIAnalysis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiAIAnalysis.Click
        Dim sContent As String = GetaiContent()
        If sContent Is Nothing OrElse sContent.Length = 0 Then Return
        Dim f As New AiForm
        f.ShowWithJson(sContent)
    End Sub

    Private Sub tsmiAIAnalysis_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiAIAnalysis.MouseHover
        Dim grid As DataGridView = GetActiveDGV(GetActiveTab())
        tsmiAIAnalysis.Enabled = grid IsNot Nothing AndAlso grid.SelectedRows.Count > 0
    End Sub

    ''' <summary>Shows or hides the call-center column at the item's place in the menu.</summary>
    Private Sub CCColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NameToolStripMenuItem.Click, CoToolStripMenuItem.Click, RawMessageToolStripMenuItem.Click, StartDateToolStripMenuItem.Click, PersianStartDateToolStripMenuItem.Click, StartTimeToolStripMenuItem.Click, ExtToolStripMenuItem.Click, DirectionToolStripMenuItem.Click, CallNumberToolStripMenuItem.Click, CallerIDToolStripMenuItem.Click, RingToolStripMenuItem.Click, DurationToolStripMenuItem.Click, IsInterNalToolStripMenuItem.Click, IsTranseferedToolStripMenuItem.Click, IsNotAnswerToolStripMenuItem.Click, RelatedIdToolStripMenuItem.Click, PalseToolStripMenuItem.Click, CommentToolStripMenuItem.Click, WeekDayToolStripMenuItem.Click
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim i As Integer = cmsCC.Items.IndexOf(tsmi)
        If i < 0 Then Return
        If i >= dgvCC.Columns.Count Then Return
        Dim bShow As Boolean = Not dgvCC.Columns(i).Visible
        tsmi.Checked = bShow
        For Each grid As DataGridView In New DataGridView() {dgvCC, dgvSearchCC, dgvCartablsCC}
            If i < grid.Columns.Count Then grid.Columns(i).Visible = bShow
        Next
    End Sub
#End Region

End Class
