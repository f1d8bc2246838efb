Option Compare Text
Imports System.Data.SqlClient
Imports System.ComponentModel

''' <summary>
''' The handlers of the advanced search window. Each search page builds a WHERE condition from its
''' controls and hands it to the search workers of the records window (bwSearch for the records,
''' bwSearchCC for the call-center messages), whose results show in the search tab. The records
''' condition names the call table as i, as the search bar's conditions do.
''' </summary>
Partial Public Class frmSearch

    ''' <summary>The designer state of the controls of each search page, as New search restores it.</summary>
    Private m_defaults As Dictionary(Of Control, Object)
    ''' <summary>True when the last search of this window was a call-center search.</summary>
    Private m_bLastCC As Boolean

#Region "Run the search"
    ''' <summary>
    ''' After a first search the user chooses: search in the current result (the conditions are
    ''' joined) or reset and search all records with the new conditions only.
    ''' </summary>
    Private Function JoinWithLastSearch(ByVal sWhere As String, ByVal bCC As Boolean) As String
        If Not bNotInitSeach OrElse m_bLastCC <> bCC OrElse sQuery Is Nothing OrElse sQuery.Length = 0 Then Return sWhere
        If m_resetOrsearch Is Nothing OrElse m_resetOrsearch.IsDisposed Then m_resetOrsearch = New frmResetOrSearch
        If m_resetOrsearch.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return sWhere
        If sWhere.Length = 0 Then Return sQuery
        Return " ( " & sQuery & " ) And ( " & sWhere & " ) "
    End Function

    Private Sub SearchRecords(ByVal sWhere As String)
        Try
            Dim r As frmRecords = g_main.m_mdi.Records
            sWhere = JoinWithLastSearch(sWhere, False)
            If r.bwSearch.IsBusy Then Return
            sQuery = sWhere
            m_bLastCC = False
            bNotInitSeach = True
            r.m_sAllWhere = sWhere
            r.bwSearch.RunWorkerAsync(sWhere)
            r.tcMain.SelectedTab = r.tbSearchResult
        Catch ex As Exception
            ShowError(ex.Message, "Advanced search", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub SearchCC(ByVal sWhere As String)
        Try
            Dim r As frmRecords = g_main.m_mdi.Records
            sWhere = JoinWithLastSearch(sWhere, True)
            If r.bwSearchCC.IsBusy Then Return
            sQuery = sWhere
            m_bLastCC = True
            bNotInitSeach = True
            r.bwSearchCC.RunWorkerAsync(sWhere)
            r.tcMain.SelectedTab = r.tbSearchResult
        Catch ex As Exception
            ShowError(ex.Message, "Advanced search", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub btnGSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGSearch.Click
        SearchRecords(GetGWhere())
    End Sub

    Private Sub btnFSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFSearch.Click
        SearchRecords(GetFWhere())
    End Sub

    Private Sub btnCCGSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCCGSearch.Click
        SearchCC(GetCCWhere(txtCCGName, txtCCGCo, txtCCGExt, txtCCGPhoneNumber, txtCCGCid, txtCCGRawMessages,
            If(dCCGDFrom.Checked, CType(dCCGDFrom.Value, Date?), Nothing), If(dCCGDTo.Checked, CType(dCCGDTo.Value, Date?), Nothing),
            dCCGTFrom.Checked AndAlso dCCGTTo.Checked, dCCGTFrom.Value, dCCGTTo.Value,
            nudCCGDurationFrom, nudCCGDurationTo, nudCCGRingfrom, nudCCGRingTo,
            chkCCGAll, chkCCGInComming, chkCCGOutComming, chkCCGMissed, chkCCGInternal, chkCCGTransfered))
    End Sub

    Private Sub btnCCFSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCCFSearch.Click
        Dim dFrom As Date? = Nothing
        Dim dTo As Date? = Nothing
        If rbCCG.Checked Then
            If dCCFGDFrom.Checked Then dFrom = dCCFGDFrom.Value
            If dCCFGDTo.Checked Then dTo = dCCFGDTo.Value
        Else
            dFrom = dCCFFDFrom.Value
            dTo = dCCFFDTo.Value
        End If
        SearchCC(GetCCWhere(txtCCFName, txtCCFCo, txtCCFExt, txtCCFPhoneNumber, txtCCFCid, txtCCFRawMessages,
            dFrom, dTo, True, dCCFFrom.Value, dCCFTo.Value,
            nudCCFDurationFrom, nudCCFDurationTo, nudCCFRingFrom, nudCCFRingTo,
            chkCCFAll, chkCCFInComming, chkCCFOutComming, chkCCFMissed, chkCCFInternal, chkCCFTransfered))
    End Sub

    ''' <summary>Enter in a field of a page runs that page's search.</summary>
    Private Sub Field_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _
        btnCCFSearch.KeyDown, chkCCFAll.KeyDown, chkCCFInComming.KeyDown, chkCCFInternal.KeyDown, chkCCFMissed.KeyDown,
        chkCCFOutComming.KeyDown, chkCCFTransfered.KeyDown, dCCFFrom.KeyDown, dCCFGDFrom.KeyDown, dCCFGDTo.KeyDown, dCCFTo.KeyDown,
        nudCCFDurationFrom.KeyDown, nudCCFDurationTo.KeyDown, nudCCFRingFrom.KeyDown, nudCCFRingTo.KeyDown, txtCCFCid.KeyDown,
        txtCCFCo.KeyDown, txtCCFExt.KeyDown, txtCCFName.KeyDown, txtCCFPhoneNumber.KeyDown, txtCCFRawMessages.KeyDown,
        nudCCGRingfrom.KeyDown,
        chkFAllCartables.KeyDown, chkFAllUsers.KeyDown, chkFLocks.KeyDown, chkFLogicallyDeleted.KeyDown, chkFNoCartable.KeyDown,
        chkFOnlyCartable.KeyDown, cmbFEndSaveMode.KeyDown, cmbFProtocol.KeyDown, cmbFStartSaveMode.KeyDown, cmbFSys.KeyDown,
        dFFDFrom.KeyDown, dFFDTo.KeyDown, dFGDFrom.KeyDown, dFGDTo.KeyDown, lvFCartables.KeyDown, lvFUsers.KeyDown,
        nudFPageFrom.KeyDown, nudFPageTo.KeyDown, rbFBothPlayed.KeyDown, rbFNotPlayed.KeyDown, rbFPlayed.KeyDown,
        chkGAll.KeyDown, chkGAllCartables.KeyDown, chkGInComming.KeyDown, chkGLock.KeyDown, chkGLogicDelete.KeyDown, chkGMissed.KeyDown,
        chkGNoCartables.KeyDown, chkGOnlyCartables.KeyDown, chkGOnlyFax.KeyDown, chkGOutComming.KeyDown, chkGallUsers.KeyDown,
        cmbGCchName.KeyDown, cmbGEndSaveMode.KeyDown, cmbGPchName.KeyDown, cmbGProtocol.KeyDown, cmbGStartSaveMode.KeyDown,
        cmbGSys.KeyDown, cmbGchPFName.KeyDown, dGFDFrom.KeyDown, dGFDTo.KeyDown, dGGDFrom.KeyDown, dGGDTo.KeyDown, dGTFrom.KeyDown,
        dGTTo.KeyDown, lvGCartables.KeyDown, lvGUsers.KeyDown, nudGDurationFrom.KeyDown, nudGDurationTo.KeyDown, nudGPageFrom.KeyDown,
        nudGPageTo.KeyDown, nudGRingFrom.KeyDown, nudGRingTo.KeyDown, rbGBothCid.KeyDown, rbGBothPlayed.KeyDown, rbGC.KeyDown,
        rbGCP.KeyDown, rbGDTMF.KeyDown, rbGF.KeyDown, rbGFSK.KeyDown, rbGG.KeyDown, rbGNotPlayed.KeyDown, rbGP.KeyDown,
        rbGPlayed.KeyDown, tvGCard.KeyDown, txtGRef.KeyDown, txtGSubs.KeyDown, txtGSubscriber.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        e.Handled = True
        Dim c As Control = CType(sender, Control)
        While c IsNot Nothing AndAlso Not TypeOf c Is TabPage
            c = c.Parent
        End While
        If c Is tbGR Then
            btnGSearch_Click(sender, e)
        ElseIf c Is tbFR Then
            btnFSearch_Click(sender, e)
        ElseIf c Is tbGCC Then
            btnCCGSearch_Click(sender, e)
        ElseIf c Is tbFCC Then
            btnCCFSearch_Click(sender, e)
        End If
    End Sub
#End Region

#Region "Conditions"
    Private Shared Function Q(ByVal s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private Shared Sub Add(ByVal w As List(Of String), ByVal s As String)
        If s IsNot Nothing AndAlso s.Length > 0 Then w.Add(" ( " & s & " ) ")
    End Sub

    Private Shared Function DateNum(ByVal d As Date) As String
        Return d.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function TimeNum(ByVal d As Date) As Integer
        Return d.Hour * 10000 + d.Minute * 100 + d.Second
    End Function

    ''' <summary>A date range on a yyyymmdd column; a missing end leaves that side open.</summary>
    Private Shared Function DateRange(ByVal sCol As String, ByVal dFrom As Date?, ByVal dTo As Date?) As String
        Dim s As String = ""
        If dFrom.HasValue Then s = sCol & " >= " & DateNum(dFrom.Value)
        If dTo.HasValue Then s &= IIf(s.Length > 0, " And ", "") & sCol & " <= " & DateNum(dTo.Value)
        Return s
    End Function

    ''' <summary>A time range on a hhmmss column; equal times mean the whole day.</summary>
    Private Shared Function TimeRange(ByVal sCol As String, ByVal tFrom As Date, ByVal tTo As Date) As String
        If TimeNum(tFrom) = TimeNum(tTo) Then Return ""
        Return sCol & " Between " & TimeNum(tFrom) & " And " & TimeNum(tTo)
    End Function

    ''' <summary>A range of numbers; a bound of 0 or less (the boxes' 0 and -1) leaves that side open.</summary>
    Private Shared Function NumRange(ByVal sCol As String, ByVal nFrom As Decimal, ByVal nTo As Decimal) As String
        Dim s As String = ""
        If nFrom > 0 Then s = sCol & " >= " & CLng(nFrom)
        If nTo > 0 Then s &= IIf(s.Length > 0, " And ", "") & sCol & " <= " & CLng(nTo)
        Return s
    End Function

    ''' <summary>The text matched in any of the columns: equal, starting with, or containing.</summary>
    Private Shared Function TextIn(ByVal sText As String, ByVal cols() As String, ByVal bPrecise As Boolean, ByVal bStart As Boolean) As String
        sText = sText.Trim
        If sText.Length = 0 Then Return ""
        Dim sVal As String
        Dim sOp As String = " Like "
        If bPrecise Then
            sVal = Q(sText) : sOp = " = "
        ElseIf bStart Then
            sVal = Q(sText & "%")
        Else
            sVal = Q("%" & sText & "%")
        End If
        Dim s As String = ""
        For Each c As String In cols
            s &= IIf(s.Length > 0, " or ", "") & c & sOp & sVal
        Next
        Return s
    End Function

    Private Shared ReadOnly s_NumberCols() As String = {"i.CallNumbers", "i.CallerID", "i.OfflineTone", "i.OfflineCid", "i.CallCenterTone", "i.CallCenterCid", "i.PRICallerID", "i.PRINumber"}

    ''' <summary>Call types: 17 incoming, 32 outgoing, 16 missed (as the records list names them).</summary>
    Private Shared Function CallTypes(ByVal bAll As Boolean, ByVal bIn As Boolean, ByVal bOut As Boolean, ByVal bMissed As Boolean, Optional ByVal bOutMissed As Boolean = False) As String
        If bAll Then Return ""
        Dim s As String = ""
        If bIn Then s &= IIf(s.Length > 0, " or ", "") & "i.CallType = 17"
        If bOut Then s &= IIf(s.Length > 0, " or ", "") & "i.CallType = 32"
        If bMissed Then s &= IIf(s.Length > 0, " or ", "") & "i.CallType = 16"
        If bOutMissed Then s &= IIf(s.Length > 0, " or ", "") & "( i.CallType = 32 And i.Duration = 0 )"
        If s.Length = 0 Then Return "1 = 0"
        Return s
    End Function

    ''' <summary>The save mode of a combo (ManualSave 1, Scheduling 2, ... CID 32, UNKNOWN 0, All none).</summary>
    Private Shared Function SaveMode(ByVal sCol As String, ByVal cmb As ComboBox) As String
        Dim i As Integer = cmb.SelectedIndex
        If i < 0 OrElse i >= 7 Then Return ""
        If i = 6 Then Return sCol & " = 0"
        Return sCol & " = " & (1 << i)
    End Function

    Private Shared Function CidType(ByVal rbDTMF As RadioButton, ByVal rbFSK As RadioButton) As String
        If rbDTMF.Checked Then Return "i.CallerIDType = 1"
        If rbFSK.Checked Then Return "i.CallerIDType = 2"
        Return ""
    End Function

    Private Shared Function CommentCond(ByVal rbContain As RadioButton, ByVal rbBlank As RadioButton, ByVal rbNoBlank As RadioButton, ByVal txt As TextBox) As String
        If rbBlank.Checked Then Return "i.Comment is null or len(i.Comment) = 0"
        If rbNoBlank.Checked Then Return "len(i.Comment) > 0"
        If rbContain.Checked AndAlso txt.Text.Trim.Length > 0 Then Return "i.Comment Like " & Q("%" & txt.Text.Trim & "%")
        Return ""
    End Function

    Private Shared Function FaxCond(ByVal chkOnly As CheckBox, ByVal nFrom As NumericUpDown, ByVal nTo As NumericUpDown) As String
        If Not chkOnly.Checked Then Return ""
        Dim s As String = "not ( i.FaxId is null Or len(i.FaxId) < 3 )"
        Dim sPages As String = NumRange("PageNo", nFrom.Value, nTo.Value)
        If sPages.Length > 0 Then s &= " And i.FaxID In ( Select FaxID From OfflineFax Where " & sPages & " )"
        Return s
    End Function

    ''' <summary>Locks, no cartable, or only the checked cartables.</summary>
    Private Shared Function CartableCond(ByVal chkLock As CheckBox, ByVal chkNo As CheckBox, ByVal chkOnly As CheckBox, ByVal lv As ListView) As String
        Dim w As New List(Of String)
        If chkLock.Checked Then Add(w, "i.PlayLock = 1")
        If chkNo.Checked Then Add(w, "i.SecurityCartablID is null or len(i.SecurityCartablID) = 0")
        If chkOnly.Checked Then
            Dim s As String = ""
            If lv.CheckedItems.Count < lv.Items.Count Then
                For Each it As ListViewItem In lv.CheckedItems
                    s &= IIf(s.Length > 0, " or ", "") & "CHARINDEX(" & Q("|" & it.Tag.ToString & "|") & ", i.SecurityCartablId, 0) > 0"
                Next
                If s.Length = 0 Then s = "1 = 0"
            Else
                s = "len(i.SecurityCartablID) > 0"
            End If
            Add(w, s)
        End If
        Return String.Join(" And ", w.ToArray)
    End Function

    ''' <summary>Played or not; played by the checked users and on the chosen system.</summary>
    Private Shared Function PlayedCond(ByVal rbPlayed As RadioButton, ByVal rbNotPlayed As RadioButton, ByVal lv As ListView, ByVal cmbSys As ComboBox) As String
        If rbNotPlayed.Checked Then Return "i.Played = 0"
        If Not rbPlayed.Checked Then Return ""
        Dim s As String = "i.Played = 1"
        If lv.Items.Count > 0 AndAlso lv.CheckedItems.Count < lv.Items.Count Then
            Dim ids As String = ""
            For Each it As ListViewItem In lv.CheckedItems
                ids &= IIf(ids.Length > 0, ",", "") & CInt(it.Tag)
            Next
            If ids.Length = 0 Then Return "1 = 0"
            s &= " And i.CallID In ( Select CallID From tblPlayLog Where iUserId In (" & ids & ") )"
        End If
        If cmbSys.SelectedIndex > 0 Then s &= " And i.CallID In ( Select CallID From tblPlayLog Where chSystemUserName = " & Q(cmbSys.Text) & " )"
        Return s
    End Function

    ''' <summary>The checked channels of the cards tree; nothing when all are checked or the tree is empty.</summary>
    Private Shared Function ChannelCond(ByVal tv As TreeView) As String
        Dim ids As String = ""
        Dim nAll As Integer = 0
        For Each sn As TreeNode In tv.Nodes
            For Each cn As TreeNode In sn.Nodes
                For Each chn As TreeNode In cn.Nodes
                    nAll += 1
                    If chn.Checked Then ids &= IIf(ids.Length > 0, ",", "") & CInt(chn.Tag)
                Next
            Next
        Next
        If nAll = 0 OrElse ids.Split(","c).Length = nAll AndAlso ids.Length > 0 Then Return ""
        If ids.Length = 0 Then Return "1 = 0"
        Return "i.ChannelID In (" & ids & ")"
    End Function

    ''' <summary>The contact fields: company name, person name and last name, as the kind allows.</summary>
    Private Shared Function ContactCond(ByVal rbC As RadioButton, ByVal rbP As RadioButton, ByVal cmbCo As ComboBox, ByVal cmbFName As ComboBox, ByVal cmbLName As ComboBox) As String
        Dim w As New List(Of String)
        If Not rbP.Checked AndAlso cmbCo.Text.Trim.Length > 0 Then Add(w, "i.PhoneBookName Like " & Q("%" & cmbCo.Text.Trim & "%"))
        If Not rbC.Checked Then
            If cmbFName.Text.Trim.Length > 0 Then Add(w, "i.PhoneBookName Like " & Q("%" & cmbFName.Text.Trim & "%"))
            If cmbLName.Text.Trim.Length > 0 Then Add(w, "i.PhoneBookName Like " & Q("%" & cmbLName.Text.Trim & "%"))
        End If
        Return String.Join(" And ", w.ToArray)
    End Function

    ''' <summary>The condition of the records page with Gregorian labels (G).</summary>
    Private Function GetGWhere() As String
        Dim w As New List(Of String)
        Add(w, TextIn(txtGPhoneNumber.Text, s_NumberCols, rbGTelPresice.Checked, rbGTelStartWith.Checked))
        Add(w, TextIn(txtGSubs.Text, New String() {"i.PRISubscriber", "i.CallCenterSubscriber"}, False, False))
        Add(w, TextIn(txtGSubscriber.Text, New String() {"i.CallCenterSubscriber"}, False, False))
        Add(w, TextIn(txtGRef.Text, New String() {"i.Refrence"}, False, False))
        Add(w, CallTypes(chkGAll.Checked, chkGInComming.Checked, chkGOutComming.Checked, chkGMissed.Checked))
        If rbGG.Checked Then
            Add(w, DateRange("i.StartSaveDataGregorian", dGGDFrom.Value, dGGDTo.Value))
        Else
            Add(w, DateRange("i.StartSaveDataGregorian", dGFDFrom.Value, dGFDTo.Value))
        End If
        Add(w, TimeRange("i.StartSaveTime", dGTFrom.Value, dGTTo.Value))
        Add(w, NumRange("i.Duration", nudGDurationFrom.Value, nudGDurationTo.Value))
        Add(w, NumRange("i.RingCount", nudGRingFrom.Value, nudGRingTo.Value))
        Add(w, CidType(rbGDTMF, rbGFSK))
        Add(w, SaveMode("i.StartSaveMode", cmbGStartSaveMode))
        Add(w, SaveMode("i.EndSaveMode", cmbGEndSaveMode))
        Add(w, CommentCond(rbGContain, rbGBlank, rbGNoBlank, txtGComment))
        Add(w, FaxCond(chkGOnlyFax, nudGPageFrom, nudGPageTo))
        Add(w, CartableCond(chkGLock, chkGNoCartables, chkGOnlyCartables, lvGCartables))
        Add(w, PlayedCond(rbGPlayed, rbGNotPlayed, lvGUsers, cmbGSys))
        If chkGLogicDelete.Checked Then Add(w, "i.IsDeleted = 1")
        Add(w, ChannelCond(tvGCard))
        Add(w, ContactCond(rbGC, rbGP, cmbGCchName, cmbGchPFName, cmbGPchName))
        Return String.Join(" And ", w.ToArray)
    End Function

    ''' <summary>The condition of the records page with Persian labels (F): the numbers of its list.</summary>
    Private Function GetFWhere() As String
        Dim w As New List(Of String)
        Dim cols As New List(Of String)
        If chkFInNum.Checked Then cols.AddRange(s_NumberCols)
        If chkFInCC.Checked Then cols.AddRange(New String() {"i.CallCenterTone", "i.CallCenterCid", "i.CallCenterSubscriber"})
        Dim sNums As String = ""
        For Each row As DataGridViewRow In dgv.Rows
            If row.IsNewRow OrElse row.Cells(0).Value Is Nothing Then Continue For
            Dim s As String = TextIn(row.Cells(0).Value.ToString, cols.ToArray, rbFTelPrecise.Checked, rbFTelStartWith.Checked)
            If s.Length > 0 Then sNums &= IIf(sNums.Length > 0, " or ", "") & s
        Next
        Add(w, sNums)
        Add(w, CallTypes(chkFAll.Checked, chkFInComming.Checked, chkFOutComming.Checked, chkFIncommingMissed.Checked, chkFOutgoingMissed.Checked))
        If Not chkAllDate.Checked Then
            If rbFG.Checked Then
                Add(w, DateRange("i.StartSaveDataGregorian", dFGDFrom.Value, dFGDTo.Value))
            Else
                Add(w, DateRange("i.StartSaveDataGregorian", dFFDFrom.Value, dFFDTo.Value))
            End If
        End If
        If Not chkAllTime.Checked Then Add(w, TimeRange("i.StartSaveTime", dFTFrom.Value, dFTTo.Value))
        Add(w, NumRange("i.Duration", nudFDurationFrom.Value, nudFDurationTo.Value))
        Add(w, NumRange("i.RingCount", nudFRingFrom.Value, nudFRingTo.Value))
        Add(w, CidType(rbFDTMF, rbFFSK))
        Add(w, SaveMode("i.StartSaveMode", cmbFStartSaveMode))
        Add(w, SaveMode("i.EndSaveMode", cmbFEndSaveMode))
        Add(w, CommentCond(rbFContain, rbFBlank, rbFNoBlank, txtFComment))
        Add(w, FaxCond(chkFOnlyFax, nudFPageFrom, nudFPageTo))
        Add(w, CartableCond(chkFLocks, chkFNoCartable, chkFOnlyCartable, lvFCartables))
        Add(w, PlayedCond(rbFPlayed, rbFNotPlayed, lvFUsers, cmbFSys))
        If chkFLogicallyDeleted.Checked Then Add(w, "i.IsDeleted = 1")
        If Not chkAllChannels.Checked Then Add(w, ChannelCond(tvFCard))
        Add(w, ContactCond(rbFC, rbFP, cmbFCchName, cmbFchPFName, cmbFPchName))
        Return String.Join(" And ", w.ToArray)
    End Function

    ''' <summary>
    ''' The condition of a call-center page on CallCenterMessage. Directions: incoming (0, answered),
    ''' missed (0, not answered), outgoing (1), internal and transferred.
    ''' </summary>
    Private Shared Function GetCCWhere(ByVal txtName As TextBox, ByVal txtCo As TextBox, ByVal txtExt As TextBox, ByVal txtPhone As TextBox,
                                       ByVal txtCid As TextBox, ByVal txtRaw As TextBox, ByVal dFrom As Date?, ByVal dTo As Date?,
                                       ByVal bTime As Boolean, ByVal tFrom As Date, ByVal tTo As Date,
                                       ByVal nDurFrom As NumericUpDown, ByVal nDurTo As NumericUpDown, ByVal nRingFrom As NumericUpDown, ByVal nRingTo As NumericUpDown,
                                       ByVal chkAll As CheckBox, ByVal chkIn As CheckBox, ByVal chkOut As CheckBox, ByVal chkMissed As CheckBox,
                                       ByVal chkInternal As CheckBox, ByVal chkTransfer As CheckBox) As String
        Dim w As New List(Of String)
        Add(w, TextIn(txtName.Text, New String() {"PhoneBookName"}, False, False))
        Add(w, TextIn(txtCo.Text, New String() {"Co"}, False, False))
        Add(w, TextIn(txtExt.Text, New String() {"Ext"}, False, False))
        Add(w, TextIn(txtPhone.Text, New String() {"CallNumber"}, False, False))
        Add(w, TextIn(txtCid.Text, New String() {"CallerID"}, False, False))
        Add(w, TextIn(txtRaw.Text, New String() {"RawMessage"}, False, False))
        Add(w, DateRange("StartDate", dFrom, dTo))
        If bTime Then Add(w, TimeRange("StartTime", tFrom, tTo))
        Add(w, NumRange("Duration", nDurFrom.Value, nDurTo.Value))
        Add(w, NumRange("Ring", nRingFrom.Value, nRingTo.Value))
        If Not chkAll.Checked Then
            Dim s As String = ""
            If chkIn.Checked Then s &= IIf(s.Length > 0, " or ", "") & "( Direction = 0 And ( IsNotAnswer = 0 or IsNotAnswer is null ) )"
            If chkMissed.Checked Then s &= IIf(s.Length > 0, " or ", "") & "( Direction = 0 And IsNotAnswer = 1 )"
            If chkOut.Checked Then s &= IIf(s.Length > 0, " or ", "") & "Direction = 1"
            If chkInternal.Checked Then s &= IIf(s.Length > 0, " or ", "") & "IsInternal = 1"
            If chkTransfer.Checked Then s &= IIf(s.Length > 0, " or ", "") & "IsTransfer = 1"
            Add(w, IIf(s.Length = 0, "1 = 0", s))
        End If
        Return String.Join(" And ", w.ToArray)
    End Function
#End Region

#Region "New search"
    ''' <summary>Keeps the designer state of every field of the search pages (once).</summary>
    Private Sub KeepDefaults()
        If m_defaults IsNot Nothing Then Return
        m_defaults = New Dictionary(Of Control, Object)
        For Each p As TabPage In tbSearch.TabPages
            KeepDefaults(p)
        Next
    End Sub

    Private Sub KeepDefaults(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox Then
                m_defaults(c) = c.Text
            ElseIf TypeOf c Is CheckBox Then
                m_defaults(c) = CType(c, CheckBox).Checked
            ElseIf TypeOf c Is RadioButton Then
                m_defaults(c) = CType(c, RadioButton).Checked
            ElseIf TypeOf c Is NumericUpDown Then
                m_defaults(c) = CType(c, NumericUpDown).Value
            ElseIf TypeOf c Is DateTimePicker Then
                m_defaults(c) = CType(c, DateTimePicker).Checked
            End If
            If c.HasChildren Then KeepDefaults(c)
        Next
    End Sub

    ''' <summary>Puts the fields of a page back as they first were; the next search starts afresh.</summary>
    Private Sub ResetPage(ByVal page As TabPage)
        KeepDefaults()
        ResetFields(page)
        bNotInitSeach = False
        sQuery = ""
    End Sub

    Private Sub ResetFields(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If m_defaults.ContainsKey(c) Then
                Dim o As Object = m_defaults(c)
                If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox Then
                    c.Text = o
                ElseIf TypeOf c Is CheckBox Then
                    CType(c, CheckBox).Checked = o
                ElseIf TypeOf c Is RadioButton Then
                    CType(c, RadioButton).Checked = o
                ElseIf TypeOf c Is NumericUpDown Then
                    CType(c, NumericUpDown).Value = o
                ElseIf TypeOf c Is DateTimePicker Then
                    CType(c, DateTimePicker).Checked = o
                End If
            End If
            If TypeOf c Is DataGridView Then CType(c, DataGridView).Rows.Clear()
            If c.HasChildren Then ResetFields(c)
        Next
    End Sub

    Private Sub btnCCFNewSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCCFNewSearch.Click
        ResetPage(tbFCC)
    End Sub

    Private Sub btnCCGNewSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCCGNewSearch.Click
        ResetPage(tbGCC)
    End Sub

    Private Sub btnGNewSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGNewSearch.Click
        ResetPage(tbGR)
    End Sub

    Private Sub btnFNewSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFNewSearch.Click
        ResetPage(tbFR)
    End Sub
#End Region

#Region "Check box groups"
    ''' <summary>"All" checks or clears the call types; a call type sets "All" when every type is checked.</summary>
    Private Sub chkGAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGAll.Click
        chkGInComming.Checked = chkGAll.Checked
        chkGOutComming.Checked = chkGAll.Checked
        chkGMissed.Checked = chkGAll.Checked
    End Sub

    Private Sub chkGType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGInComming.Click, chkGOutComming.Click, chkGMissed.Click
        chkGAll.Checked = chkGInComming.Checked AndAlso chkGOutComming.Checked AndAlso chkGMissed.Checked
    End Sub

    Private Sub chkCCFAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkCCFAll.Click
        chkCCFInComming.Checked = chkCCFAll.Checked
        chkCCFOutComming.Checked = chkCCFAll.Checked
        chkCCFMissed.Checked = chkCCFAll.Checked
        chkCCFInternal.Checked = chkCCFAll.Checked
        chkCCFTransfered.Checked = chkCCFAll.Checked
    End Sub

    Private Sub chkCCFType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkCCFInComming.Click, chkCCFOutComming.Click, chkCCFMissed.Click, chkCCFInternal.Click, chkCCFTransfered.Click
        chkCCFAll.Checked = chkCCFInComming.Checked AndAlso chkCCFOutComming.Checked AndAlso chkCCFMissed.Checked AndAlso chkCCFInternal.Checked AndAlso chkCCFTransfered.Checked
    End Sub

    Private Shared Sub CheckAll(ByVal lv As ListView, ByVal b As Boolean)
        For Each it As ListViewItem In lv.Items
            it.Checked = b
        Next
    End Sub

    Private Sub chkGAllCartables_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGAllCartables.Click
        CheckAll(lvGCartables, chkGAllCartables.Checked)
    End Sub

    Private Sub chkFAllCartables_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkFAllCartables.Click
        CheckAll(lvFCartables, chkFAllCartables.Checked)
    End Sub

    Private Sub chkGallUsers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGallUsers.Click
        CheckAll(lvGUsers, chkGallUsers.Checked)
    End Sub

    Private Sub chkFAllUsers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkFAllUsers.Click
        CheckAll(lvFUsers, chkFAllUsers.Checked)
    End Sub

    ''' <summary>The cartables the user may read, listed once with their ids as tags.</summary>
    Private Shared Sub FillCartables(ByVal lv As ListView)
        If lv.Items.Count > 0 Then Return
        Dim dt As New DataTable
        Dim sErr As String = ""
        Dim sAccess As String = clsCartablsVirtualCache.GetCartablAccessID()
        If Not clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, "SELECT ID, CartableName FROM SecurityCartable" & IIf(sAccess.Length > 0, " Where " & sAccess, ""), dt, sErr, "") Then Return
        For Each row As DataRow In dt.Rows
            Dim it As ListViewItem = lv.Items.Add(clsSecurityCartabls.GetUTF8(row("CartableName").ToString))
            it.Tag = row("ID").ToString
            it.Checked = True
        Next
    End Sub

    ''' <summary>Only cartables opens the list of cartables; it and "no cartable" exclude each other.</summary>
    Private Sub chkGOnlyCartables_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGOnlyCartables.CheckedChanged
        lvGCartables.Enabled = chkGOnlyCartables.Checked
        chkGAllCartables.Enabled = chkGOnlyCartables.Checked
        If Not chkGOnlyCartables.Checked Then Return
        chkGNoCartables.Checked = False
        chkGLock.Checked = False
        FillCartables(lvGCartables)
        chkGAllCartables.Checked = lvGCartables.CheckedItems.Count = lvGCartables.Items.Count
    End Sub

    Private Sub chkGNoCartables_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGNoCartables.Click
        If Not chkGNoCartables.Checked Then Return
        chkGOnlyCartables.Checked = False
        chkGLock.Checked = False
    End Sub

    Private Sub chkGLock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGLock.Click
        If Not chkGLock.Checked Then Return
        chkGOnlyCartables.Checked = False
        chkGNoCartables.Checked = False
    End Sub

    Private Sub chkFOnlyCartable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFOnlyCartable.CheckedChanged
        lvFCartables.Enabled = chkFOnlyCartable.Checked
        chkFAllCartables.Enabled = chkFOnlyCartable.Checked
        If Not chkFOnlyCartable.Checked Then Return
        chkFNoCartable.Checked = False
        FillCartables(lvFCartables)
        chkFAllCartables.Checked = lvFCartables.CheckedItems.Count = lvFCartables.Items.Count
    End Sub

    Private Sub chkFNoCartable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkFNoCartable.Click
        If chkFNoCartable.Checked Then chkFOnlyCartable.Checked = False
    End Sub

    Private Sub chkGOnlyFax_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGOnlyFax.CheckedChanged
        pnlGFax.Enabled = chkGOnlyFax.Checked
    End Sub

    Private Sub rbGDate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbGG.CheckedChanged, rbGF.CheckedChanged
        pnlGG.Enabled = rbGG.Checked
        pnlGF.Enabled = rbGF.Checked
    End Sub

    Private Sub rbFDate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbFF.CheckedChanged, rbFG.CheckedChanged
        pnlFF.Enabled = rbFF.Checked
        pnlFG.Enabled = rbFG.Checked
    End Sub

    ''' <summary>Played opens the users and the system names (loaded once by bwUsers).</summary>
    Private Sub rbGPlayed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbGPlayed.Click, rbGNotPlayed.Click, rbGBothPlayed.Click
        lvGUsers.Enabled = rbGPlayed.Checked
        chkGallUsers.Enabled = rbGPlayed.Checked
        cmbGSys.Enabled = rbGPlayed.Checked
        If rbGPlayed.Checked AndAlso lvGUsers.Items.Count = 0 AndAlso Not bwUsers.IsBusy Then bwUsers.RunWorkerAsync()
    End Sub

    Private Sub rbFPlayed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbFPlayed.Click, rbFNotPlayed.Click, rbFBothPlayed.Click
        lvFUsers.Enabled = rbFPlayed.Checked
        chkFAllUsers.Enabled = rbFPlayed.Checked
        cmbFSys.Enabled = rbFPlayed.Checked
        If rbFPlayed.Checked AndAlso lvFUsers.Items.Count = 0 AndAlso Not bwUsers.IsBusy Then bwUsers.RunWorkerAsync()
    End Sub
#End Region

#Region "Workers"
    ''' <summary>The servers, cards and channels that have calls, as clsVirtualCache lists them.</summary>
    Private Sub bwRefreshCards_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bwRefreshCards.DoWork
        Dim v As New clsVirtualCache
        v.RefreshCards()
        e.Result = v
    End Sub

    Private Sub bwRefreshCards_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwRefreshCards.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ShowError(e.Error.Message, "Refresh cards", enmLogState.Mediume)
            Return
        End If
        FillCards(tvGCard, e.Result)
        FillCards(tvFCard, e.Result)
    End Sub

    ''' <summary>
    ''' Server nodes (tag: server id), card nodes (tag: card number) and channel nodes (tag: channel
    ''' id) from the lists "name|", "1|2|~" and "5~A~6~B~|7~C~|^" of clsVirtualCache.RefreshCards.
    ''' </summary>
    Private Shared Sub FillCards(ByVal tv As TreeView, ByVal v As clsVirtualCache)
        tv.BeginUpdate()
        tv.Nodes.Clear()
        Dim names() As String = (v.m_sServerInfo & "").Split("|"c)
        Dim ids() As String = (v.m_sServerId & "").Split("|"c)
        Dim cards() As String = (v.m_sCardsInfo & "").Split("~"c)
        Dim channels() As String = (v.m_sChannelInfo & "").Split("^"c)
        For i As Integer = 0 To ids.Length - 1
            If ids(i).Length = 0 Then Continue For
            Dim sn As TreeNode = tv.Nodes.Add(names(i))
            sn.Tag = ids(i) : sn.Checked = True : sn.ImageIndex = 0 : sn.SelectedImageIndex = 0
            If i >= cards.Length Then Continue For
            Dim cardNums() As String = cards(i).Split("|"c)
            Dim cardChannels() As String = If(i < channels.Length, channels(i), "").Split("|"c)
            For j As Integer = 0 To cardNums.Length - 1
                If cardNums(j).Length = 0 Then Continue For
                Dim cn As TreeNode = sn.Nodes.Add(cardNums(j))
                cn.Tag = cardNums(j) : cn.Checked = True : cn.ImageIndex = 2 : cn.SelectedImageIndex = 2
                If j >= cardChannels.Length Then Continue For
                Dim parts() As String = cardChannels(j).Split("~"c)
                For k As Integer = 0 To parts.Length - 2 Step 2
                    Dim chn As TreeNode = cn.Nodes.Add(parts(k + 1))
                    chn.Tag = parts(k) : chn.Checked = True : chn.ImageIndex = 3 : chn.SelectedImageIndex = 3
                Next
            Next
        Next
        tv.ExpandAll()
        tv.EndUpdate()
    End Sub

    ''' <summary>The contacts of the phone book: company names, person names and last names.</summary>
    Private Sub bwRefreshContact_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bwRefreshContact.DoWork
        Dim dt As New DataTable
        Dim sErr As String = ""
        If Not clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, "SELECT chName, chPFName, bC FROM tblIMS_CompanyPerson WHERE bDelete = 0 Or bDelete is null", dt, sErr, "") Then
            Throw New Exception(sErr)
        End If
        e.Result = dt
    End Sub

    Private Sub bwRefreshContact_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwRefreshContact.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ShowError(e.Error.Message, "Refresh contacts", enmLogState.Mediume)
            Return
        End If
        For Each cmb As ComboBox In New ComboBox() {cmbGCchName, cmbGchPFName, cmbGPchName, cmbFCchName, cmbFchPFName, cmbFPchName}
            cmb.Items.Clear()
        Next
        For Each row As DataRow In CType(e.Result, DataTable).Rows
            Dim bCompany As Boolean = IsDBNull(row("bC")) OrElse CBool(row("bC"))
            If bCompany Then
                AddName(row("chName"), cmbGCchName, cmbFCchName)
            Else
                AddName(row("chPFName"), cmbGchPFName, cmbFchPFName)
                AddName(row("chName"), cmbGPchName, cmbFPchName)
            End If
        Next
    End Sub

    Private Shared Sub AddName(ByVal o As Object, ByVal cmbG As ComboBox, ByVal cmbF As ComboBox)
        If IsDBNull(o) OrElse o Is Nothing Then Return
        Dim s As String = o.ToString.Trim
        If s.Length = 0 OrElse cmbG.Items.Contains(s) Then Return
        cmbG.Items.Add(s)
        cmbF.Items.Add(s)
    End Sub

    Private Sub btnGRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGRefresh.Click
        If Not bwRefreshContact.IsBusy Then bwRefreshContact.RunWorkerAsync()
    End Sub

    ''' <summary>The users of the program and the system names that played calls.</summary>
    Private Sub bwUsers_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bwUsers.DoWork
        Dim dtUsers As New DataTable
        Dim dtSys As New DataTable
        Dim sErr As String = ""
        If Not clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, "SELECT Id, NickName FROM [User] ORDER BY NickName", dtUsers, sErr, "") Then Throw New Exception(sErr)
        If Not clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, "SELECT DISTINCT chSystemUserName FROM tblPlayLog", dtSys, sErr, "") Then Throw New Exception(sErr)
        e.Result = New DataTable() {dtUsers, dtSys}
    End Sub

    Private Sub bwUsers_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwUsers.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ShowError(e.Error.Message, "Users", enmLogState.Mediume)
            Return
        End If
        Dim dts() As DataTable = e.Result
        m_tu = New TSubUsers
        lvGUsers.Items.Clear()
        lvFUsers.Items.Clear()
        For Each row As DataRow In dts(0).Rows
            Dim u As New TUserInfo
            u.iId = CInt(row("Id"))
            u.sUserName = row("NickName").ToString.Trim
            m_tu.Add(u)
            For Each lv As ListView In New ListView() {lvGUsers, lvFUsers}
                Dim it As ListViewItem = lv.Items.Add(u.sUserName, 3)
                it.Tag = u.iId
                it.Checked = True
            Next
        Next
        chkGallUsers.Checked = True
        chkFAllUsers.Checked = True
        For Each cmb As ComboBox In New ComboBox() {cmbGSys, cmbFSys}
            cmb.Items.Clear()
            cmb.Items.Add(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "All", "همه"))
            For Each row As DataRow In dts(1).Rows
                If Not IsDBNull(row(0)) Then cmb.Items.Add(row(0).ToString)
            Next
            cmb.SelectedIndex = 0
        Next
    End Sub
#End Region

#Region "Cards menu"
    Private Shared Function Execute(ByVal sql As String, ByVal ParamArray p() As Object) As Boolean
        Dim objcon As New clsSQLConnection
        Dim cmd As New SqlCommand(sql, objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then Return False
        Try
            For i As Integer = 0 To p.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, p(i))
            Next
            Return cmd.ExecuteNonQuery() > 0
        Catch ex As Exception
            ShowError(ex.Message, "Cards", enmLogState.Mediume)
            Return False
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    Private Sub RefreshCardsTree()
        If Not bwRefreshCards.IsBusy Then bwRefreshCards.RunWorkerAsync()
    End Sub

    ''' <summary>Renames the selected channel of a cards tree (OfflineChannel.Name).</summary>
    Private Sub RenameChannel(ByVal tv As TreeView)
        Dim n As TreeNode = tv.SelectedNode
        If n Is Nothing OrElse n.Level <> 2 Then Return
        Dim s As String = InputBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "New name:", "نام جديد:"), n.Parent.Text, n.Text).Trim
        If s.Length = 0 OrElse s = n.Text Then Return
        If Execute("UPDATE OfflineChannel SET Name = @p0 WHERE ChannelID = @p1", s, CInt(n.Tag)) Then
            n.Text = s
            RefreshCardsTree()
        End If
    End Sub

    Private Sub tmiRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiRename.Click
        RenameChannel(tvFCard)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click
        RenameChannel(tvGCard)
    End Sub

    ''' <summary>Sets the selected server or card inactive; inactive ones leave the tree unless shown.</summary>
    Private Sub SetInActiveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetInActiveToolStripMenuItem.Click
        Dim n As TreeNode = tvFCard.SelectedNode
        If n Is Nothing Then Return
        Dim bDone As Boolean = False
        If n.Level = 0 Then
            bDone = Execute("UPDATE OfflineRecordServers SET IsActive = 0 WHERE ServerID = @p0", CInt(n.Tag))
        ElseIf n.Level = 1 Then
            bDone = Execute("UPDATE OfflineCard SET iActive = 0 WHERE RecordServerID = @p0 AND CardNum = @p1", CInt(n.Parent.Tag), CInt(n.Tag))
        End If
        If bDone Then RefreshCardsTree()
    End Sub

    Private Sub ShowInActiveCardsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowInActiveCardsToolStripMenuItem.Click
        g_main.Setting.bShowInActiveCard = Not g_main.Setting.bShowInActiveCard
        ShowInActiveCardsToolStripMenuItem.Checked = g_main.Setting.bShowInActiveCard
        RefreshCardsTree()
    End Sub
#End Region

End Class
