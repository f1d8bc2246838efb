Partial Public Class frmRecords

    ''' <summary>
    ''' The list the selected tab shows. The cartable page is a call-center cartable while its
    ''' call-center grid has rows; the search page is a records result while its records grid is
    ''' visible.
    ''' </summary>
    Public Function GetActiveTab() As EnumMdl.enmRecordListTabs
        Try
            Dim p As TabPage = tcMain.SelectedTab
            If p Is tbgRecords Then Return EnumMdl.enmRecordListTabs.AllRecords
            If p Is tbpCallCenter Then Return EnumMdl.enmRecordListTabs.CallCenter
            If p Is tbgFax Then Return EnumMdl.enmRecordListTabs.Fax
            If p Is tbgCartabl Then
                If dgvCartablsCC.RowCount > 0 Then Return EnumMdl.enmRecordListTabs.CartablesCallCenter
                Return EnumMdl.enmRecordListTabs.CartablesRecords
            End If
            If p Is tbSearchResult Then
                If dgvSearch.Visible Then Return EnumMdl.enmRecordListTabs.RecordsSearchResult
                Return EnumMdl.enmRecordListTabs.CallCentersSearchResult
            End If
        Catch ex As Exception
        End Try
        Return EnumMdl.enmRecordListTabs.Unknown
    End Function

    ''' <summary>Puts into arr the rows behind the grid of type (Unknown: of the selected tab).</summary>
    Public Sub GetActiveArray(ByVal type As EnumMdl.enmRecordListTabs, ByRef arr() As DataRow)
        If type = EnumMdl.enmRecordListTabs.Unknown Then type = GetActiveTab()
        Select Case type
            Case EnumMdl.enmRecordListTabs.AllRecords
                arr = m_ar
            Case EnumMdl.enmRecordListTabs.CallCenter
                arr = m_arCC
            Case EnumMdl.enmRecordListTabs.Fax
                arr = m_arFax
            Case EnumMdl.enmRecordListTabs.CartablesRecords, EnumMdl.enmRecordListTabs.CartablesCallCenter
                arr = m_arCartabls
            Case EnumMdl.enmRecordListTabs.RecordsSearchResult
                arr = m_arSearch
            Case EnumMdl.enmRecordListTabs.CallCentersSearchResult
                arr = m_arSearchCC
            Case Else
                arr = Nothing
        End Select
    End Sub

    Public Event OnCartablCountChanged(ByVal iCount As Long, ByVal iTotalCount As Long)
    ''' <summary>What the archive server reported from its online search (call id, name, id).</summary>
    Public m_OnlineSearchInfos As New List(Of clsOnlineSearchInfo)

    ''' <summary>Reloads the cartable lists in the background (bReload: from the database).</summary>
    Public Sub RefreshCartabls(ByVal bReload As Boolean)
        If Not bwCartabls.IsBusy Then bwCartabls.RunWorkerAsync(bReload)
    End Sub

    ''' <summary>
    ''' Brings the lists in line with a change already written for the call sCallId: with no
    ''' field the call is gone (deleted) and leaves every records list; otherwise the field takes
    ''' the value.
    ''' </summary>
    Public Sub UpdateRows(ByVal sCallId As Object, ByVal sField As String, ByVal sValue As String)
        Dim id As String = sCallId.ToString
        If sField Is Nothing OrElse sField.Length = 0 Then
            m_ar = RemoveRow(m_ar, 0, id, dgv)
            m_arSearch = RemoveRow(m_arSearch, 0, id, dgvSearch)
            m_arCartabls = RemoveRow(m_arCartabls, 0, id, dgvCartabls)
            m_arFax = RemoveRow(m_arFax, 0, id, dgvFax)
        Else
            UpdateCache(id, EnumMdl.enmRecordListTabs.Unknown, sField, 1, sValue)
        End If
    End Sub

    ''' <summary>The same for a call-center message, by its MessageId.</summary>
    Public Sub UpdateRowsCC(ByVal iMessageId As Object, ByVal sField As String, ByVal sValue As String)
        Dim id As String = iMessageId.ToString
        If sField Is Nothing OrElse sField.Length = 0 Then
            m_arCC = RemoveRow(m_arCC, 1, id, dgvCC)
            m_arSearchCC = RemoveRow(m_arSearchCC, 1, id, dgvSearchCC)
        Else
            For Each ar() As DataRow In New DataRow()() {m_arCC, m_arSearchCC}
                If ar Is Nothing Then Continue For
                For Each r As DataRow In ar
                    If r(1).ToString = id Then r(sField) = sValue
                Next
            Next
            dgvCC.Refresh()
            dgvSearchCC.Refresh()
        End If
    End Sub

    Private Shared Function RemoveRow(ByVal ar() As DataRow, ByVal iCol As Integer, ByVal id As String, ByVal grid As DataGridView) As DataRow()
        If ar Is Nothing Then Return Nothing
        Dim r() As DataRow = Array.FindAll(ar, Function(x As DataRow) x(iCol).ToString <> id)
        If r.Length <> ar.Length Then
            grid.RowCount = r.Length
            grid.Refresh()
        End If
        Return r
    End Function

    ''' <summary>
    ''' Shows or hides the records-list column whose menu item was clicked (the item's place in
    ''' its menu is the column's index) and keeps the choice in strShowingColumn.
    ''' </summary>
    Public Sub tsmiCardID_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim i As Integer = tsmi.Owner.Items.IndexOf(tsmi)
        If i < 0 OrElse i >= dgv.Columns.Count Then Return
        dgv.Columns(i).Visible = tsmi.Checked
        Dim s As String = g_main.Setting.strShowingColumn
        If i < s.Length Then g_main.Setting.strShowingColumn = s.Remove(i, 1).Insert(i, IIf(tsmi.Checked, "1", "0"))
        g_main.Setting.SaveSetting(Nothing, False)
    End Sub

    ''' <summary>Keeps what the archive server's online search reported: call id, name and id.</summary>
    Public Sub OnlineSearchUpdate(ByVal sGuid As String, ByVal sName As String, ByVal sId As String)
        Dim info As New clsOnlineSearchInfo
        info.sGuid = sGuid
        info.sChName = sName
        Integer.TryParse(sId, info.iId)
        SyncLock m_OnlineSearchInfos
            m_OnlineSearchInfos.Add(info)
        End SyncLock
    End Sub
End Class
