' Declares the delegate signatures for this record-list form's events and implements several
' context-menu actions that work on the currently active grid. Each action looks up the active
' grid and the DataRow array that runs parallel to its rows, so a selected row's Index is used
' directly as the array index. The selection is turned into filter text, which is either raised
' through OnWantSearch or passed to a query dialog. HasAccessible maps a tab and an access mode to
' the current user's permission flags, and CheckAccess adds a denial message; both query actions
' check Write access first. Option Compare Text makes the tab-caption comparisons
' case-insensitive.
Option Compare Text
Imports ElneNo.DisplayArchive
Imports Norvivex4SFileProperties
Imports EvmeRix.clsWabMngAPI
Imports EvmeRix.frmWab
Imports EvmeRix.fWabDir
Imports EvmeRix.fWabGrp

Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewCell
Imports System.Windows.Forms.DataGridViewRow
Imports NorvivexDatabaseMangUI.FMain
Imports TFCustomerAcceptance.clsTFCustomerAcceptance
Partial Public Class frmRecords
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each delegate fixes the parameter list of one event this form raises; the count events pass
    ''' Long values, and the two-argument forms carry both the shown count and a total.
    ''' </summary>
    Public Delegate Sub OnCountCCChangedEventHandler(ByVal iCount As Long)
    Public Delegate Sub OnCountChangedCCEventHandler(ByVal iCount As Long)
    Public Delegate Sub OnCountChangedEventHandler(ByVal iCount As Long, ByVal iTotalCount As Long)
    Public Delegate Sub OnFaxCountChangedEventHandler(ByVal iCount As Long, ByVal iTotalCount As Long)
    Public Delegate Sub OnSetToStereoEventHandler()
    Public Delegate Sub OnShowCommentEventHandler(ByVal sComment As String, ByVal gId As String)
    Public Delegate Sub OnWantAddToCartableEventHandler()
    Public Delegate Sub OnWantArchiveEventHandler()
    Public Delegate Sub OnWantByeInfoEventHandler()
    Public Delegate Sub OnWantContactInfoEventHandler()
    Public Delegate Sub OnWantDeleteCCEventHandler()
    Public Delegate Sub OnWantDeleteEventHandler()
    Public Delegate Sub OnWantExportToExcelEventHandler()
    Public Delegate Sub OnWantLockEventHandler(ByVal bLock As Boolean)
    Public Delegate Sub OnWantMorgueEventHandler(ByVal bAuto As Boolean)
    Public Delegate Sub OnWantPlayCCEventHandler(ByVal bGoldWav As Boolean)
    Public Delegate Sub OnWantPlayEventHandler(ByVal bEncrypted As Boolean, ByVal bGoldWav As Boolean, ByVal bDBLClick As Boolean)
    Public Delegate Sub OnWantPlayInfoEventHandler()
    Public Delegate Sub OnWantPrinPriViewEventHandler()
    Public Delegate Sub OnWantPropertiesCCEventHandler()
    Public Delegate Sub OnWantPropertiesEventHandler()
    Public Delegate Sub OnWantQueryEventHandler()
    Public Delegate Sub OnWantSearchEventHandler(ByVal sSearch As String)
    Public Delegate Sub OnWantSendToCCEventHandler()
    Public Delegate Sub OnWantSendToEventHandler()
    Public Delegate Sub OnWantViewFaxEventHandler()
    Public Delegate Sub OnWantZoomEventHandler(ByVal bZoomIn As Boolean)
    Public Delegate Sub SelectionchangedCCEventHandler(ByVal bSelected As Boolean, ByVal AllMsg As Boolean)
    Public Delegate Sub SelectionchangedEventHandler(ByVal bSelected As Boolean, ByVal nType As EnumMdl.enmRecordListTabs)
    Public Delegate Sub dlgOnlineReport()
    Public Delegate Sub onWantFindTargetEventHandler()

    ''' <summary>
    ''' Builds a filter that finds other calls overlapping each selected call in time on the same
    ''' Gregorian save date, then raises OnWantSearch with it; any exception is swallowed, so a
    ''' failure raises nothing.
    ''' </summary>
    Public Sub OnlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineToolStripMenuItem.Click
        Try


            Dim sSearch As String = ""
            ' Unknown lets the helpers pick the grid and array of whatever tab is currently shown,
            ' and dgv and ar must come from that same tab for the row indexes to line up.
            Dim dgv As DataGridView = GetActiveDGV(EnumMdl.enmRecordListTabs.Unknown)
            Dim ar() As DataRow = Nothing
            GetActiveArray(EnumMdl.enmRecordListTabs.Unknown, ar)
            Dim sCallID As String = ""
            Dim iGSaveTime As Integer = 0
            Dim iGSaveGreg As Integer = 0
            Dim iEndSaveTime As Integer = 0
            Dim iDuration As Integer = 0
            ' SaveTime is packed as HHMMSS in one integer, and Duration is treated as a number of
            ' seconds.
            For i As Integer = 0 To dgv.SelectedRows.Count - 1
                sCallID = ar(dgv.SelectedRows(i).Index).Item("CallID").ToString
                iGSaveTime = ar(dgv.SelectedRows(i).Index).Item("SaveTime")
                iGSaveGreg = ar(dgv.SelectedRows(i).Index).Item("GregoriansaveDate")
                iDuration = ar(dgv.SelectedRows(i).Index).Item("Duration")
                Dim iHour, iMinute, iSecond As Integer
                Try

                    ' Unpacks the time, e.g. 143025 gives hour 14, minute 30, second 25;
                    ' 2000-01-01 is only a carrier date so AddSeconds can carry seconds into
                    ' minutes and hours.
                    iHour = iGSaveTime \ (100 * 100)
                    iMinute = (iGSaveTime - iHour * (100 * 100)) \ 100
                    iSecond = iGSaveTime Mod 100
                    Dim myDate As Date = New Date(2000, 1, 1, iHour, iMinute, iSecond)
                    Dim dLastT As Date
                    ' Widens the window by 5 seconds on each side and repacks it: with 143025 and
                    ' Duration 60 the start becomes 143020 and the end 143130.
                    dLastT = myDate.AddSeconds(-5)
                    iGSaveTime = (dLastT.Hour * 100 + dLastT.Minute) * 100 + dLastT.Second
                    dLastT = myDate.AddSeconds(iDuration + 5)
                    iEndSaveTime = (dLastT.Hour * 100 + dLastT.Minute) * 100 + dLastT.Second
                Catch ex As Exception

                End Try

                ' Clauses for several selected rows are joined with " or ", so a call matches if
                ' it falls in any selected call's window.
                If sSearch.Length > 0 Then sSearch = sSearch & " or "

                ' The NOT CallID term leaves the selected call itself out of the results, and
                ' single quotes in the ID are doubled so it stays one quoted literal.
                sSearch = sSearch & " ( StartSaveTime >= " & iGSaveTime.ToString & " And StartSaveTime <= " & iEndSaveTime.ToString & " And StartSaveDataGregorian = " & iGSaveGreg.ToString & " And not (CallID = '" & Replace(sCallID, "'", "''") & "' ) ) "
            Next

            ' An empty selection produces no clause, and in that case no search is raised.
            If sSearch.Length > 0 Then
                RaiseEvent OnWantSearch(sSearch)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause; when invoked, it only raises OnWantQuery and leaves the work to
    ''' whoever handles that event.
    ''' </summary>
    Private Sub QuerySelRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RaiseEvent OnWantQuery()

    End Sub

    ''' <summary>
    ''' Returns column 0 of the first selected row's data row for the records, cartable-records, fax
    ''' and records-search tabs, and an empty string for call-center tabs, when nothing is selected,
    ''' or after an error.
    ''' </summary>
    Private Function GetActiveCallID() As String
        Try
            Select Case GetActiveTab()
                Case EnumMdl.enmRecordListTabs.AllRecords
                    If dgv.SelectedRows.Count = 0 Then Return ""
                    Return m_ar(dgv.SelectedRows.Item(0).Index).Item(0).ToString
                Case EnumMdl.enmRecordListTabs.CallCenter
                    Return ""
                Case EnumMdl.enmRecordListTabs.CallCentersSearchResult
                    Return ""
                Case EnumMdl.enmRecordListTabs.CartablesCallCenter
                    Return ""
                Case EnumMdl.enmRecordListTabs.CartablesRecords
                    If dgvCartabls.SelectedRows.Count = 0 Then Return ""
                    Return m_arCartabls(dgvCartabls.SelectedRows.Item(0).Index).Item(0).ToString
                Case EnumMdl.enmRecordListTabs.Fax
                    If dgvFax.SelectedRows.Count = 0 Then Return ""
                    Return m_arFax(dgvFax.SelectedRows.Item(0).Index).Item(0).ToString
                Case EnumMdl.enmRecordListTabs.RecordsSearchResult
                    If dgvSearch.SelectedRows.Count = 0 Then Return ""
                    Return m_arSearch(dgvSearch.SelectedRows.Item(0).Index).Item(0).ToString

            End Select
        Catch ex As Exception
            ' The error is logged at medium level, and the method then falls through to the empty
            ' result below.
            EnumMdl.ShowError(ex.Message, " Get Active CallID", EnumMdl.enmLogState.Mediume)
        End Try
        Return ""
    End Function
    Private Sub PlayInfoToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayInfoToolStripMenuItem.Click
        Dim sCallID As String = GetActiveCallID()
        ' A length greater than 1 is required, so an empty ID or a single-character ID opens
        ' nothing.
        If sCallID.Length > 1 Then
            ' The viewer object is created once and reused; Init is still called on every click so
            ' that it receives the current call.
            If m_fileInfo Is Nothing Then
                m_fileInfo = New RenmeTro.clsRenmeTro

            End If
            ' The last argument packs the call ID, the configured call-info table name and the
            ' PLAY mode into one pipe-delimited string.
            m_fileInfo.Init(clsSQLConnection.sConnectionString, EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.iId, _
                            EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.sPassword, sCallID & "|" & EnumMdl.g_main.Setting.strCallInfoTable & "|PLAY")


            m_fileInfo.ActiveShow()

        End If

    End Sub

    ''' <summary>
    ''' Returns whether the logged-in user holds the given access mode on a tab; when tab is
    ''' Unknown, the tab is inferred from the selected tab page.
    ''' </summary>
    Private Function HasAccessible(ByVal Access As enmSecurityAccessMod, Optional ByVal tab As EnumMdl.enmRecordListTabs = EnumMdl.enmRecordListTabs.Unknown) As Boolean

        Dim sText As String
        ' Captions are compared case-insensitively under Option Compare Text; a caption that
        ' matches none of these leaves tab as Unknown, which falls into Case Else and grants
        ' access.
        If tab = EnumMdl.enmRecordListTabs.Unknown Then
            sText = tcMain.SelectedTab.Text
            If sText = tbgRecords.Text Then
                tab = EnumMdl.enmRecordListTabs.AllRecords
            ElseIf sText = tbgFax.Text Then
                tab = EnumMdl.enmRecordListTabs.Fax
            ElseIf sText = tbgCartabl.Text Then
                ' The cartable page holds two grids, and it counts as the call-center cartable as
                ' soon as the call-center grid has any rows.
                If dgvCartablsCC.RowCount > 0 Then
                    tab = EnumMdl.enmRecordListTabs.CartablesCallCenter
                Else
                    tab = EnumMdl.enmRecordListTabs.CartablesRecords
                End If
            ElseIf sText = tbpCallCenter.Text Then
                tab = EnumMdl.enmRecordListTabs.CallCenter
            ElseIf sText = tbSearchResult.Text Then
                ' The search page likewise holds two result grids, and the visibility of the
                ' records grid decides which kind of result is showing.
                If dgvSearch.Visible Then
                    tab = EnumMdl.enmRecordListTabs.RecordsSearchResult
                Else
                    tab = EnumMdl.enmRecordListTabs.CallCentersSearchResult
                End If

            End If
        End If

        ' Both call-center tabs use the same CC flags, while the records, call-center and fax tabs
        ' each map Read, Write, Play, Delete and Search to their own user flag.
        Select Case tab
            Case EnumMdl.enmRecordListTabs.AllRecords
                Select Case Access
                    Case enmSecurityAccessMod.Read
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRRecordsList)
                    Case enmSecurityAccessMod.Write
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWRecordsList)
                    Case enmSecurityAccessMod.Play
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPRecordsList)
                    Case enmSecurityAccessMod.Delete
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDRecordsList)
                    Case enmSecurityAccessMod.Search
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSRecordsList)

                End Select
            Case EnumMdl.enmRecordListTabs.CallCenter
                Select Case Access
                    Case enmSecurityAccessMod.Read
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRCC)
                    Case enmSecurityAccessMod.Write
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWCC)
                    Case enmSecurityAccessMod.Play
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPCC)
                    Case enmSecurityAccessMod.Delete
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDCC)
                    Case enmSecurityAccessMod.Search
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC)

                End Select
            Case EnumMdl.enmRecordListTabs.CallCentersSearchResult
                Select Case Access
                    Case enmSecurityAccessMod.Read
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRCC)
                    Case enmSecurityAccessMod.Write
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWCC)
                    Case enmSecurityAccessMod.Play
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPCC)
                    Case enmSecurityAccessMod.Delete
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDCC)
                    Case enmSecurityAccessMod.Search
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC)

                End Select
            Case EnumMdl.enmRecordListTabs.Fax
                Select Case Access
                    Case enmSecurityAccessMod.Read
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRFax)
                    Case enmSecurityAccessMod.Write
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWFax)
                    Case enmSecurityAccessMod.Play
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPFax)
                    Case enmSecurityAccessMod.Delete
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDFax)
                    Case enmSecurityAccessMod.Search
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSFax)

                End Select

            Case EnumMdl.enmRecordListTabs.RecordsSearchResult
                Select Case Access
                    Case enmSecurityAccessMod.Read
                        ' Records search results can hold records, faxes or cartable items, so a
                        ' user with rights on any one of those sources is allowed.
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRRecordsList Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRFax _
                                Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables)
                    Case enmSecurityAccessMod.Write
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWRecordsList Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToWFax _
                               Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables)
                    Case enmSecurityAccessMod.Play
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPRecordsList Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPFax _
                               Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables)
                    Case enmSecurityAccessMod.Delete
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDRecordsList Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDFax _
                                Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables)
                    Case enmSecurityAccessMod.Search
                        Return (EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSRecordsList Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSFax _
                                Or EnumMdl.g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables)

                End Select

            ' Tabs without their own case, such as the two cartable tabs, are always allowed.
            Case Else
                Return True
        End Select

        ' Reached only when the tab has a case but the access mode matches none of its inner
        ' cases, which denies access.
        Return False
    End Function
    ''' <summary>
    ''' Same result as HasAccessible, but a denial also shows a modal message box in English or
    ''' Persian, depending on the language setting.
    ''' </summary>
    Public Function CheckAccess(ByVal Access As enmSecurityAccessMod, Optional ByVal tab As EnumMdl.enmRecordListTabs = EnumMdl.enmRecordListTabs.Unknown) As Boolean
        Dim b As Boolean = HasAccessible(Access, tab)
        If Not b Then
            If EnumMdl.g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US Then
                MsgBox("Access denied!", MsgBoxStyle.Exclamation)
            Else
                MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            End If
        End If

        Return b
    End Function
    ''' <summary>
    ''' Opens the query dialog in Add mode with a CallID filter built from every selected row on the
    ''' records or records-search tab.
    ''' </summary>
    Private Sub QuerySelRecordsToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuerySelRecordsToolStripMenuItem.Click
        Dim nTab As EnumMdl.enmRecordListTabs = EnumMdl.enmRecordListTabs.Unknown
        Dim sText As String
        Dim sCallID As String
        Try

            ' If an exception occurs in this block it is swallowed and nTab stays Unknown, and
            ' processing then continues into the second block.
            If Not CheckAccess(enmSecurityAccessMod.Write) Then
                Exit Sub
            End If
            nTab = GetActiveTab()
            ' Any other tab is rejected with a message box before any filter is built.
            If nTab <> EnumMdl.enmRecordListTabs.AllRecords AndAlso nTab <> EnumMdl.enmRecordListTabs.RecordsSearchResult Then
                MsgBox("Please Records Tab.")
                Exit Sub

            End If
        Catch ex As Exception

        End Try

        Try
            If GetActiveDGV(nTab).SelectedRows.Count < 1 Then
                MsgBox("ردیفی انتخاب نشده است", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            sText = ""
            Dim frmQuery As NorvivexDatabaseMangUI.FMain
            ' GetActiveDGV is called again on each pass, and i is the position within
            ' SelectedRows, not the row index.
            For i As Integer = 0 To GetActiveDGV(nTab).SelectedRows.Count - 1


                ' sCallID is cleared before each call. Its value after GetRealPath is what goes into
                ' the CallID clause.
                sCallID = ""
                Dim sPath As String = GetRealPath(sCallID, i, False, nTab, True)
                sPath = K_Get_Record_FilePath(sPath)
                If sText.Length > 0 Then
                    sText = sText & " or "
                End If
                ' Produces text such as " CallID = 'A' or  CallID = 'B' ", with single quotes
                ' inside IDs doubled.
                sText = sText & " CallID = '" & Replace(sCallID, "'", "''") & "' "


            Next
            ' The dialog is modal, so this handler returns only after the user closes it.
            frmQuery = New NorvivexDatabaseMangUI.FMain(gConnectionString.g_strConnectionString, sText, eType.Add)

            frmQuery.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsmiView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SetToStereoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetToStereoToolStripMenuItem.Click
        RaiseEvent OnSetToStereo()
    End Sub


    ''' <summary>
    ''' Call-center counterpart of the records query: it builds a MessageId filter from the selected
    ''' rows and opens the query dialog in Message mode.
    ''' </summary>
    Private Sub QueryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryToolStripMenuItem.Click
        Dim nTab As EnumMdl.enmRecordListTabs = EnumMdl.enmRecordListTabs.Unknown
        Dim sText As String

        Try


            If Not CheckAccess(enmSecurityAccessMod.Write) Then
                Exit Sub
            End If
            nTab = GetActiveTab()
            ' Unlike the records query, a non-call-center tab exits here without showing any
            ' message.
            If nTab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso nTab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult Then
                Exit Sub

            End If
        Catch ex As Exception

        End Try

        Try
            If GetActiveDGV(nTab).SelectedRows.Count < 1 Then
                MsgBox("ردیفی انتخاب نشده است", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            sText = ""
            Dim frmQuery As NorvivexDatabaseMangUI.FMain
            Dim arr() As DataRow = Nothing
            ' arr runs parallel to the active grid, so row.Index below selects the matching
            ' DataRow.
            GetActiveArray(nTab, arr)
            For i As Integer = 0 To GetActiveDGV(nTab).SelectedRows.Count - 1


                Dim row As DataGridViewRow = GetActiveDGV(nTab).SelectedRows(i)
                ' Column 1 of the active call-center row is used as the MessageId. It is placed in
                ' the filter without quotes, so it must be numeric.
                Dim oMessageId As Object = arr(row.Index)(1)

                If sText.Length > 0 Then
                    sText = sText & " or "
                End If
                ' Produces text such as " MessageId = 12 or  MessageId = 15", with one term for
                ' each selected row.
                sText = sText & " MessageId = " & oMessageId.ToString

            Next
            frmQuery = New NorvivexDatabaseMangUI.FMain(gConnectionString.g_strConnectionString, sText, eType.Message)

            frmQuery.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the background worker's thread when bwBlackList is started; its body is empty, so
    ''' the worker completes at once.
    ''' </summary>
    Private Sub bwBlackList_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwBlackList.DoWork

    End Sub

    Private Sub dgv_CellContentClick_1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellContentClick

    End Sub
End Class
