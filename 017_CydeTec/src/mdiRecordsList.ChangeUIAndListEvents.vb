' Sets the records-list window's captions for the configured language and handles events raised by
' the records control m_Records, mostly by calling this form's own menu and toolbar click handlers
' with Me and Nothing. Count events grow the grids to the reported row count and move a small
' selection down by the number of rows added. Choosing an item in cmbActiveCallInfo builds a table
' name, stores it in g_main.Setting, saves the settings and reloads the list. Paging buttons
' compute a start index from Records.s_Vch's current start and page size and pass it to
' RefreshRecords. Play commands go to a play routine chosen by the selected tab, and Option
' Compare Text makes every = and <> string comparison in the file case-insensitive.
Option Compare Text

Imports EvmeRix.clsWebManager
Imports CydeTec.Records
Imports TelsaAlarm.clsSettingAlarm
Imports TelsaTcpManagerClient.ClsChannelConfigInfo
Imports System.Threading
Imports System.Runtime.InteropServices

Imports Telsa3FactorReport
Imports Telsa3FinanceReport.ClsTelsa3Work
Imports TelsaTcpManagerClient.clsDBTelsaCallInfo
Imports TelsaMediaPlayer
Imports TelsaIMS
Imports System.IO
Imports System.Threading.Thread
Imports EvmeRix.clsCallInfoWab
Imports Telsa3FinanceReport
Imports TelsaMediaPlayer.frmMediaPlayRecord
Imports TFExcelTools
Imports Telsa4RecorderReport
Imports ElneNo
Imports Telsa4SCallCenterInfo
Imports TelsaDatabaseMangeUI.ClsDatabaseConnection
Imports TelsaDatabaseMangeUI.ClsSearchSerializer
Imports Telsa4FrameWork
Imports WelveTor
Imports SynoVioSetting
Imports TelsaMediaPlayer.clsMorgueListSetting
Imports Microsoft.VisualBasic.Strings

Partial Public Class mdiRecordsList
    Inherits Form

#Region "Changing Language"
    ''' <summary>
    ''' English_US gets the English captions, and every other language value gets the second set.
    ''' After the captions, the two trailing blocks set the media-player panel and search panel from
    ''' the stored settings, then ask the cartable control to change its own captions. Each block
    ''' swallows its exceptions, so a failure there leaves the captions already assigned in place.
    ''' </summary>
    Public Sub ChangeUI()
        If g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US Then
            tsbRefresh.Text = "&Refresh"
            tsmiSendTo.Text = "Send &to"
            tsmiWPlay.Text = "P&lay"
            tsmiGPlay.Text = "Pro&f. play"
            ArchiveToolStripMenuItem.Text = "&Archive"
            PrintPriviewToolStripMenuItem.Text = "Print Pre&view"
            DeleteToolStripMenuItem.Text = "&Delete"
            tsbSearch.Text = "&Search"
            tsmiSendTo.Text = "Send &to"
            PlayListToolStripMenuItem.Text = "Play list"
            tsmiPropertise.Text = "File I&nFo."

            AddToPhoneBookToolStripMenuItem.Text = "&Contact Info."
            btnEdit.Text = "&Edit"
            ' In this branch the icon-window item is captioned and checked through g_main.Mdi. Its
            ' check mirrors bEnableIconWindows.
            g_main.Mdi.OnlineShowToolStripMenuItem.Text = "Enable IconWindow"
            If g_main.Setting.bEnableIconWindows Then
                g_main.Mdi.OnlineShowToolStripMenuItem.Checked = True
            Else
                g_main.Mdi.OnlineShowToolStripMenuItem.Checked = False
            End If

            lblMorgue.Text = "Active list"
            AdvancedSearchForm.Text = "Search"
            tsbCallCenterMessage.Text = "Subscribers"
            btnSearch.Text = "Search"

            btnAdvSearch.Text = "Advanced search"
            AboutToolStripMenuItem.Text = "&About"
            tslbldate.Text = "Date:"
            btnView.Text = "   &View   "
            tsbInfo.Text = "Info."
            RecordsStatusToolStripMenuItem.Text = "&Record Status"
            tsbHelp.Text = "&Help"
            ViewLogToolStripMenuItem.Text = "&View log"
            tsbtnDown.Text = "&Older"
            tsbtnUp.Text = "&Newer"
            tsbtnFirst.Text = "&Newest"
            tsbtnLast.Text = "&Oldest"
            CartableDashboardToolStripMenuItem.Text = "Telsa Dashboard"
            ServiceManagementToolStripMenuItem.Text = "&Service Management"
            LicenseMamagmentToolStripMenuItem.Text = "&License Management"

            PlayInfoToolStripMenuItem.Text = "User usages info."
            btnSetting.Text = " Setting "
            MediaPlayerToolStripMenuItem.Text = "Media Player"
            FindProgramTargetToolStripMenuItem.Text = "&Find Program target"

            ViewToolStripMenuItem.Text = "ُSelect Columns"
            LockToolStripMenuItem.Text = "Lock"
            UnLockToolStripMenuItem.Text = "UnLock"
            FindTargetToolStripMenuItem.Text = "Find target"
            ViewFaxToolStripMenuItem.Text = "View Fax"
            AddToCartableToolStripMenuItem.Text = "Add to cartable"
            ' This assignment replaces the "Pro&f. play" caption set earlier in the branch, so the
            ' item ends up without a mnemonic.
            tsmiGPlay.Text = "Prof play"
            UsageStatusToolStripMenuItem.Text = "Usage Status"
            QuerySelRecordsToolStripMenuItem.Text = "Query sel. recrod(s)"
            ' A doubled ampersand shows as one literal "&" instead of marking a mnemonic key.
            CompanyPersonToolStripMenuItem.Text = "Company && Person"
            ImportToolStripMenuItem.Text = "Import"
            ExportToolStripMenuItem.Text = "Export"
            EditRecordListToolStripMenuItem.Text = "Refresh Record list"
            tsbWebReport.Text = "Web Report"
            FilterToolStripMenuItem.Text = "Filter by..."
            RecorderTestToolStripMenuItem.Text = "Telsa Recorder Test"
        Else
            RecorderTestToolStripMenuItem.Text = "تست سخت افزار"
            UsageStatusToolStripMenuItem.Text = "وضعيت استفاده"
            PlayListToolStripMenuItem.Text = "ليست پخش"
            lblMorgue.Text = "ليست فعال"
            LockToolStripMenuItem.Text = "قفل"
            UnLockToolStripMenuItem.Text = "آزاد سازي"
            FindTargetToolStripMenuItem.Text = "يافتن فايل"
            ViewFaxToolStripMenuItem.Text = "مشاهده تصوير فکس"
            AddToCartableToolStripMenuItem.Text = "اضافه کردن به کارتابل"
            ViewLogToolStripMenuItem.Text = "برنامه log مشاهده"
            btnEdit.Text = "عمليات"
            tsbRefresh.Text = "بازيابي"
            tsmiSendTo.Text = "فرستادن به"
            tsmiGPlay.Text = "پخش حرفه اي"
            tsmiWPlay.Text = "پخش"
            ArchiveToolStripMenuItem.Text = "آرشيو"
            PrintPriviewToolStripMenuItem.Text = "پيش نمايش چاپ"
            DeleteToolStripMenuItem.Text = "حذف"
            tsbSearch.Text = "جستجوي سريع"
            tsmiPropertise.Text = "اطلاعات مکالمه"
            RecordsStatusToolStripMenuItem.Text = "آخرين زمان ضبط کانال ها"
            tsbCallCenterMessage.Text = "شماره داخلي"
            AdvancedSearchForm.Text = "جستجو"
            AddToPhoneBookToolStripMenuItem.Text = "اطلاعات تماس"
            OnlineShowToolStripMenuItem.Text = "نمايش پنجره تماس"
            btnSearch.Text = "جستجو"
            btnAdvSearch.Text = "جستجوي پيشرفته"
            FindProgramTargetToolStripMenuItem.Text = "مشاهده فولدر برنامه"
            tslbldate.Text = "تاريخ:"
            AboutToolStripMenuItem.Text = "درباره"
            tsbAddressBook.Text = "دفتر تلفن"
            btnView.Text = " مشاهده "
            tsbInfo.Text = "اطلاعات"
            tsbHelp.Text = "راهنما"
            CartableDashboardToolStripMenuItem.Text = "داشبورد تلسا"
            ServiceManagementToolStripMenuItem.Text = "مديريت سرويسهاي نرم افزاري"
            LicenseMamagmentToolStripMenuItem.Text = "مديريت License"
            tsbtnDown.Text = "قبلي"
            tsbtnUp.Text = "بعدي"
            tsbtnFirst.Text = "جديدترين"
            tsbtnLast.Text = "قديمي ترين"
            PlayInfoToolStripMenuItem.Text = "اطلاعات استفاده کاربر"
            FilterToolStripMenuItem.Text = "جستجوي موضوعي"
            btnSetting.Text = "تنظيمات"
            MediaPlayerToolStripMenuItem.Text = "پخش کننده"
            QuerySelRecordsToolStripMenuItem.Text = "Query"
            CompanyPersonToolStripMenuItem.Text = "شرکت ها و افراد"
            ExportToolStripMenuItem.Text = "Export"
            ImportToolStripMenuItem.Text = "Import"
            EditRecordListToolStripMenuItem.Text = "تجديد نام در ليست رکورد ها"
            tsbWebReport.Text = "web گزارش نموداري تحت"
            If g_main.Setting.bEnableIconWindows Then
                OnlineShowToolStripMenuItem.Checked = True
            Else
                OnlineShowToolStripMenuItem.Checked = False
            End If
        End If
        Try
            If g_main.Setting.m_bShowMediaPlayer = True Then
                MediaPlayerToolStripMenuItem.Checked = True
            Else
                MediaPlayerToolStripMenuItem.Checked = False
            End If
            ' rchkWmp_Click makes pnlMediaPlayer's visibility match the check just set and saves
            ' the setting again.
            rchkWmp_Click(Me, Nothing)
            ' tsbSearch.Checked is set to the opposite of the wanted state before rbtnSearch_Click
            ' runs and to the wanted state after it. With ShowSearch True, the handler sees the
            ' button unchecked and the button ends up checked.
            If g_main.Setting.ShowSearch = True Then
                tsbSearch.Checked = False
                rbtnSearch_Click(Me, Nothing)
                tsbSearch.Checked = True
            Else
                tsbSearch.Checked = True
                rbtnSearch_Click(Me, Nothing)
                tsbSearch.Checked = False
            End If
        Catch ex As Exception

        End Try
        Try
            AddToCartableForm.UcCartables1.changeUI()
        Catch ex As Exception
        End Try

    End Sub
#End Region
#Region ""
    ''' <summary>
    ''' Closing is cancelled and the form is only hidden, so the same instance and its grids stay
    ''' alive and can be shown again.
    ''' </summary>
    Private Sub mdiRecordsList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        Me.Hide()
    End Sub
    ''' <summary>
    ''' No Handles clause is attached, so this runs only where it is wired up or called directly.
    ''' </summary>
    Private Sub tsbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub
#End Region

    ''' <summary>
    ''' The table name is "OFFLINECALLINFO_" plus the upper-cased combo text, so "backup1" gives
    ''' "OFFLINECALLINFO_BACKUP1". Text containing "LAST" or the other-language label it checks
    ''' picks the base table "OFFLINECALLINFO". The setting is saved and the list reloaded only when
    ''' the name differs from the stored one, so selecting the current item again does nothing.
    ''' </summary>
    Private Sub cmbActiveCallInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbActiveCallInfo.SelectedIndexChanged
        Try

            ' The records tab is matched by Name and the call-center tab by Text. Under Option
            ' Compare Text both comparisons ignore case.
            If (Records.tcMain.SelectedTab.Name = Records.tbgRecords.Name) Then
                Dim sTableName As String = "OFFLINECALLINFO_" & cmbActiveCallInfo.Text.ToUpper
                If (cmbActiveCallInfo.Text.ToUpper.Contains("LAST") OrElse cmbActiveCallInfo.Text.ToUpper.Contains("ماه جاري")) Then
                    sTableName = "OFFLINECALLINFO"
                End If
                If (g_main.Setting.strCallInfoTable.ToUpper <> sTableName) Then
                    g_main.Setting.strCallInfoTable = sTableName
                    g_main.Setting.SaveSetting(Nothing, True)
                    RefreshDataBase()
                End If
            ElseIf (Records.tcMain.SelectedTab.Text = Records.tbpCallCenter.Text) Then
                Dim CallCenterTableName As String = "CALLCENTERMESSAGE_" & cmbActiveCallInfo.Text.ToUpper
                If (cmbActiveCallInfo.Text.ToUpper.Contains("LAST") OrElse cmbActiveCallInfo.Text.ToUpper.Contains("ماه جاري")) Then
                    CallCenterTableName = "CALLCENTERMESSAGE"
                End If
                ' A stored call-center table of Nothing counts as a change, so the first selection
                ' always saves and calls RefreshCC.
                If (g_main.Setting.strCallCenterTable Is Nothing OrElse g_main.Setting.strCallCenterTable.ToUpper <> CallCenterTableName) Then
                    g_main.Setting.strCallCenterTable = CallCenterTableName
                    g_main.Setting.SaveSetting(Nothing, True)
                    RefreshCC()
                End If
            End If
        Catch ex As Exception

            ' Any failure in either branch is reported through ShowError with a medium log state.
            ShowError(ex.Message, "Change Records List BackUp", EnumMdl.enmLogState.Mediume)
        End Try

    End Sub
#Region "CartableEvent"
    ''' <summary>
    ''' Every DTMF value is followed by "_" in sCartableId, so {"12","7"} becomes "12_7_". That
    ''' string goes with the recorder, card, channel and reference to
    ''' g_main.m_TCentralizer.GetCallId. Exceptions are swallowed.
    ''' </summary>
    Private Sub m_frmAddToCartable_OnOk(ByVal sDtmfs() As Object, ByVal sIds() As Object, ByVal sRef As String, ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String) Handles m_frmAddToCartable.OnOk
        Try

            Dim sCallId As String = ""
            Dim sCartableId As String = ""
            For Each sDtmf In sDtmfs

                sCartableId &= sDtmf & "_"
            Next
            sCallId = g_main.m_TCentralizer.GetCallId(sRecorder, sCard, sChannel, sCartableId, sRef)

            ' Blocks the calling thread for 50 ms before the handler returns.
            System.Threading.Thread.Sleep(50)
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub m_Records_OnWantByeInfo() Handles m_Records.OnWantByeInfo
        Try
            ShowByteInfoToolStripMenuItem_Click(Me, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_Records_OnWantQuery() Handles m_Records.OnWantQuery
        Try
            QuerySelRecordsToolStripMenuItem_Click(Me, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Locking and unlocking require Delete access, not a separate lock right. For each selected
    ''' grid row, the record at the same index in the active DataRow array supplies the call id from
    ''' column 0. ChangeLock runs first; the cache's "played" is set to 1 and "Lock" to 1 or 0 only
    ''' when AddPlayedLogs returns True.
    ''' </summary>
    Private Sub m_Records_OnWantLock(ByVal bLock As Boolean) Handles m_Records.OnWantLock
        Try
            If Not CheckAccess(enmSecurityAccessMod.Delete, enmRecordListTabs.Unknown) Then Return

            Try

                Dim sCallID As String = ""
                Dim iCount As Integer = 0
                Dim eType As enmRecordListTabs = m_Records.GetActiveTab()
                Dim SelectedGrid As DataGridView = m_Records.GetActiveDGV(eType)
                iCount = SelectedGrid.SelectedRows.Count
                Dim arr As DataRow() = Nothing
                ' arr starts as Nothing and is then indexed by grid row index. The grid and the
                ' array returned for this tab must therefore share the same row order.
                Records.GetActiveArray(eType, arr)

                For i = 0 To iCount - 1

                    sCallID = arr(SelectedGrid.SelectedRows(i).Index)(0).ToString

                    ChangeLock(sCallID, bLock)

                    ' IIf chooses the Lock or UnLock action type for the log entry from bLock.
                    If m_Playedlogs.AddPlayedLogs(sCallID, False, IIf(bLock, EnumMdl.enmCallInfoActionType.Lock, EnumMdl.enmCallInfoActionType.UnLock), "") = True Then
                        Records.UpdateCache(sCallID, enmRecordListTabs.Unknown, "played", 1, "")
                        Records.UpdateCache(sCallID, enmRecordListTabs.Unknown, "Lock", IIf(bLock, 1, 0), "")
                    End If
                Next
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' An automatic request passes Nothing as the EventArgs and a user request passes a new
    ''' EventArgs. The handler can tell the two apart by whether e is Nothing.
    ''' </summary>
    Private Sub m_Records_OnWantMorgue(ByVal bAuto As Boolean) Handles m_Records.OnWantMorgue
        SetMorgueToolStripMenuItem_Click(Me, IIf(bAuto, Nothing, New EventArgs()))
    End Sub

    Private Sub m_Records_OnWantPrinPriView() Handles m_Records.OnWantPrinPriView
        tsbPrintPriview_Click(Me, Nothing)
    End Sub
    Private Sub m_Records_OnWantArchive() Handles m_Records.OnWantArchive
        tsbArchive_Click(Me, Nothing)
    End Sub
    Private Sub m_Records_onWantFindTarget() Handles m_Records.onWantFindTarget
        FindTargetToolStripMenuItem_Click(Me, Nothing)
    End Sub
    Private Sub m_Records_OnWantZoom(ByVal bZoomIn As Boolean) Handles m_Records.OnWantZoom
        Try
            If bZoomIn Then
                ZoomInToolStripMenuItem_Click(Me, Nothing)
            Else
                ZoomOutToolStripMenuItem_Click(Me, Nothing)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The tab caption is "Fax :" or the other-language label followed by iCount. The grid only
    ''' grows here, never shrinks. Converting iCount to Integer throws above Integer.MaxValue, which
    ''' the Try swallows.
    ''' </summary>
    Private Sub m_Records_OnFaxCountChanged(iCount As Long, iTotalCount As Long) Handles m_Records.OnFaxCountChanged
        Records.tbgFax.Text = IIf(g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US, "Fax :", "فکسها :") & iCount.ToString
        If Records.dgvFax.RowCount < iCount Then
            Try
                Dim iAdded As Integer = iCount - Records.dgvFax.RowCount
                Records.dgvFax.RowCount = iCount

                If iAdded > 0 Then
                    ' With one to four rows selected, the first selected row moves down by the
                    ' number of rows added. With row 3 selected and the count going from 10 to 13,
                    ' iAdded is 3 and row 6 becomes selected. Any other selected rows stay as they
                    ' were, and larger selections are left alone.
                    If Records.dgvFax.SelectedRows.Count > 0 AndAlso Records.dgvFax.SelectedRows.Count < 5 Then
                        Dim iIndexRow As Integer = Records.dgvFax.SelectedRows(0).Index
                        Records.dgvFax.SelectedRows(0).Selected = False
                        iIndexRow += iAdded
                        If Records.dgvFax.RowCount > iIndexRow Then
                            Records.dgvFax.Rows(iIndexRow).Selected = True
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub m_Records_OnWantContactInfo() Handles m_Records.OnWantContactInfo
        tsbContactInfo_Click(Me, Nothing)
    End Sub
    Private Sub m_Records_OnWantViewFax() Handles m_Records.OnWantViewFax
        tsbViewFax_Click(Me, Nothing)
    End Sub

    ''' <summary>
    ''' The caption is always the English "Messages (n )", whatever the language. Row growth and the
    ''' selection shift follow the same rules as the fax handler.
    ''' </summary>
    Private Sub m_Records_OnCountCCChanged(iCount As Long) Handles m_Records.OnCountCCChanged
        Records.tbpCallCenter.Text = "Messages (" & iCount.ToString & " )"
        If Records.dgvCC.RowCount < iCount Then
            Try
                Dim iAdded As Integer = iCount - Records.dgvCC.RowCount
                Records.dgvCC.RowCount = iCount

                If iAdded > 0 Then
                    If Records.dgvCC.SelectedRows.Count > 0 AndAlso Records.dgvCC.SelectedRows.Count < 5 Then
                        Dim iIndexRow As Integer = Records.dgvCC.SelectedRows(0).Index
                        Records.dgvCC.SelectedRows(0).Selected = False
                        iIndexRow += iAdded
                        If Records.dgvCC.RowCount > iIndexRow Then
                            Records.dgvCC.Rows(iIndexRow).Selected = True
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Text after the first "(" in the tab caption is kept. With total 60, "All 50 Records (page
    ''' 1)" becomes "All 60 Records (page 1)", and a caption without "(" becomes "All 60 Records".
    ''' The caption uses iTotalCount, but the grid is sized to iCount.
    ''' </summary>
    Private Sub m_Records_OnCountChanged(iCount As Long, iTotalCount As Long) Handles m_Records.OnCountChanged
        Dim strList() As String = Records.tbgRecords.Text.Split("(")
        If strList.Length > 1 Then
            Records.tbgRecords.Text = "All " & iTotalCount.ToString & " Records (" & strList(1)
        Else
            Records.tbgRecords.Text = "All " & iTotalCount.ToString & " Records"
        End If

        If Records.dgv.RowCount < iCount Then
            Try
                Dim iAdded As Integer = iCount - Records.dgv.RowCount
                Records.dgv.RowCount = iCount
                ' Unlike the fax and call-center handlers, this one redraws the grid right after
                ' resizing it.
                Records.dgv.Refresh()

                If iAdded > 0 Then
                    If Records.dgv.SelectedRows.Count > 0 AndAlso Records.dgv.SelectedRows.Count < 5 Then
                        Dim iIndexRow As Integer = Records.dgv.SelectedRows(0).Index
                        Records.dgv.SelectedRows(0).Selected = False
                        iIndexRow += iAdded
                        If Records.dgv.RowCount > iIndexRow Then
                            Records.dgv.Rows(iIndexRow).Selected = True
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub m_Records_OnWantDelete() Handles m_Records.OnWantDelete
        tsbDelete_Click(Me, Nothing)
    End Sub

    Private Sub m_Records_OnSetToStereo() Handles m_Records.OnSetToStereo
        SetToStereoToolStripMenuItem_Click(Me, Nothing)
    End Sub
    ''' <summary>
    ''' A double-click on the fax tab opens the fax viewer instead of playing. Otherwise bGoldWav
    ''' chooses between the professional play handler and the plain play handler, and bEncrypted
    ''' chooses the encrypted variant of each, giving four possible targets.
    ''' </summary>
    Private Sub m_Records_OnWantPlay(bEncrypted As Boolean, bGoldWav As Boolean, bDBLClick As Boolean) Handles m_Records.OnWantPlay
        Try
            If m_Records.GetActiveTab() = enmRecordListTabs.Fax AndAlso bDBLClick Then
                tsbViewFax_Click(Me, Nothing)
            End If
        Catch ex As Exception

        End Try
        ' The active tab is read again and the fax double-click test is repeated, negated, so
        ' exactly one of the two paths runs.
        If Not (m_Records.GetActiveTab() = enmRecordListTabs.Fax AndAlso bDBLClick) Then
            If bGoldWav Then
                If bEncrypted Then
                    GPlayEncryptedToolStripMenuItem_Click(Me, Nothing)
                Else
                    tsbGPlay_Click(Me, Nothing)
                End If
            Else
                If bEncrypted Then
                    PlayEncryptedToolStripMenuItem_Click(Me, Nothing)
                Else
                    tsbWPlay_Click(Me, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub m_Records_OnWantProperties() Handles m_Records.OnWantProperties
        rbtnFileInfo_Click(Me, Nothing)
    End Sub

    Private Sub m_Records_OnWantSendTo() Handles m_Records.OnWantSendTo
        tsbSendTo_Click(Me, Nothing)
    End Sub

    ''' <summary>
    ''' A selection enables the send, play, properties, delete and contact items. Clearing the
    ''' selection disables those items and also ViewFax, which this method never enables.
    ''' </summary>
    Private Sub m_Records_Selectionchanged(bSelected As Boolean, type As EnumMdl.enmRecordListTabs) Handles m_Records.Selectionchanged
        If bSelected Then
            tsmiSendTo.Enabled = True
            tsmiWPlay.Enabled = True
            tsmiGPlay.Enabled = True

            tsmiSendTo.Enabled = True
            tsmiPropertise.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
            AddToPhoneBookToolStripMenuItem.Enabled = True
        Else
            tsmiSendTo.Enabled = False
            tsmiWPlay.Enabled = False
            tsmiGPlay.Enabled = False
            ViewFaxToolStripMenuItem.Enabled = False
            tsmiSendTo.Enabled = False
            tsmiPropertise.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            AddToPhoneBookToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The last three characters are replaced with "tif", so "a\b.wav" becomes "a\b.tif". Any
    ''' string shorter than three characters makes Remove throw.
    ''' </summary>
    Private Function GetTiffPath(ByVal s As String) As String
        s = s.Remove(s.Length - 3, 3)
        s &= "tif"
        Return s
    End Function

    Private Sub tsbInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbInfo.Click
        tsbInfo.DropDown.Show()
    End Sub
    ''' <summary>
    ''' The panel's visibility follows the menu item's Checked state, and that state is saved to the
    ''' settings. ChangeUI calls this to apply the stored state at startup.
    ''' </summary>
    Private Sub rchkWmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MediaPlayerToolStripMenuItem.Click
        pnlMediaPlayer.Visible = MediaPlayerToolStripMenuItem.Checked
        Try
            g_main.Setting.m_bShowMediaPlayer = pnlMediaPlayer.Visible
            g_main.Setting.SaveSetting(Nothing, True)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' tssStatus is visible only while the pointer is over the warning label; MouseLeave hides it
    ''' again.
    ''' </summary>
    Private Sub tssWarning_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles tssWarning.MouseHover
        tssStatus.Visible = True
    End Sub

    Private Sub tssWarning_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles tssWarning.MouseLeave
        tssStatus.Visible = False
    End Sub
    ''' <summary>
    ''' Start 0 is the newest page.
    ''' </summary>
    Private Sub tsbtnFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbtnFirst.Click
        RefreshRecords(0)
    End Sub

    Private Sub tsbtnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbtnUp.Click
        Dim iStart As Integer = Records.s_Vch.m_iStart - Records.s_Vch.m_iCount
        ' A negative start is clamped to 0. With start 10 and count 20, the first page is shown.
        If iStart < 0 Then iStart = 0
        RefreshRecords(iStart)
    End Sub

    ''' <summary>
    ''' Start is the record count minus the page size, so 95 records with 20 per page starts at 75
    ''' and shows the last 20. With fewer records than a page, the start falls back to 0.
    ''' </summary>
    Private Sub tsbtnLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbtnLast.Click
        Dim iStart As Integer = Records.s_Vch.RecordsCount() - Records.s_Vch.m_iCount
        If iStart > 0 Then
            RefreshRecords(iStart)
        Else
            RefreshRecords(0)
        End If
    End Sub

    ''' <summary>
    ''' The next page starts at start plus page size, so 40 + 20 = 60. The list refreshes only when
    ''' that start is below m_Records.m_count, so on the last page the button does nothing.
    ''' </summary>
    Private Sub tsbtnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbtnDown.Click
        Dim iStart As Integer = Records.s_Vch.m_iStart + Records.s_Vch.m_iCount
        If iStart < m_Records.m_count Then
            RefreshRecords(iStart)
        End If
    End Sub

    Private Sub txtCount_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtCount.KeyPress
        ' Only characters that IsNumeric accepts, and control keys such as Backspace, reach the
        ' text box. All others are marked handled and dropped.
        If Not IsNumeric(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' "Played" is set to 2 while a call plays and to 1 when playback stops. Cache errors are
    ''' ignored.
    ''' </summary>
    Private Sub TelsaMediaPlayerUC1_OnStartPlaying(ByVal sCallId As String, ByVal sPath As String)
        Try
            m_Records.UpdateCache(sCallId, enmRecordListTabs.Unknown, "Played", 2, "")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TelsaMediaPlayerUC1_OnStopPlaying(ByVal sCallId As String, ByVal sPath As String)
        Try
            m_Records.UpdateCache(sCallId, enmRecordListTabs.Unknown, "Played", 1, "")
        Catch ex As Exception

        End Try
    End Sub
#Region "File Focus Menu Playing"

    ''' <summary>
    ''' Play access is checked first, then the selected tab picks the routine. On the search tab,
    ''' dgvSearch's visibility chooses between record search results and call-center search results.
    ''' On the cartable tab, call-center play is used whenever the cartable call-center grid has any
    ''' rows, even if cartable records also exist.
    ''' </summary>
    Private Sub PlayEncryptedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayEncryptedToolStripMenuItem.Click
        Try
            If Not CheckAccess(enmSecurityAccessMod.Play, enmRecordListTabs.Unknown) Then Return

            If Records.tcMain.SelectedTab.Name = Records.tbgRecords.Name Then
                PlayW(True, enmRecordListTabs.AllRecords, True)
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbpCallCenter.Text Then
                PlayWCC(True)
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbSearchResult.Text Then
                If Records.dgvSearch.Visible = True Then
                    PlayW(True, enmRecordListTabs.RecordsSearchResult, True)
                Else
                    PlayWSearchCC(True)
                End If
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgFax.Text Then
                PlayW(True, enmRecordListTabs.Fax, True)
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgCartabl.Text Then
                If m_Records.dgvCartablsCC.RowCount > 0 Then
                    PlayWCC(True)
                Else
                    PlayW(True, enmRecordListTabs.CartablesRecords, True)
                End If

            End If


        Catch ex As Exception
            ShowError(ex.Message, "play in windows media player", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same tab dispatch as the encrypted handler but passes False for encryption.
    ''' </summary>
    Private Sub tsbWPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWPlay.Click
        Try
            If Not CheckAccess(enmSecurityAccessMod.Play, enmRecordListTabs.Unknown) Then Return
            If Records.tcMain.SelectedTab.Name = Records.tbgRecords.Name Then
                PlayW(False, enmRecordListTabs.AllRecords, True)
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbpCallCenter.Text Then
                PlayWCC(False)
            ElseIf Records.tcMain.SelectedTab.Text = Records.tbSearchResult.Text Then
                If Records.dgvSearch.Visible = True Then
                    PlayW(False, enmRecordListTabs.RecordsSearchResult, True)
                Else
                    PlayWSearchCC(False)
                End If

            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgFax.Text Then
                PlayW(False, enmRecordListTabs.Fax, True)

            ElseIf Records.tcMain.SelectedTab.Text = Records.tbgCartabl.Text Then

                If m_Records.dgvCartablsCC.RowCount > 0 Then
                    PlayWCC(False)
                Else
                    PlayW(False, enmRecordListTabs.CartablesRecords, True)
                End If

            End If


        Catch ex As Exception
            ShowError(ex.Message, "play in windows media player", enmLogState.Mediume)
        End Try
    End Sub


    ''' <summary>
    ''' Nothing happens without a selection in the active grid. Otherwise a new TCallCenterMessage
    ''' goes to GetTCC with the encryption flag and False as its third argument.
    ''' </summary>
    Private Sub PlayWCC(ByVal bEncrypt As Boolean)
        If Records.GetActiveDGV(enmRecordListTabs.Unknown).SelectedRows.Count > 0 Then
            Dim tcc As New TCallCenterMessage
            GetTCC(bEncrypt, tcc, False)
        End If
    End Sub


    ''' <summary>
    ''' Identical to PlayWCC except that it checks dgvSearchCC's selection instead of the active
    ''' grid's.
    ''' </summary>
    Private Sub PlayWSearchCC(ByVal bEncrypt As Boolean)
        If Records.dgvSearchCC.SelectedRows.Count > 0 Then
            Dim tcc As New TCallCenterMessage
            GetTCC(bEncrypt, tcc, False)
        End If
    End Sub

#End Region
End Class
