Option Compare Text

Imports System.Data.SqlClient
Imports EnumMdl
Imports FarsiLibrary.Utils
Imports MSISQL

Partial Public Class mdiRecordsList
    Inherits System.Windows.Forms.Form

    'Get call Info
#Region "GetCallInfo"
    Private Function GetTCC(ByVal bEncrypt As Boolean, ByRef tcm As TCallCenterMessage, Optional ByVal bInfo As Boolean = True) As Boolean

        Try


            Dim enmActiveTab = Records.GetActiveTab
            If enmActiveTab = enmRecordListTabs.CallCentersSearchResult Then
                If Records.dgvSearchCC.SelectedRows.Count = 0 Then Return False
                With Records.dgvSearchCC.SelectedRows(0)
                    tcm.m_bInTransfer = .Cells(13).Value
                    tcm.m_bIsInternal = .Cells(nHeader).Value
                    tcm.m_bIsNotanswered = .Cells(14).Value

                    tcm.m_sCo = IIf(IsDBNull(.Cells(1).Value), "", .Cells(1).Value)
                    tcm.m_sComment = .Cells(17).Value
                    tcm.m_iDirection = .Cells(7).Value
                    tcm.m_iDuration = IIf(.Cells(11).Tag Is Nothing, 0, .Cells(11).Tag)
                    tcm.m_iRelatedId = 0
                    tcm.m_iRing = .Cells(10).Value
                    tcm.m_sCallNumber = .Cells(8).Value
                    tcm.m_sCid = .Cells(9).Value
                    tcm.m_sExt = .Cells(6).Value
                    tcm.m_sName = .Cells(0).Value
                    tcm.m_sPalse = .Cells(16).Value
                    tcm.m_sPersianStartDate = .Cells(4).Value
                    tcm.m_sStartTime = .Cells(5).Value
                    tcm.m_sStartDate = .Cells(3).Value
                    tcm.m_sRawMessage = .Cells(2).Value.ToString.Replace(vbLf, "").Replace(vbCr, "")
                    tcm.m_iMessageId = Records.m_arSearchCC(.Index).Item(1)
                End With
            ElseIf enmActiveTab = enmRecordListTabs.CallCenter Then
                If Records.dgvCC.SelectedRows.Count = 0 Then Return False
                With Records.dgvCC.SelectedRows(0)
                    tcm.m_bInTransfer = .Cells(13).Value
                    tcm.m_bIsInternal = .Cells(nHeader).Value
                    tcm.m_bIsNotanswered = .Cells(14).Value

                    tcm.m_sCo = .Cells(1).Value
                    tcm.m_sComment = .Cells(17).Value
                    tcm.m_iDirection = .Cells(7).Value
                    tcm.m_iDuration = IIf(.Cells(11).Tag Is Nothing, 0, .Cells(11).Tag)
                    tcm.m_iRing = .Cells(10).Value
                    tcm.m_sCallNumber = .Cells(8).Value
                    tcm.m_sCid = .Cells(9).Value
                    tcm.m_sExt = .Cells(6).Value
                    tcm.m_sName = .Cells(0).Value
                    tcm.m_sPalse = .Cells(16).Value
                    tcm.m_sPersianStartDate = .Cells(4).Value
                    tcm.m_sStartTime = .Cells(5).Value
                    tcm.m_sStartDate = .Cells(3).Value
                    tcm.m_iMessageId = Records.m_arCC(.Index).Item(1)
                    tcm.m_sRawMessage = .Cells(2).Value.ToString.Replace(vbLf, "").Replace(vbCr, "")
                End With
            ElseIf enmActiveTab = enmRecordListTabs.CartablesCallCenter Then
                If Records.dgvCartablsCC.SelectedRows.Count = 0 Then Return False
                With Records.dgvCartablsCC.SelectedRows(0)
                    tcm.m_bInTransfer = .Cells(13).Value
                    tcm.m_bIsInternal = .Cells(nHeader).Value
                    tcm.m_bIsNotanswered = .Cells(14).Value
                    tcm.m_sCo = .Cells(1).Value
                    tcm.m_sComment = .Cells(17).Value
                    tcm.m_iDirection = .Cells(7).Value
                    tcm.m_iDuration = IIf(.Cells(11).Tag Is Nothing, 0, .Cells(11).Tag)
                    tcm.m_iRing = .Cells(10).Value
                    tcm.m_sCallNumber = .Cells(8).Value
                    tcm.m_sCid = .Cells(9).Value
                    tcm.m_sExt = .Cells(6).Value
                    tcm.m_sName = .Cells(0).Value
                    tcm.m_sPalse = .Cells(16).Value
                    tcm.m_sPersianStartDate = .Cells(4).Value
                    tcm.m_sStartTime = .Cells(5).Value
                    tcm.m_sStartDate = .Cells(3).Value
                    tcm.m_iMessageId = Records.m_arCartabls(.Index).Item("MessageId")
                    tcm.m_sRawMessage = .Cells(2).Value.ToString.Replace(vbLf, "").Replace(vbCr, "")
                End With
            End If
            If bInfo = False Then
                If tcm.m_bIsInternal = True Then
                    If g_main.Setting.iLanguage = enmLanguage.English_US Then
                        MsgBox("Internal To Internal doese not save.", MsgBoxStyle.Exclamation)
                    ElseIf g_main.Setting.iLanguage = enmLanguage.Farsi_Iran Then
                        MsgBox("داخلي به داخلي ضبط نمي شود", MsgBoxStyle.Exclamation)
                    End If
                End If
                MapperForm.Init(tcm, bEncrypt)
                MapperForm.Show()
                MapperForm.Activate()
                MapperForm.TopLevel = True
                MapperForm.WindowState = FormWindowState.Normal
            End If

            Return True
        Catch ex As Exception
            MsgBox("The Deccoding of callcenter record has not be completed and some information can not be fetched.", MsgBoxStyle.Exclamation)
        End Try

    End Function

#End Region

    'Show Records File Info
#Region "ShowFileInfo"
    Private Function GetActiveCallId() As String

        Try
            Dim enmActiveTab As enmRecordListTabs = m_Records.GetActiveTab()
            If enmActiveTab = enmRecordListTabs.AllRecords Then
                If Records.dgv.SelectedRows.Count = 0 Then
                    Return ""
                End If
                Return Records.m_ar(Records.dgv.SelectedRows(0).Index).Item(0).ToString()
            ElseIf enmActiveTab = enmRecordListTabs.CallCenter Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.CallCentersSearchResult Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.CartablesCallCenter Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.CartablesRecords Then
                If Records.dgvCartabls.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arCartabls(Records.dgvCartabls.SelectedRows(0).Index).Item(0).ToString()
            ElseIf enmActiveTab = enmRecordListTabs.Fax Then
                If Records.dgvFax.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arFax(Records.dgvFax.SelectedRows(0).Index).Item(0).ToString()
            ElseIf enmActiveTab = enmRecordListTabs.RecordsSearchResult Then
                If Records.dgvSearch.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arSearch(Records.dgvSearch.SelectedRows(0).Index).Item(0).ToString()
            End If
        Catch ex As Exception
            ShowError(ex.Message, " Get Active CallId", enmLogState.Mediume)
        End Try
        Return ""

    End Function
    Private Function GetActiveMessageId() As String

        Try
            Dim enmActiveTab As enmRecordListTabs = m_Records.GetActiveTab()
            If enmActiveTab = enmRecordListTabs.AllRecords Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.CallCenter Then
                If Records.dgvCC.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arCC(Records.dgvCC.SelectedRows(0).Index).Item("MessageId").ToString()
            ElseIf enmActiveTab = enmRecordListTabs.CallCentersSearchResult Then
                If Records.dgvSearchCC.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arSearchCC(Records.dgvSearchCC.SelectedRows(0).Index).Item("MessageId").ToString()
            ElseIf enmActiveTab = enmRecordListTabs.CartablesCallCenter Then
                If Records.dgvCartablsCC.SelectedRows.Count = 0 Then Return ""
                Return Records.m_arCartabls(Records.dgvCartablsCC.SelectedRows(0).Index).Item("MessageId").ToString()
            ElseIf enmActiveTab = enmRecordListTabs.CartablesRecords Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.Fax Then
                Return ""
            ElseIf enmActiveTab = enmRecordListTabs.RecordsSearchResult Then
                Return ""
            End If
        Catch ex As Exception
            ShowError(ex.Message, " Get Active MessageId", enmLogState.Mediume)
        End Try
        Return ""

    End Function

    Private Sub rbtnFileInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiPropertise.Click
        Dim strCallId As String = GetActiveCallId()
        If strCallId.Length > 1 Then
            If m_fileInfo Is Nothing Then m_fileInfo = New RenmeTro.clsRenmeTro
            m_fileInfo.Init(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, g_main.m_SimpleSecurityManager.m_UserInfo.sPassword, strCallId & "|" & g_main.Setting.strCallInfoTable)
            m_fileInfo.ActiveShow()
        Else
            strCallId = GetActiveMessageId()
            If strCallId.Length = 0 Then
            Else
                If m_ccinfo Is Nothing Then m_ccinfo = New Norvivex4SCallCenterInfo.clNorvivex4SCallCenterInfo
                m_ccinfo.Init(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, g_main.m_SimpleSecurityManager.m_UserInfo.sPassword, "Select MessageId From CallCenterMessage Where MessageId = " & strCallId)
                m_ccinfo.ActiveShow()
            End If
        End If
    End Sub


#End Region 'ShowFileInfo

    'Show Contact Information From CallRecord
#Region "ShowContactInfo"
    Private Sub tsbContactInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddToPhoneBookToolStripMenuItem.Click
        Dim strCallId As String = GetActiveCallId()

        If strCallId.Length > 0 Then
            Dim sql As Object = " select [CallId]" & _
                    "        ,[CallNumbers]" & _
                    "        ,[CallerID]" & _
                    "        ,[PalsNumber]" & _
                    "        ,[PRICallerID]" & _
                    "        ,[PRINumber]" & _
                    "        ,[PRISubscriber]" & _
                    "        ,[OfflineTone]" & _
                    "        ,[OfflineCid]" & _
                    "        ,[CallCenterTone]" & _
                    "        ,[CallCenterCid]" & _
                    "        ,[CallCenterSubscriber]" & _
                    "   from " & g_main.Setting.strCallInfoTable & " where CallId='" & strCallId.Replace("'", "''") & "'"
            Dim dt As New DataTable
            Dim sErr As String = ""
            If clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, sql, dt, sErr, "") Then
                Dim arrNumbers As New List(Of String)
                If dt.Rows.Count = 1 Then
                    If IsDBNull(dt.Rows(0).Item("CallNumbers")) = False Then arrNumbers.Add(dt.Rows(0).Item("CallNumbers"))
                    If IsDBNull(dt.Rows(0).Item("CallerID")) = False Then arrNumbers.Add(dt.Rows(0).Item("CallerID"))
                    If IsDBNull(dt.Rows(0).Item("PalsNumber")) = False Then arrNumbers.Add(dt.Rows(0).Item("PalsNumber"))
                    If IsDBNull(dt.Rows(0).Item("PRICallerID")) = False Then arrNumbers.Add(dt.Rows(0).Item("PRICallerID"))
                    If IsDBNull(dt.Rows(0).Item("PRINumber")) = False Then arrNumbers.Add(dt.Rows(0).Item("PRINumber"))
                    If IsDBNull(dt.Rows(0).Item("PRISubscriber")) = False Then arrNumbers.Add(dt.Rows(0).Item("PRISubscriber"))
                    If IsDBNull(dt.Rows(0).Item("OfflineTone")) = False Then arrNumbers.Add(dt.Rows(0).Item("OfflineTone"))
                    If IsDBNull(dt.Rows(0).Item("OfflineCid")) = False Then arrNumbers.Add(dt.Rows(0).Item("OfflineCid"))
                    If IsDBNull(dt.Rows(0).Item("CallCenterTone")) = False Then arrNumbers.Add(dt.Rows(0).Item("CallCenterTone"))
                    If IsDBNull(dt.Rows(0).Item("CallCenterCid")) = False Then arrNumbers.Add(dt.Rows(0).Item("CallCenterCid"))
                    If IsDBNull(dt.Rows(0).Item("CallCenterSubscriber")) = False Then arrNumbers.Add(dt.Rows(0).Item("CallCenterSubscriber"))
                    Dim frm As New Norvivex3CompanyPerson.frmCompanyPerson(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, g_main.m_SimpleSecurityManager.m_UserInfo.sPassword, arrNumbers)
                    frm.ShowDialog()
                End If
            End If
        End If
    End Sub
#End Region

    'Play Information
#Region "ShowPlayInfo"

    Private Sub PlayInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlayInfoToolStripMenuItem.Click
        Dim strCallId As String = GetActiveCallId()
        If strCallId.Length > 1 Then
            If m_fileInfo Is Nothing Then m_fileInfo = New RenmeTro.clsRenmeTro
            m_fileInfo.Init(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, g_main.m_SimpleSecurityManager.m_UserInfo.sPassword, strCallId & "|" & g_main.Setting.strCallInfoTable & "|PLAY")
            m_fileInfo.ActiveShow()
        Else
        End If
    End Sub

    Private Sub m_Records_OnWantPlayInfo() Handles m_Records.OnWantPlayInfo
        Call PlayInfoToolStripMenuItem_Click(Me, Nothing)
    End Sub

#End Region 'ShowPlayInfo

#Region "Search"
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        Try
            Dim nTab As enmRecordListTabs = m_Records.GetActiveTab()
            Select Case nTab
                Case enmRecordListTabs.AllRecords
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSRecordsList = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CallCenter
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CallCentersSearchResult
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CartablesRecords
                    GoTo SearchOk
                Case enmRecordListTabs.CartablesCallCenter
                    GoTo SearchOk
                Case enmRecordListTabs.Fax
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSFax = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.RecordsSearchResult
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSRecordsList = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.Unknown
SearchDenied:
                    If g_main.Setting.iLanguage = enmLanguage.English_US Then
                        MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                    Else
                        MsgBox("شما اجازه جستجو در اين سربرگ را نداريد", MsgBoxStyle.Exclamation)
                    End If
                    Exit Sub
SearchOk:
                    If nTab = enmRecordListTabs.CallCentersSearchResult Or nTab = enmRecordListTabs.CallCenter Then
                        tsbFindCC(Me, Nothing)
                    Else
                        tsbFind(Me, Nothing)
                    End If
                Case Else
                    GoTo SearchOk
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAdvSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvSearch.Click
        Try

            Dim nTab As enmRecordListTabs = m_Records.GetActiveTab()
            Select Case nTab
                Case enmRecordListTabs.AllRecords
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSRecordsList = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CallCenter
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CallCentersSearchResult
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSCC = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.CartablesRecords
                    GoTo SearchOk
                Case enmRecordListTabs.CartablesCallCenter
                    GoTo SearchOk
                Case enmRecordListTabs.Fax
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToSFax = True Then GoTo SearchOk Else GoTo SearchDenied
                Case enmRecordListTabs.RecordsSearchResult
                    GoTo SearchOk
                Case enmRecordListTabs.Unknown
SearchDenied:
                    If g_main.Setting.iLanguage = enmLanguage.English_US Then
                        MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                    Else
                        MsgBox("شما اجازه جستجو در اين سربرگ را نداريد", MsgBoxStyle.Exclamation)
                    End If
                    Exit Sub
SearchOk:
                    If nTab = enmRecordListTabs.CallCenter Then
                    Else
                        If AdvancedSearchForm.bwRefreshCards.IsBusy Then
                        ElseIf AdvancedSearchForm.tvFCard.Nodes.Count = 0 Then
                            AdvancedSearchForm.bwRefreshCards.RunWorkerAsync()
                        ElseIf AdvancedSearchForm.tvFCard.Nodes(0).Nodes.Count = 0 Then
                            AdvancedSearchForm.bwRefreshCards.RunWorkerAsync()
                        End If
                    End If
                    If nTab = enmRecordListTabs.CallCenter Or nTab = enmRecordListTabs.CallCentersSearchResult Then
                        If g_main.Setting.iLanguage = enmLanguage.English_US Then
                            AdvSearch(enmSearchTraget.CCGregorian, nTab)
                        Else
                            AdvSearch(enmSearchTraget.CCFarsi, nTab)
                        End If
                    Else
                        If g_main.Setting.iLanguage = enmLanguage.English_US Then
                            AdvSearch(enmSearchTraget.Gregorian, nTab)
                        Else
                            AdvSearch(enmSearchTraget.Farsi, nTab)
                        End If
                    End If
                Case Else
                    GoTo SearchOk
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Function proccesswhereCommand() As String
        Dim sSql As String = ""
        m_sAdvSearchDate = ""
        m_sAdvSearchItem = ""
        If Not tstxt.Text.Length = 0 And tstxt.Text <> "واژه جستجو" Then
            Dim sSearchTerm As String = ""
            If ((tstxt.Text.StartsWith("'")) And (tstxt.Text.EndsWith("'"))) Or (tstxt.Text.StartsWith("""") And (tstxt.Text.EndsWith(""""))) Then
                sSearchTerm = "'" & Mid(tstxt.Text, 2, Math.Max(0, tstxt.Text.Length - 2)).Replace("'", "''") & "'"
            Else
                sSearchTerm = "'%" & tstxt.Text.Replace("'", "''") & "%'"
            End If
            m_sAdvSearchItem = tstxt.Text
            sSql = " ( i.CallNumbers Like " & sSearchTerm & " or " & " i.Callerid Like " & sSearchTerm & "  or " & " i.CallCenterSubscriber Like " & sSearchTerm & " or " & " i.OfflineTone Like " & sSearchTerm & " or " & " i.OfflineCid Like " & sSearchTerm & " or " & " i.CallCenterTone Like " & sSearchTerm & " or " & " i.CallCenterCid Like " & sSearchTerm & " or " & " i.PhoneBookName Like  " & sSearchTerm & " ) "
        End If
        If Not fdp.Value Is Nothing Then

            If CType(fdp.Value.Value, System.DateTime).Subtract(New Date().MinValue).Days > 0 Then
                If sSql.Length > 0 Then
                    sSql &= " And "
                End If
                sSql &= " ( "
                sSql &= " i.StartSaveDataGregorian = " & fdp.Value.Value.Year.ToString & fdp.Value.Value.Month.ToString("00") & fdp.Value.Value.Day.ToString("00")
                sSql &= " )"
                Try
                    m_sAdvSearchDate = fdp.Value.Value.Year.ToString & fdp.Value.Value.Month.ToString("00") & fdp.Value.Value.Day.ToString("00")
                    m_sAdvSearchText = fdp.Text.Replace("/", "").Replace("\", "")
                Catch ex As Exception
                End Try
            End If
        End If
        Return sSql
    End Function

    Public Function proccessAllwhereCommand() As String
        Dim sTempSql As String = ""
        If Not Me.m_sAdvSearchItem.Length = 0 Then
            Dim sItem As String = m_sAdvSearchItem.Replace("'", "''")
            sTempSql = " ( i.CallNumbers Like '%" & sItem & "%' or i.Callerid  Like '%" & sItem & "%'  or i.CallCenterSubscriber Like '%" & sItem & "%' or i.OfflineTone Like '%" & sItem & "%' or i.OfflineCid Like '%" & sItem & "%' or i.CallCenterTone Like '%" & sItem & "%' or i.CallCenterCid Like '%" & sItem & "%' or i.PhoneBookName Like  '%" & sItem & "%' or i.[StartSaveTime] Like '%" & sItem & "%' or i.[WeekDay] Like '%" & sItem & "%' or i.[RingCount] Like '%" & sItem & "%' or i.[Mdc] Like '%" & sItem & "%' or i.[PalsNumber] Like '%" & sItem & "%' or i.[StartSaveDatePersian] Like '%" & sItem & "%' or i.[StartSaveDataGregorian] Like '%" & sItem & "%' or i.[Comment] Like '%" & sItem & "%' or i.[PRISubscriber] Like '%" & sItem & "%' or i.[Refrence] Like '%" & sItem & "%' )"

        End If
        If Me.m_sAdvSearchDate.Length > 0 Then
            If sTempSql.Length > 0 Then
                sTempSql &= " And "
            End If
            sTempSql &= " ( "
            sTempSql &= " i.StartSaveDataGregorian = " & m_sAdvSearchDate

            sTempSql &= " )"
        End If
        Return sTempSql

    End Function
#End Region


End Class
