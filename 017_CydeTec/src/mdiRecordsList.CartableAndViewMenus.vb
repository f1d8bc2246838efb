' Menu and toolbar handlers for the records list window. They add selected calls to cartables from
' whichever tab is active, open a record's folder or fax image, show the help and report windows,
' toggle column visibility and zoom the grids. Adding to a cartable starts in
' tsbAddToCartable_Click, which checks access and picks a tab-specific routine. Each routine reads
' the selected grid rows through that tab's row list, asks GetCartable for target ids, calls
' AddToCartable for every call and cartable pair, then refreshes the cartable grid. Column toggles
' share the strShowingColumn flag string, and the zoom handlers give all six grids one font and
' persist its size.
Option Compare Text
Imports System.IO
Imports System.Data.SqlClient
Imports CydeTec.EnumMdl
Imports EvmeRix
Imports NorvivexDatabaseMangeUI
Imports TFCustomerAcceptance
Imports VoiceDecoders
Imports MSISQL
Imports Norvivex4FrameWork
Imports BRIREVEL
Imports PELRAVELNorvivexCoDBMng
Imports Norvivex3CompanyPerson
Imports ElneNo
Imports System.Web.Services
Imports System.Web.Services.Description
Imports NorvivexCartableFinder
Imports System.ServiceProcess
Imports Newtonsoft.Json
Imports clsPersianMessage
Imports System.Drawing.Printing
Imports System.Web
Imports FarsiLibrary.Utils
Imports Norvivex4RecorderReport
Imports Norvivex4SCallCenterInfo
Partial Public Class mdiRecordsList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds each selected row of the main records grid to the cartables the user picks. Rows are
    ''' looked up in m_ar by grid row index, so m_ar must stay in the grid's row order. The current
    ''' securityCartablID list is passed only when exactly one row is selected; otherwise splitting
    ''' the empty string gives GetCartable a one-element array holding an empty string.
    ''' </summary>
    Private Sub AddToCartableRecord()
        ' An empty selection stops here with a prompt, in English only when the language setting
        ' is English_US.
        If Records.dgv.SelectedRows.Count = 0 Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Please select one record")
            Else
                MsgBox("لطفا يک رکورد را انتخاب کنيد")
            End If
            Return
        End If
        Dim strCartableIds As String = ""
        If Records.dgv.SelectedRows.Count = 1 Then
            ' The stored value is split on "|" below, so it is handled as a pipe-separated list of
            ' cartable ids.
            strCartableIds = Records.m_ar(Records.dgv.SelectedRows(0).Index).Item("securityCartablID").ToString
        End If
        Dim strcartable As String
        strcartable = GetCartable(strCartableIds.Split("|"))
        ' An empty result from GetCartable ends the routine before anything is written or
        ' refreshed.
        If strcartable.Length = 0 Then
            Return
        End If
        Dim oSecurityItems As New clsSecurityCartabls
        Dim strCallId As String = ""
        Dim cnt As Integer = 0
        Dim bArddedToCurrentCartabls As Boolean = False
        For i As Integer = 0 To Records.dgv.SelectedRows.Count - 1
            strCallId = Records.m_ar(Records.dgv.SelectedRows(i).Index).Item("CallId").ToString
            ' Empty segments, as from a trailing or doubled "|", are skipped. A non-numeric
            ' segment makes Convert.ToInt32 throw; the caller's Try reports it, and pairs added
            ' before that remain added.
            Dim sItems() As String = strcartable.Split("|")
            For Each item As String In sItems
                If item.Length > 0 Then
                    If NorvivexCartableFinder.clsMain.AddToCartable(gConnectionString.g_strConnectionString, cmbActiveCallInfo.Text, strCallId, Convert.ToInt32(item)) Then
                        ' cnt counts successful call and cartable pairs, not rows: 3 selected rows
                        ' sent to 2 cartables, all succeeding, gives 6.
                        cnt += 1
                    End If
                End If
            Next
        Next
        If cnt > 0 Then
            ' The refresh is skipped while bwCartabls is busy, so a cartable load already running
            ' is not started a second time.
            If Not Records.bwCartabls.IsBusy Then
                Records.RefreshCartabls(True)
            End If
        End If
        If bArddedToCurrentCartabls Then
            RefreshRecords(0)
        End If
        ' The count shown is the number of pairs added, and this message is always in English.
        MsgBox(cnt.ToString & " item(s) add to cartable(s) successfully.")
    End Sub


    ''' <summary>
    ''' Same flow as AddToCartableRecord, but for the search-results grid, with rows looked up in
    ''' m_arSearch by grid index. The current cartable ids are preselected only for a single
    ''' selected row. The records list itself is not reloaded afterwards.
    ''' </summary>
    Private Sub AddToCartableSearchRecord()
        If Records.dgvSearch.SelectedRows.Count = 0 Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Please select one record")
            Else
                MsgBox("لطفا يک رکورد را انتخاب کنيد")
            End If
            Return
        End If
        Dim strCartableIds As String = ""
        If Records.dgvSearch.SelectedRows.Count = 1 Then
            strCartableIds = Records.m_arSearch(Records.dgvSearch.SelectedRows(0).Index).Item("securityCartablID").ToString
        End If
        Dim strcartable As String
        strcartable = GetCartable(strCartableIds.Split("|"))
        If strcartable.Length = 0 Then
            Return
        End If
        Dim oSecurityItems As New clsSecurityCartabls
        Dim strCallId As String = ""
        Dim cnt As Integer = 0
        Dim bArddedToCurrentCartabls As Boolean = False
        Dim strArddedToCurrentCartabls As String = ""
        For i As Integer = 0 To Records.dgvSearch.SelectedRows.Count - 1
            ' The call id comes from the search row list, so m_arSearch must match dgvSearch's row
            ' order for the right call to be added.
            strCallId = Records.m_arSearch(Records.dgvSearch.SelectedRows(i).Index).Item("CallId").ToString
            Dim sItems() As String = strcartable.Split("|")
            For Each item As String In sItems
                If item.Length > 0 Then
                    If NorvivexCartableFinder.clsMain.AddToCartable(gConnectionString.g_strConnectionString, cmbActiveCallInfo.Text, strCallId, Convert.ToInt32(item)) Then
                        cnt += 1
                    End If
                End If
            Next
        Next
        If cnt > 0 Then
            If Not Records.bwCartabls.IsBusy Then
                Records.RefreshCartabls(True)
            End If
        End If
        MsgBox(cnt.ToString & " item(s) add to cartable(s) successfully.")
    End Sub

    ''' <summary>
    ''' Same flow for the fax grid, with rows looked up in m_arFax. The success message here follows
    ''' the language setting.
    ''' </summary>
    Private Sub AddToCartableFax()
        If Records.dgvFax.SelectedRows.Count = 0 Then
            If (g_main.Setting.iLanguage = enmLanguage.English_US) Then
                MsgBox("Please select one record")
            Else
                MsgBox("لطفا يک رکورد را انتخاب کنيد")
            End If
            Return
        End If
        Dim strCartableIds As String = ""
        If Records.dgvFax.SelectedRows.Count = 1 Then
            strCartableIds = Records.m_arFax(Records.dgvFax.SelectedRows(0).Index).Item("securityCartablID").ToString
        End If
        Dim strcartable As String
        strcartable = GetCartable(strCartableIds.Split("|"))
        If strcartable.Length = 0 Then
            Return
        End If
        Dim oSecurityItems As New clsSecurityCartabls
        Dim strCallId As String = ""
        Dim strredirect As String = ""
        Dim cnt As Integer = 0
        Dim bArddedToCurrentCartabls As Boolean = False
        For i As Integer = 0 To Records.dgvFax.SelectedRows.Count - 1
            ' Each selected fax row's CallId is paired with every chosen cartable, so the count
            ' grows by rows times cartables when all calls succeed.
            strCallId = Records.m_arFax(Records.dgvFax.SelectedRows(i).Index).Item("CallId").ToString
            Dim sItems() As String = strcartable.Split("|")
            For Each item As String In sItems
                If item.Length > 0 Then
                    If NorvivexCartableFinder.clsMain.AddToCartable(gConnectionString.g_strConnectionString, cmbActiveCallInfo.Text, strCallId, Convert.ToInt32(item)) Then
                        cnt += 1
                    End If
                End If
            Next
        Next
        If cnt > 0 Then
            If Not Records.bwCartabls.IsBusy Then
                Records.RefreshCartabls(True)
            End If
        End If
        If bArddedToCurrentCartabls Then
            tsbRefresh_Click(Me, Nothing)
        End If
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            MsgBox(cnt.ToString & " item(s) add to cartable(s) successfully.")
        Else
            MsgBox(cnt.ToString & "رکورد با موفقيت به کارتابلها اضافه شد")
        End If


    End Sub

    ''' <summary>
    ''' Same flow for the cartable grid itself, with rows read from m_arCartabls, so a call already
    ''' in a cartable can be added to others.
    ''' </summary>
    Private Sub AddToCartableCartable()
        If Records.dgvCartabls.SelectedRows.Count = 0 Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Please select one record")
            Else
                MsgBox("لطفا يک رکورد را انتخاب کنيد")
            End If
            Return
        End If
        Dim strCartableIds As String = ""
        If Records.dgvCartabls.SelectedRows.Count = 1 Then
            strCartableIds = Records.m_arCartabls(Records.dgvCartabls.SelectedRows(0).Index).Item("securityCartablID").ToString
        End If
        Dim strcartable As String
        strcartable = GetCartable(strCartableIds.Split("|"))
        If strcartable.Length = 0 Then
            Return
        End If
        Dim oSecurityItems As New clsSecurityCartabls
        Dim strCallId As String = ""
        Dim strredirect As String = ""
        Dim cnt As Integer = 0
        Dim bArddedToCurrentCartabls As Boolean = False
        For i As Integer = 0 To Records.dgvCartabls.SelectedRows.Count - 1
            ' The call id is read from m_arCartabls by grid index, so that list must match
            ' dgvCartabls row order.
            strCallId = Records.m_arCartabls(Records.dgvCartabls.SelectedRows(i).Index).Item("CallId").ToString
            Dim sItems() As String = strcartable.Split("|")
            For Each item As String In sItems
                If item.Length > 0 Then
                    If NorvivexCartableFinder.clsMain.AddToCartable(gConnectionString.g_strConnectionString, cmbActiveCallInfo.Text, strCallId, Convert.ToInt32(item)) Then
                        cnt += 1
                    End If
                End If
            Next
        Next
        If cnt > 0 Then
            ' Reloading the cartable grid also shows the rows just added here, unless a background
            ' load is already running.
            If Not Records.bwCartabls.IsBusy Then
                Records.RefreshCartabls(True)
            End If
        End If
        If bArddedToCurrentCartabls Then
            tsbRefresh_Click(Me, Nothing)
        End If
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            MsgBox(cnt.ToString & " item(s) add to cartable(s) successfully.")
        Else
            MsgBox(cnt.ToString & "رکورد با موفقيت به کارتابلها اضافه شد")
        End If
    End Sub
    ''' <summary>
    ''' Handles the shared Add-to-cartable menu item by dispatching on the active tab. Users without
    ''' bAccessToCartables are blocked on every tab except the cartable tab itself. Any exception
    ''' raised by the chosen routine is reported through ShowError.
    ''' </summary>
    Private Sub tsbAddToCartable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToCartableToolStripMenuItem.Click
        Try
            ' The cartable tab is matched by its caption text rather than its name,
            ' case-insensitively under Option Compare Text.
            If Records.tcMain.SelectedTab.Text <> Records.tbgCartabl.Text Then
                If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToCartables = False Then
                    MsgBox("شما به اين صفحه اجازه دسترسي نداريد", MsgBoxStyle.Exclamation)
                    Return
                End If
            End If
            ' The records tab is matched by Name, while the other tabs are matched by caption
            ' Text, so renaming a tab caption changes which branch runs.
            If Records.tcMain.SelectedTab.Name = Records.tbgRecords.Name Then
                AddToCartableRecord()
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbpCallCenter.Text Then
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbSearchResult.Text Then
                If Records.dgvSearch.Visible Then
                    AddToCartableSearchRecord()
                End If
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgFax.Text Then
                AddToCartableFax()
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgCartabl.Text Then
                AddToCartableCartable()
            End If
        Catch ex As Exception
            ShowError(ex.Message, " in Adding record to cartable", enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the folder that holds the current record's file in the shell and logs the action.
    ''' Users without bAccessToDRecordsList are refused.
    ''' </summary>
    Private Sub FindTargetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindTargetToolStripMenuItem.Click
        Try
            '1389/08/07
            'Check Access
            If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDRecordsList Then
                MsgBox("شما به اين قسمت اجازه دسترسي نداريد")
                Exit Sub
            End If
            ' strDocCallId starts empty, is passed to GetRealPath, and is later used as the call
            ' id for the played log and the cache update.
            Dim strDocCallId As String = ""
            Dim sFileDictory As String = Records.GetRealPath(strDocCallId, 0, True, enmRecordListTabs.Unknown, True)
            Dim frm As New frmRecords
            ' The path from GetRealPath goes through K_Get_Record_FilePath before the folder is
            ' cut out of it, so the folder comes from the converted path.
            sFileDictory = frm.K_Get_Record_FilePath(sFileDictory)
            Dim rev As String = StrReverse(sFileDictory)
            ' Reversing the path and cutting from the first "\" keeps everything up to and
            ' including the last "\" of the original path, so for "D:\Rec\Box\a.wav" the folder
            ' "D:\Rec\Box\" is opened. A path with no "\" makes IndexOf return -1, Substring
            ' throws, and the Catch reports the error to the user.
            rev = rev.Substring(rev.IndexOf("\"), rev.Length - rev.IndexOf("\"))
            sFileDictory = StrReverse(rev)
            ' Process.Start on a folder path lets the shell open it, and a missing folder throws
            ' into the Catch below.
            System.Diagnostics.Process.Start(sFileDictory)
            ' The cached row is marked as played only when AddPlayedLogs returns True.
            If g_main.Mdi.m_Playedlogs.AddPlayedLogs(strDocCallId, False, enmCallInfoActionType.FindDirectory, "") Then
                Records.UpdateCache(strDocCallId, enmRecordListTabs.Unknown, "played", 1, "")
            End If
        Catch ex As Exception
            ShowError(ex.Message, "Find Target", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a help window built from the server name, connection string and current user id. Any
    ''' failure is ignored and no window appears.
    ''' </summary>
    Private Sub tsbtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        Try
            Dim frm As New WelveTor.frmHelp(g_main.Setting.SqlServerName, clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId)
            frm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnlineReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Opens the current record's fax image with the system's default viewer, after CheckAccess
    ''' confirms Play access, and logs the view as played.
    ''' </summary>
    Private Sub tsbViewFax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewFaxToolStripMenuItem.Click
        '1389/03/19
        Try
            If Not CheckAccess(enmSecurityAccessMod.Play, enmRecordListTabs.Unknown) Then
                Return
            End If
            Dim strDocCallId As String = ""
            Dim sFaxPath As String = Records.GetRealPath(strDocCallId, 0, True, enmRecordListTabs.Unknown, True)
            Dim frm As New frmRecords
            sFaxPath = frm.K_Get_Record_FilePath(sFaxPath)
            ' GetTiffPath maps the record path to its image path. If that file does not exist,
            ' ChangeExtension swaps the extension, so "a.tif" becomes "a.tiff".
            sFaxPath = GetTiffPath(sFaxPath)
            If My.Computer.FileSystem.FileExists(sFaxPath) = False Then
                sFaxPath = System.IO.Path.ChangeExtension(sFaxPath, "tiff")
            End If
            ' If neither file exists, Process.Start throws and the error is shown as View Fax.
            System.Diagnostics.Process.Start(sFaxPath)
            If m_Playedlogs.AddPlayedLogs(strDocCallId, False, enmCallInfoActionType.ViewFax, "") Then
                Records.UpdateCache(strDocCallId, enmRecordListTabs.Unknown, "played", 1, "")
            End If
        Catch ex As Exception
            ShowError(ex.Message, "View Fax", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' When the online-show item is unchecked, a DisableAll message is sent through a new
    ''' clsEventManager. The settings are saved either way, and a failed save is ignored.
    ''' </summary>
    Private Sub OnlineShowToolStripMenuItem_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles OnlineShowToolStripMenuItem.Click
        If Me.OnlineShowToolStripMenuItem.Checked = False Then
            Dim eventManager As New clsEventManager
            eventManager.AddMessage(MsgType.DisableAll, "", "", _
                                    "", "", Nothing, "", "")
        End If
        Try

            g_main.Setting.SaveSetting(Nothing, False)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        g_main.ShowSetting()
    End Sub


    Private Sub tsbOptions_DropDownOpening(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the View menu each time it opens. Item i mirrors column i of the main grid, taking
    ''' its header text and a check mark for visibility, so the first dgv.Columns.Count items must
    ''' follow the column order. The last two items stand for the cartable-name and fax-image
    ''' columns. Any error, such as fewer menu items than columns, is swallowed and leaves the menu
    ''' partly updated.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ViewToolStripMenuItem.DropDownOpening
        Try
            Dim sFullName, sCartableName, sFax As String
            sFullName = ""
            sCartableName = "نام کارتابل"
            sFax = "تصوير فکس"
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                sCartableName = "Cartable Name"
                sFax = "Fax Image"
            End If
            For i As Integer = 0 To Records.dgv.Columns.Count - 1
                If Records.dgv.Columns(i).Visible = True Then
                    ' sFullName is empty, so both branches set the same text and differ only in
                    ' the check mark.
                    ViewToolStripMenuItem.DropDownItems(i).Text = sFullName & Records.dgv.Columns(i).HeaderText
                    DirectCast(ViewToolStripMenuItem.DropDownItems(i), ToolStripMenuItem).Checked = True
                Else
                    ViewToolStripMenuItem.DropDownItems(i).Text = Records.dgv.Columns(i).HeaderText
                    DirectCast(ViewToolStripMenuItem.DropDownItems(i), ToolStripMenuItem).Checked = False
                End If
            Next
            ' Column 1 of dgvCartabls and column 1 of dgvFax drive the second-to-last and last
            ' menu items.
            If Records.dgvCartabls.Columns(1).Visible = True Then
                ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 2).Text = sCartableName
                DirectCast(ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 2), ToolStripMenuItem).Checked = True
            Else
                ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 2).Text = sCartableName
                DirectCast(ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 2), ToolStripMenuItem).Checked = False
            End If
            If Records.dgvFax.Columns(1).Visible = True Then
                ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 1).Text = sFax
                DirectCast(ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 1), ToolStripMenuItem).Checked = True
            Else
                ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 1).Text = sFax
                DirectCast(ViewToolStripMenuItem.DropDownItems(ViewToolStripMenuItem.DropDownItems.Count - 1), ToolStripMenuItem).Checked = False
            End If
            ShowUsedToolStripMenuItem.Text = "قفل"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Several show-column menu items share this handler and forward the original sender and
    ''' arguments to tsmiCardID_Click, so that handler receives the item actually clicked.
    ''' </summary>
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowGregorianSaveDateToolStripMenuItem.Click, ShowPersianSaveDateToolStripMenuItem.Click, ShowSaveTimeToolStripMenuItem.Click, ShowPathToolStripMenuItem.Click, ShowWeekDayToolStripMenuItem.Click, ShowCommentToolStripMenuItem.Click, ShowMDCToolStripMenuItem.Click
        Try
            Records.tsmiCardID_Click(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the fax-image flag at position dgv.Columns.Count of strShowingColumn, just after the
    ''' main grid's flags; with 20 columns it is index 20, the 21st character. Remove then Insert
    ''' replaces that one character, keeping the string length. If the string is too short, Remove
    ''' throws, the error is swallowed, and neither the visibility nor the settings change.
    ''' </summary>
    Private Sub ShowFaxImageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowFaxImageToolStripMenuItem.Click
        Try
            Dim value As Integer = Records.dgv.Columns.Count
            If Me.ShowFaxImageToolStripMenuItem.Checked = True Then
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(value, 1)
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(value, "1")
                Records.dgvFax.Columns(1).Visible = True
            Else
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(value, 1)
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(value, "0")
                Records.dgvFax.Columns(1).Visible = False
            End If
            g_main.Setting.SaveSetting(Nothing, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the cartable-name flag one position after the fax flag, at dgv.Columns.Count + 1,
    ''' which is index 21 for 20 columns. It uses the same one-character replace and applies the
    ''' flag to column 1 of dgvCartabls.
    ''' </summary>
    Private Sub ShowCartableNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowCartableNameToolStripMenuItem.Click
        Try
            Dim value As Integer = Records.dgv.Columns.Count + 1
            If Me.ShowCartableNameToolStripMenuItem.Checked = True Then
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(value, 1)
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(value, "1")
                Records.dgvCartabls.Columns(1).Visible = True
            Else
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(value, 1)
                g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(value, "0")
                Records.dgvCartabls.Columns(1).Visible = False
            End If
            g_main.Setting.SaveSetting(Nothing, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates the report object once, keeps it in m_report and reuses it on later clicks. It is
    ''' initialised with the connection string, the user id and a query that selects all rows of the
    ''' configured call-info table. The form is shown only when it is not already visible, and
    ''' errors are ignored.
    ''' </summary>
    Private Sub RecordsStatusToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecordsStatusToolStripMenuItem.Click
        Try
            If m_report Is Nothing Then
                m_report = New Norvivex4RecorderReport.clsNorvivex4RecorderReport
                m_report.Main(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, "", "Select * from " & g_main.Setting.strCallInfoTable)
            End If
            If m_report.ReportForm.Visible = False Then
                m_report.ReportForm.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs access and table checks before archiving. The records tab needs bAccessToDRecordsList
    ''' and a call-info table named OFFLINECALLINFO; every other tab needs bAccessToDCC and a
    ''' call-center table named CALLCENTERMESSAGE. Each failed check shows a localized message and
    ''' returns.
    ''' </summary>
    Private Sub SetMorgueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Records.tcMain.SelectedTab.Name = Records.tbgRecords.Name Then
            If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDRecordsList = False Then
                If (g_main.Setting.iLanguage = enmLanguage.English_US) Then
                    MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("شما به اين صفحه دسترسي نداريد", MsgBoxStyle.Exclamation)
                End If
                Return
            End If
            ' ToUpper together with Option Compare Text makes this table-name check
            ' case-insensitive.
            If g_main.Setting.strCallInfoTable.ToUpper <> "OFFLINECALLINFO" Then
                If (g_main.Setting.iLanguage = enmLanguage.English_US) Then
                    MsgBox("This RecordsList is a morgue")
                Else
                    MsgBox("اين ليست قبلا بايگاني شده است")
                End If
                Return
            End If
        Else
            If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDCC = False Then
                If (g_main.Setting.iLanguage = enmLanguage.English_US) Then
                    MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("شما به اين صفحه دسترسي نداريد", MsgBoxStyle.Exclamation)
                End If
                Return
            End If
            If g_main.Setting.strCallCenterTable.ToUpper <> "CALLCENTERMESSAGE" Then
                If (g_main.Setting.iLanguage = enmLanguage.English_US) Then
                    MsgBox("This RecordsList is a morgue")
                Else
                    MsgBox("اين ليست قبلا بايگاني شده است")
                End If
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' Increases the font size by 2 points from the main grid's current size, for example 9 to 11.
    ''' One new Font object is shared by all six grids. Visible columns of the active grid are
    ''' widened by 10 pixels. The size is saved in the iOpacity setting, and any error is swallowed.
    ''' </summary>
    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        Try
            Dim sizeFont As Single
            With Records
                sizeFont = .dgv.Font.Size
                sizeFont += 2
                Dim newFont As New Font(.dgv.Font.FontFamily, sizeFont, .dgv.Font.Style)
                .dgv.Font = newFont
                .dgv.DefaultCellStyle.Font = newFont
                .dgv.RowsDefaultCellStyle.Font = newFont
                .dgvSearch.Font = newFont
                .dgvSearch.DefaultCellStyle.Font = newFont
                .dgvSearch.RowsDefaultCellStyle.Font = newFont
                .dgvCC.Font = newFont
                .dgvCC.DefaultCellStyle.Font = newFont
                .dgvCC.RowsDefaultCellStyle.Font = newFont
                .dgvFax.Font = newFont
                .dgvFax.DefaultCellStyle.Font = newFont
                .dgvFax.RowsDefaultCellStyle.Font = newFont
                .dgvCartabls.Font = newFont
                .dgvCartabls.DefaultCellStyle.Font = newFont
                .dgvCartabls.RowsDefaultCellStyle.Font = newFont
                .dgvSearchCC.Font = newFont
                .dgvSearchCC.DefaultCellStyle.Font = newFont
                .dgvSearchCC.RowsDefaultCellStyle.Font = newFont
                ' The inner Try makes a column-width failure skip only the widening, so the
                ' database refresh and the save of the new size still run.
                Try
                    Dim dgvActive As DataGridView = .GetActiveDGV(enmRecordListTabs.Unknown)
                    For k As Integer = 0 To dgvActive.Columns.Count - 1
                        If dgvActive.Columns(k).Visible = True Then
                            With dgvActive.Columns(k)
                                .Width = .Width + 10
                            End With
                        End If
                    Next
                Catch ex As Exception

                End Try
                g_main.Mdi.RefreshDataBase()
                g_main.Setting.iOpacity = CInt(sizeFont)
                g_main.Setting.SaveSetting(Nothing, False)
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Decreases the font size by 2 points, with no lower limit. At 2 points the new size is 0, the
    ''' Font constructor throws, and the outer Catch leaves every grid unchanged. Visible columns of
    ''' the active grid shrink by 10 pixels.
    ''' </summary>
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        Try
            Dim sizeFont As Single
            With Records
                sizeFont = .dgv.Font.Size
                sizeFont -= 2
                Dim newFont As New Font(.dgv.Font.FontFamily, sizeFont, .dgv.Font.Style)
                .dgv.Font = newFont
                .dgv.DefaultCellStyle.Font = newFont
                .dgv.RowsDefaultCellStyle.Font = newFont
                .dgvSearch.Font = newFont
                .dgvSearch.DefaultCellStyle.Font = newFont
                .dgvSearch.RowsDefaultCellStyle.Font = newFont
                .dgvCC.Font = newFont
                .dgvCC.DefaultCellStyle.Font = newFont
                .dgvCC.RowsDefaultCellStyle.Font = newFont
                .dgvFax.Font = newFont
                .dgvFax.DefaultCellStyle.Font = newFont
                .dgvFax.RowsDefaultCellStyle.Font = newFont
                .dgvCartabls.Font = newFont
                .dgvCartabls.DefaultCellStyle.Font = newFont
                .dgvCartabls.RowsDefaultCellStyle.Font = newFont
                .dgvSearchCC.Font = newFont
                .dgvSearchCC.DefaultCellStyle.Font = newFont
                .dgvSearchCC.RowsDefaultCellStyle.Font = newFont
                Try
                    Dim dgvActive As DataGridView = .GetActiveDGV(enmRecordListTabs.Unknown)
                    For k As Integer = 0 To dgvActive.Columns.Count - 1
                        If dgvActive.Columns(k).Visible = True Then
                            ' Only columns wider than 40 pixels shrink, so this step never takes a
                            ' column below 31: a 41-pixel column becomes 31, and a 40-pixel column
                            ' stays as it is.
                            If dgvActive.Columns(k).Width > 40 Then
                                With dgvActive.Columns(k)
                                    .Width = .Width - 10
                                End With
                            End If
                        End If
                    Next
                    ' When the cartable grid is the active one, its row style is reapplied from
                    ' the default style and the grid repainted, so existing rows pick up the
                    ' smaller font.
                    If .dgvCartabls.Name = dgvActive.Name Then
                        .dgvCartabls.RowsDefaultCellStyle.ApplyStyle(.dgvCartabls.DefaultCellStyle)
                        .dgvCartabls.Refresh()
                    End If
                Catch ex As Exception

                End Try
                g_main.Mdi.RefreshDataBase()
                g_main.Setting.iOpacity = CInt(sizeFont)
                g_main.Setting.SaveSetting(Nothing, False)
            End With
        Catch ex As Exception

        End Try
    End Sub


End Class
