Option Compare Text
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' The members of the records window that its other pieces call: the records child window, the
''' dialogs it owns, refresh and search, play, lock, delete and the menu actions they share.
''' </summary>
Partial Public Class mdiRecordsList

#Region "Owned windows"
    ''' <summary>The records child window (tabs of lists), built and shown on first use.</summary>
    Public ReadOnly Property Records() As frmRecords
        Get
            If m_Records Is Nothing OrElse m_Records.IsDisposed Then
                m_Records = New frmRecords
                m_Records.MdiParent = Me
                m_Records.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                m_Records.WindowState = FormWindowState.Maximized
                m_Records.Show()
            End If
            Return m_Records
        End Get
    End Property

    Public ReadOnly Property AdvancedSearchForm() As frmSearch
        Get
            If m_advSearch Is Nothing OrElse m_advSearch.IsDisposed Then m_advSearch = New frmSearch
            Return m_advSearch
        End Get
    End Property

    Public ReadOnly Property AddToCartableForm() As frmFAddToCartable
        Get
            If m_frmAddToCartable Is Nothing OrElse m_frmAddToCartable.IsDisposed Then m_frmAddToCartable = New frmFAddToCartable(True)
            Return m_frmAddToCartable
        End Get
    End Property

    Public ReadOnly Property MapperForm() As frmMapper
        Get
            If m_mapper Is Nothing OrElse m_mapper.IsDisposed Then m_mapper = New frmMapper
            Return m_mapper
        End Get
    End Property

    Private ReadOnly Property GDelCorR() As frmGDelCartablOrRL
        Get
            If m_GDelCorRL Is Nothing OrElse m_GDelCorRL.IsDisposed Then m_GDelCorRL = New frmGDelCartablOrRL
            Return m_GDelCorRL
        End Get
    End Property

    Private ReadOnly Property FDelCorR() As ElneNo.frmFDelCartablOrRL
        Get
            If m_FDelCorRL Is Nothing OrElse m_FDelCorRL.IsDisposed Then m_FDelCorRL = New ElneNo.frmFDelCartablOrRL
            Return m_FDelCorRL
        End Get
    End Property
#End Region

#Region "Start"
    Private Sub mdiRecordsList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            g_Record = Me
            m_Playedlogs = New clsPlayedLog
            m_MediaPlayer = New NorvivexMediaPlayer.UCMain With {.Dock = DockStyle.Fill}
            pnlMediaPlayer.Controls.Add(m_MediaPlayer, 1, 0)
            Dim r As frmRecords = Records
            FillActiveCallInfo()
            ChangeUI()
            RefreshDataBase()
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.ToString, enmLogState.Mediume)
            ShowError(ex.Message, "Records list load", enmLogState.Mediume)
        End Try
    End Sub
#End Region

#Region "Refresh and search"
    ''' <summary>
    ''' Lists the call tables to choose from: the current one ("Last"), then the monthly copies
    ''' (OfflineCallInfo_xxx as "xxx"); the one in the settings is selected.
    ''' </summary>
    Private Sub FillActiveCallInfo()
        cmbActiveCallInfo.Items.Clear()
        cmbActiveCallInfo.Items.Add(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Last", "ماه جاري"))
        If Records.s_Vch.GetCallInfoLists(Nothing) Then
            For Each row As DataRow In Records.s_Vch.m_CallInfoDtb.Rows
                Dim sName As String = row("TABLE_NAME").ToString
                cmbActiveCallInfo.Items.Add(sName.Substring(sName.IndexOf("_") + 1))
            Next
        End If
        Dim sTable As String = g_main.Setting.strCallInfoTable
        If sTable IsNot Nothing AndAlso sTable.Contains("_") Then
            cmbActiveCallInfo.Text = sTable.Substring(sTable.IndexOf("_") + 1)
        Else
            cmbActiveCallInfo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>Reloads the records list, the call center, the fax and the cartable lists.</summary>
    Public Sub RefreshDataBase()
        RefreshRecords(0)
        RefreshCC()
        Try
            If Not Records.bwFax.IsBusy Then Records.bwFax.RunWorkerAsync()
            If Not Records.bwCartabls.IsBusy Then Records.bwCartabls.RunWorkerAsync()
        Catch ex As Exception
            ShowError(ex.Message, "Refresh", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>Reloads the records page that starts at row iStart.</summary>
    Public Sub RefreshRecords(ByVal iStart As Integer)
        Try
            If Records.s_Vch IsNot Nothing Then Records.s_Vch.m_iStart = iStart
            If Not Records.bwRefresh.IsBusy Then Records.bwRefresh.RunWorkerAsync()
        Catch ex As Exception
            ShowError(ex.Message, "Refresh records", enmLogState.Mediume)
        End Try
    End Sub

    Public Sub RefreshCC()
        Try
            If Not Records.bwCC.IsBusy Then Records.bwCC.RunWorkerAsync()
        Catch ex As Exception
            ShowError(ex.Message, "Refresh call center", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub tsbRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbRefresh.Click
        RefreshDataBase()
    End Sub

    ''' <summary>Simple search of the records: the words and date of the search bar.</summary>
    Private Sub tsbFind(ByVal sender As Object, ByVal e As EventArgs)
        Records.m_sAllWhere = proccesswhereCommand()
        If Not Records.bwSearch.IsBusy Then Records.bwSearch.RunWorkerAsync(Records.m_sAllWhere)
        Records.tcMain.SelectedTab = Records.tbSearchResult
    End Sub

    ''' <summary>Simple search of the call-center messages by the words of the search bar.</summary>
    Private Sub tsbFindCC(ByVal sender As Object, ByVal e As EventArgs)
        Dim s As String = ""
        If tstxt.Text.Length > 0 AndAlso tstxt.Text <> "واژه جستجو" Then
            Dim sSearchTerm As String = "'%" & tstxt.Text.Replace("'", "''") & "%'"
            s = " ( CallNumber Like " & sSearchTerm & " or CallerID Like " & sSearchTerm & " or Ext Like " & sSearchTerm & " or Co Like " & sSearchTerm & " or PhoneBookName Like " & sSearchTerm & " ) "
        End If
        If Not Records.bwSearchCC.IsBusy Then Records.bwSearchCC.RunWorkerAsync(s)
        Records.tcMain.SelectedTab = Records.tbSearchResult
    End Sub

    Private Sub AdvSearch(ByVal target As enmSearchTraget, ByVal nTab As enmRecordListTabs)
        AdvancedSearchForm.ShowSearch(target, nTab)
    End Sub

    ''' <summary>Shows or hides the search bar; the choice is kept in the settings.</summary>
    Private Sub rbtnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSearch.Click
        pnlSearch.Visible = Not tsbSearch.Checked
        g_main.Setting.ShowSearch = pnlSearch.Visible
    End Sub
#End Region

#Region "Access"
    Private Function CheckAccess(ByVal Access As enmSecurityAccessMod, Optional ByVal tab As enmRecordListTabs = enmRecordListTabs.Unknown) As Boolean
        Return Records.CheckAccess(Access, tab)
    End Function
#End Region

#Region "Play"
    ''' <summary>
    ''' Plays the first selected record of the tab in the player of this window (bGoldWave: in
    ''' GoldWave from the utility folder). bEncrypt decrypts first; a file that does not decrypt
    ''' is played as it is.
    ''' </summary>
    Private Sub PlayW(ByVal bEncrypt As Boolean, ByVal tab As enmRecordListTabs, ByVal bCheck As Boolean, Optional ByVal bGoldWave As Boolean = False)
        Dim dgv As DataGridView = Records.GetActiveDGV(tab)
        If dgv Is Nothing OrElse dgv.SelectedRows.Count = 0 Then Return
        Dim sCallId As String = ""
        Dim sPath As String = Records.GetRealPath(sCallId, 0, False, tab, bCheck)
        sPath = Records.K_Get_Record_FilePath(sPath)
        If Not Records.CheckFile(sPath) Then Return
        Dim sPlay As String = sPath
        If bEncrypt Then
            Dim pass As String = ""
            Dim format As String = ""
            If PELRAVELEncryption.clsNorvivexFileCipher.Decrypt(sPath, pass, format) Then
                sPlay = pass
            Else
                MsgBox("فایل مورد نظر رمز نمی باشد")
            End If
        End If
        If bGoldWave Then
            Process.Start(Application.StartupPath.ToString & "\utility\GoldWave\GoldWave.exe", """" & sPlay & """")
        Else
            m_MediaPlayer.Play(sPlay)
        End If
        If m_Playedlogs.AddPlayedLogs(sCallId, False, enmCallInfoActionType.Play, "") Then
            Records.UpdateCache(sCallId, enmRecordListTabs.Unknown, "Played", 1, "")
        End If
    End Sub

    Private Sub PlayActive(ByVal bEncrypt As Boolean, ByVal bGoldWave As Boolean)
        If Not CheckAccess(enmSecurityAccessMod.Play, enmRecordListTabs.Unknown) Then Return
        Try
            Dim tab As enmRecordListTabs = Records.GetActiveTab()
            If tab = enmRecordListTabs.CallCenter OrElse tab = enmRecordListTabs.CartablesCallCenter Then
                PlayWCC(bEncrypt)
            ElseIf tab = enmRecordListTabs.CallCentersSearchResult Then
                PlayWSearchCC(bEncrypt)
            Else
                PlayW(bEncrypt, tab, True, bGoldWave)
            End If
        Catch ex As Exception
            ShowError(ex.Message, "play", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub tsbGPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiGPlay.Click
        PlayActive(False, True)
    End Sub

    Private Sub GPlayEncryptedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GPlayEncryptedToolStripMenuItem.Click
        PlayActive(True, True)
    End Sub
#End Region

#Region "Lock and delete"
    ''' <summary>Sets PlayLock of a call (1 locked, 0 unlocked); a locked call is not deleted.</summary>
    Private Function ChangeLock(ByVal sCallId As String, ByVal bLock As Boolean) As Boolean
        Dim objcon As New clsSQLConnection
        Dim cmd As New SqlCommand("UPDATE " & g_main.Setting.strCallInfoTable & " SET PlayLock = @Lock WHERE CallId = @CallId", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then Return False
        Try
            cmd.Parameters.AddWithValue("@Lock", IIf(bLock, 1, 0))
            cmd.Parameters.AddWithValue("@CallId", sCallId)
            Return cmd.ExecuteNonQuery() > 0
        Catch ex As Exception
            ShowError(ex.Message, "Lock", enmLogState.Mediume)
            Return False
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Marks the selected records of the tab deleted (locked ones stay), after the user confirms.
    ''' </summary>
    Private Sub DeleteRecords(ByVal tab As enmRecordListTabs)
        Dim dgv As DataGridView = Records.GetActiveDGV(tab)
        If dgv Is Nothing OrElse dgv.SelectedRows.Count = 0 Then Return
        Dim ar() As DataRow = Nothing
        Records.GetActiveArray(tab, ar)
        If ar Is Nothing Then Return
        Dim sMsg As String = IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Are you sure you want to delete " & dgv.SelectedRows.Count & " record(s)?", "آيا از حذف " & dgv.SelectedRows.Count & " رکورد اطمينان داريد؟")
        If MsgBox(sMsg, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
        Dim ids As New List(Of String)
        For Each r As DataGridViewRow In dgv.SelectedRows
            ids.Add(ar(r.Index).Item("CallId").ToString)
        Next
        For Each sCallId As String In ids
            If CheckLock(sCallId) Then Continue For
            If Delete(New Guid(sCallId), "") Then
                Records.UpdateRows(sCallId, "", "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the copy of a call that a non-virtual cartable keeps in its own folder (path), when
    ''' the call leaves that cartable. cmd is an open command on NorvivexCo.
    ''' </summary>
    Private Function DeleteFromCartablePath(ByVal sCallId As String, ByVal sCartableId As String, ByVal path As String, ByVal cmd As SqlCommand) As Boolean
        Try
            cmd.Parameters.Clear()
            cmd.CommandText = "SELECT Virtual FROM SecurityCartable WHERE Id = @Id"
            cmd.Parameters.AddWithValue("@Id", sCartableId)
            Dim o As Object = cmd.ExecuteScalar()
            cmd.Parameters.Clear()
            If o Is Nothing OrElse IsDBNull(o) OrElse CInt(o) <> 0 Then Return False
            If path IsNot Nothing AndAlso path.Length > 0 AndAlso File.Exists(path) Then
                File.Delete(path)
                Return True
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in DeleteFromCartablePath", enmLogState.Mediume)
        End Try
        Return False
    End Function
#End Region

#Region "Cartables"
    ''' <summary>
    ''' Asks for cartables (the given ids checked first) and returns the chosen ids as "3|7|", or
    ''' "" when the user cancels or chooses none.
    ''' </summary>
    Private Function GetCartable(ByVal sPreDefined() As String) As String
        Dim f As New frmFAddToCartable(False)
        f.UcCartables1.m_preDef = sPreDefined
        If f.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return ""
        Dim s As String = ""
        For Each id As Object In f.m_SelectedIds
            If id IsNot Nothing AndAlso id.ToString.Length > 0 Then s &= id.ToString & "|"
        Next
        Return s
    End Function

    ''' <summary>True when the cartable is one of the cartables the records list shows now.</summary>
    Private Function IsActiveCartable(ByVal sCartableId As String) As Boolean
        If Records.m_sActiveCartables Is Nothing OrElse Records.m_sActiveCartables.Length = 0 Then Return True
        Return Array.IndexOf(Records.m_sActiveCartables, sCartableId) >= 0
    End Function
#End Region

#Region "Menu actions"
    ''' <summary>File summary of the first selected record: its path, size and date.</summary>
    Private Sub ShowByteInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowByteInfoToolStripMenuItem.Click
        Dim tab As enmRecordListTabs = Records.GetActiveTab()
        Dim dgv As DataGridView = Records.GetActiveDGV(tab)
        If dgv Is Nothing OrElse dgv.SelectedRows.Count = 0 Then Return
        Dim sCallId As String = ""
        Dim sPath As String = Records.K_Get_Record_FilePath(Records.GetRealPath(sCallId, 0, False, tab, True))
        If Not File.Exists(sPath) Then
            MsgBox(sPath, MsgBoxStyle.Exclamation)
            Return
        End If
        Dim fi As New FileInfo(sPath)
        MsgBox(sPath & vbCrLf & fi.Length.ToString("N0") & " bytes" & vbCrLf & fi.LastWriteTime.ToString, MsgBoxStyle.Information)
    End Sub

    Private Sub QuerySelRecordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles QuerySelRecordsToolStripMenuItem.Click
        Records.QuerySelRecordsToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Sends the selected records back to offline processing (IsProcessed = -1), where the
    ''' processor checks them for stereo again.
    ''' </summary>
    Private Sub SetToStereoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetToStereoToolStripMenuItem.Click
        If Not CheckAccess(enmSecurityAccessMod.Write, enmRecordListTabs.Unknown) Then Return
        Dim tab As enmRecordListTabs = Records.GetActiveTab()
        Dim dgv As DataGridView = Records.GetActiveDGV(tab)
        Dim ar() As DataRow = Nothing
        Records.GetActiveArray(tab, ar)
        If dgv Is Nothing OrElse ar Is Nothing Then Return
        Dim objcon As New clsSQLConnection
        Dim cmd As New SqlCommand("UPDATE " & g_main.Setting.strCallInfoTable & " SET IsProcessed = -1 WHERE CallId = @CallId", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then Return
        Try
            For Each r As DataGridViewRow In dgv.SelectedRows
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CallId", ar(r.Index).Item("CallId").ToString)
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ShowError(ex.Message, "Set to stereo", enmLogState.Mediume)
        Finally
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>Copies the selected records' files into a folder the user picks.</summary>
    Private Sub tsbSendTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiSendTo.Click
        If Not CheckAccess(enmSecurityAccessMod.Play, enmRecordListTabs.Unknown) Then Return
        Dim tab As enmRecordListTabs = Records.GetActiveTab()
        Dim dgv As DataGridView = Records.GetActiveDGV(tab)
        If dgv Is Nothing OrElse dgv.SelectedRows.Count = 0 Then Return
        If fbdlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
        Dim n As Integer = 0
        For i As Integer = 0 To dgv.SelectedRows.Count - 1
            Dim sCallId As String = ""
            Dim sPath As String = Records.K_Get_Record_FilePath(Records.GetRealPath(sCallId, i, False, tab, True))
            If File.Exists(sPath) Then
                File.Copy(sPath, Path.Combine(fbdlg.SelectedPath, Path.GetFileName(sPath)), True)
                n += 1
            End If
        Next
        MsgBox(n.ToString & " file(s) copied.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>Archives the selected records of the active list (021's archive dialog).</summary>
    Private Sub tsbArchive_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArchiveToolStripMenuItem.Click
        If Not CheckAccess(enmSecurityAccessMod.Delete, enmRecordListTabs.Unknown) Then Return
        Try
            Dim tab As enmRecordListTabs = Records.GetActiveTab()
            Dim ar() As DataRow = Nothing
            Records.GetActiveArray(tab, ar)
            If m_Archive Is Nothing Then m_Archive = New ElneNo.clsElneNo
            m_Archive.Init(clsSQLConnection.sConnectionString, g_main.m_SimpleSecurityManager.m_UserInfo.iId, g_main.m_SimpleSecurityManager.m_UserInfo.sPassword)
            ' the archive reads the list's paths as this program does (clsFileInfo.GetFilePath keeps them as they stand)
            JalmeRa.clsFileInfo.m_sServerName = My.Computer.Name
            If m_Archive.Archive(Records.GetActiveDGV(tab), ar, True) = Windows.Forms.DialogResult.OK Then RefreshDataBase()
        Catch ex As Exception
            ShowError(ex.Message, "Archive", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>Print preview of the active list (clsPrint; clsCCPrint for call-center lists).</summary>
    Private Sub tsbPrintPriview_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim tab As enmRecordListTabs = Records.GetActiveTab()
            Dim dgv As DataGridView = Records.GetActiveDGV(tab)
            If tab = enmRecordListTabs.CallCenter OrElse tab = enmRecordListTabs.CallCentersSearchResult OrElse tab = enmRecordListTabs.CartablesCallCenter Then
                If m_CCprint Is Nothing Then m_CCprint = New clsCCPrint
                m_CCprint.DataGridView = dgv
                m_CCprint.m_tab = tab
                PrintPreviewDialog1.Document = m_CCprint.PrintDocument
            Else
                If m_print Is Nothing Then m_print = New clsPrint
                m_print.DataGridView = dgv
                m_print.m_tab = tab
                PrintPreviewDialog1.Document = m_print.PrintDocument
            End If
            PrintPreviewDialog1.ShowDialog(Me)
        Catch ex As Exception
            ShowError(ex.Message, "Print preview", enmLogState.Mediume)
        End Try
    End Sub
#End Region

End Class
