''' <summary>
''' The settings form's database-side tabs: the archive and its limits (dbo.OfflineGeneralSetting
''' through clsGeneralSetting), the call center (physical layer, time shift, auto adjust), the
''' cartables (020's ucCartables) and the SMS report managers.
''' </summary>
Partial Public Class frmSetting

    Private m_bArchiveChanged As Boolean
    Private m_PhysicalLayer As SelreDor.ucPhysicalLayerSetting
    Private m_bCCFilling As Boolean

#Region "Archive and limits"
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Dim g As New clsGeneralSetting
        Dim sCC As String = ""
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("SELECT TcpServerName, EnableAutoAdjust FROM CallCenterGeneralSetting", cn)
                    Using r As SqlClient.SqlDataReader = cm.ExecuteReader
                        If r.Read Then sCC = r("TcpServerName").ToString.Trim & "|" & r("EnableAutoAdjust").ToString
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
        e.Result = New String() {g.GetGeneralSetting(), g.GetFaxSetting(), sCC}
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        If e.Error IsNot Nothing OrElse e.Result Is Nothing Then Return
        Dim s() As String = CType(e.Result, String())
        m_bFilling = True
        Try
            Dim p() As String = s(0).Split("|"c)
            If p.Length >= 15 Then
                SetNud(nudDeleteMinCall, p(0))
                txtArchivePath.Text = p(1)
                sLastArchivePath = p(1)
                SetNud(nudAchiveSize, p(2))
                chkWithAccess.Checked = ToBool(p(3))
                chkWithPlayer.Checked = ToBool(p(4))
                chkCodeMP3.Checked = ToBool(p(5))
                SetNud(nudMaxSqlRows, p(6))
                cmbArchiveServerName.Text = p(7)
                txtArchiveServerIP.Text = p(8)
                txtArchiveUserName.Text = p(9)
                txtArchivePasswrod.Text = p(10)
                chkArchiveUseIP.Checked = ToBool(p(11))
                chkPersianDate.Checked = ToBool(p(12))
                Dim q As Integer
                If Integer.TryParse(p(13), q) Then tbMp3Quality.Value = Math.Max(tbMp3Quality.Minimum, Math.Min(tbMp3Quality.Maximum, q))
                If p(14) <> "-1" Then SetNud(nudMaxDayCount, p(14))
                chkArchiveSameWithDB.Checked = (p(7).Length = 0)
                EnableArchiveServer()
            End If
            Dim f() As String = s(1).Split("|"c)
            If f.Length >= 2 Then
                chkFaxDetection.Checked = (f(0) = "1")
                chkFaxDecoding.Checked = (f(1) = "1")
            End If
            Dim c() As String = s(2).Split("|"c)
            If c.Length >= 2 Then
                m_bCCFilling = True
                If m_PhysicalLayer IsNot Nothing AndAlso c(0).Length > 0 Then m_PhysicalLayer.Server = c(0)
                chkCCAutoAdjust.Checked = (c(1) <> "0")
                m_bCCFilling = False
            End If
        Finally
            m_bFilling = False
        End Try
        m_bArchiveChanged = False
    End Sub

    Private Shared Function ToBool(ByVal s As String) As Boolean
        Return s = "1" OrElse String.Equals(s, "True", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Sub SetNud(ByVal n As NumericUpDown, ByVal s As String)
        Dim d As Decimal
        If Decimal.TryParse(s, d) Then n.Value = Math.Max(n.Minimum, Math.Min(n.Maximum, d))
    End Sub

    Private Sub ArchiveChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtArchivePath.TextChanged, txtArchiveServerIP.TextChanged,
            txtArchiveUserName.TextChanged, txtArchivePasswrod.TextChanged, cmbArchiveServerName.TextChanged, nudAchiveSize.ValueChanged,
            nudDeleteMinCall.ValueChanged, nudMaxDayCount.ValueChanged, nudMaxSqlRows.ValueChanged, chkWithAccess.CheckedChanged,
            chkWithPlayer.CheckedChanged, chkCodeMP3.CheckedChanged, chkFaxDetection.CheckedChanged, chkFaxDecoding.CheckedChanged, chkPersianDate.CheckedChanged
        If m_bFilling Then Return
        m_bArchiveChanged = True
        m_bRestartOfflineProcees = True
        btnArchiveSave.Enabled = True
        SettingChanged(sender, e)
    End Sub

    ''' <summary>An archive path other than the last saved one needs the archive server restarted.</summary>
    Private Sub txtArchivePath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtArchivePath.TextChanged
        If Not m_bFilling Then m_bRestartArchiveServer = (txtArchivePath.Text <> sLastArchivePath)
    End Sub

    Private Sub cmbArchiveServerName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbArchiveServerName.SelectedIndexChanged
        ArchiveChanged(sender, e)
    End Sub

    ''' <summary>The archive server's own fields are used unless the archive is on the database server.</summary>
    Private Sub EnableArchiveServer()
        Dim b As Boolean = Not chkArchiveSameWithDB.Checked
        cmbArchiveServerName.Enabled = b
        lblArchiveServerName.Enabled = b
        chkArchiveUseIP.Enabled = b
        txtArchiveServerIP.Enabled = b AndAlso chkArchiveUseIP.Checked
        lblArchiveServerIP.Enabled = txtArchiveServerIP.Enabled
        txtArchiveUserName.Enabled = b
        lblArchiveUserName.Enabled = b
        txtArchivePasswrod.Enabled = b
        lblArchivePassword.Enabled = b
    End Sub

    Private Sub chkArchiveSameWithDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArchiveSameWithDB.Click
        EnableArchiveServer()
        If chkArchiveSameWithDB.Checked Then cmbArchiveServerName.Text = ""
        ArchiveChanged(sender, e)
    End Sub

    Private Sub chkArchiveUseIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArchiveUseIP.Click
        EnableArchiveServer()
        ArchiveChanged(sender, e)
    End Sub

    ''' <summary>MP3 quality is kept only with MP3 coding.</summary>
    Private Sub chkCodeMP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCodeMP3.Click
        tbMp3Quality.Enabled = chkCodeMP3.Checked
    End Sub

    Private Sub tbMp3Quality_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMp3Quality.Scroll
        ToolTip1.SetToolTip(tbMp3Quality, tbMp3Quality.Value.ToString)
        ArchiveChanged(sender, e)
    End Sub

    ''' <summary>Decoding a fax needs detecting it.</summary>
    Private Sub chkFaxDecoding_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFaxDecoding.Click
        If chkFaxDecoding.Checked Then chkFaxDetection.Checked = True
    End Sub

    Private Sub chkFaxDetection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFaxDetection.Click
        If Not chkFaxDetection.Checked Then chkFaxDecoding.Checked = False
    End Sub

    ''' <summary>Enter in a limit box saves the archive settings.</summary>
    Private Sub nudLimit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudDeleteMinCall.KeyDown, nudMaxDayCount.KeyDown, nudMaxSqlRows.KeyDown
        If e.KeyCode = Keys.Enter Then
            CType(sender, NumericUpDown).Validate()
            btnArchiveSave.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub btnArchiveSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArchiveSave.Click
        Dim sErr As String = SaveArchive()
        If sErr.Length > 0 Then
            MsgBox(sErr, MsgBoxStyle.Exclamation)
        ElseIf m_bRestartArchiveServer Then
            MsgBox(lblArchiveNote.Text, MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>Writes the archive tab into dbo.OfflineGeneralSetting and the channels' fax flags; "" when all went.</summary>
    Private Function SaveArchive() As String
        Dim g As New clsGeneralSetting
        Dim sErr As String = ""
        Dim s As String = g.SetSetting(txtArchivePath.Text.Trim, CLng(nudAchiveSize.Value).ToString, chkWithAccess.Checked, chkWithPlayer.Checked, chkCodeMP3.Checked,
                                       CLng(nudMaxSqlRows.Value).ToString, cmbArchiveServerName.Text.Trim, txtArchiveServerIP.Text.Trim, txtArchiveUserName.Text.Trim,
                                       txtArchivePasswrod.Text, chkArchiveUseIP.Checked, chkPersianDate.Checked)
        If s.Length > 0 Then sErr &= s & vbCrLf
        s = g.SetDeleteMinCall(CInt(nudDeleteMinCall.Value).ToString)
        If s.Length > 0 Then sErr &= s & vbCrLf
        s = g.SetFaxSetting(chkFaxDetection.Checked, chkFaxDecoding.Checked)
        If s.Length > 0 Then sErr &= s & vbCrLf
        g.SetSetting(tbMp3Quality.Value.ToString, "Mp3Quality")
        g.SetSetting(CLng(nudMaxDayCount.Value).ToString, "RecordDayCount")
        If sErr.Length = 0 Then
            sLastArchivePath = txtArchivePath.Text.Trim
            m_bArchiveChanged = False
            btnArchiveSave.Enabled = False
        End If
        Return sErr.Trim
    End Function

    Private Sub btnRefreshArchive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshArchive.Click
        If bw.IsBusy Then Return
        Dim tb As New DataTable
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using da As New SqlClient.SqlDataAdapter("SELECT DISTINCT ServerName FROM OfflineRecordServers", cn)
                    da.Fill(tb)
                End Using
            End Using
        Catch ex As Exception
        End Try
        Dim sText As String = cmbArchiveServerName.Text
        cmbArchiveServerName.Items.Clear()
        For Each r As DataRow In tb.Rows
            cmbArchiveServerName.Items.Add(r(0).ToString.Trim)
        Next
        cmbArchiveServerName.Text = sText
        bw.RunWorkerAsync()
    End Sub

    ''' <summary>Marks every record (-2) so that the phone-book updater (024) writes its company and person names again.</summary>
    Private Sub btnRefreshPId_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshPId.Click
        Try
            Cursor = Cursors.WaitCursor
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("UPDATE OfflineCallInfo SET PhoneBookId = -2", cn)
                    cm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Call center"
    ''' <summary>006's physical layer setting in its tab, pointed at the call center's TCP server.</summary>
    Private Sub InitPhysicalLayer()
        Try
            If m_PhysicalLayer Is Nothing Then
                m_PhysicalLayer = New SelreDor.ucPhysicalLayerSetting With {.Dock = DockStyle.Fill}
                tbPhysicalLayerSetting.Controls.Add(m_PhysicalLayer)
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in showing the physical layer setting", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub tcCC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcCC.SelectedIndexChanged
        If tcCC.SelectedTab Is tbCallCenterMapping Then
            ShowCCShiftExample()
        End If
    End Sub

    Private Sub btnCCRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCCRefresh.Click
        If Not bw.IsBusy Then bw.RunWorkerAsync()
    End Sub

    Private Sub chkCCAutoAdjust_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCCAutoAdjust.CheckedChanged
        If m_bCCFilling Then Return
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("UPDATE CallCenterGeneralSetting SET EnableAutoAdjust = @v", cn)
                    cm.Parameters.AddWithValue("@v", IIf(chkCCAutoAdjust.Checked, 1, 0))
                    cm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in saving the auto adjust", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>Sends every call-center message back to the decoder (status Raw).</summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MsgBox(Button1.Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("UPDATE CallCenterMessage SET Status = @raw", cn)
                    cm.Parameters.AddWithValue("@raw", 0)
                    cm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>The shift is the difference of the recorder's and the call center's clocks.</summary>
    Private Sub dCC_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dCC.ValueChanged, dRecorder.ValueChanged
        If m_bFilling Then Return
        Dim d As Double = (dRecorder.Value - dCC.Value).TotalSeconds
        ccShift.Value = CDec(Math.Max(CDbl(ccShift.Minimum), Math.Min(CDbl(ccShift.Maximum), Math.Round(d))))
        Try
            If m_ArchiveServerHelper Is Nothing Then m_ArchiveServerHelper = New clsArchiveServerHelper
            m_ArchiveServerHelper.SetCCtimeShift(dCC.Value.ToString("HH:mm:ss"), dRecorder.Value.ToString("HH:mm:ss"))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ccShift_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ccShift.ValueChanged
        ShowCCShiftExample()
        SettingChanged(sender, e)
    End Sub

    Private Sub ShowCCShiftExample()
        lblccsp.Text = Now.ToString("HH:mm:ss") & " -> " & Now.AddSeconds(CDbl(ccShift.Value)).ToString("HH:mm:ss")
    End Sub
#End Region

#Region "Cartables tab"
    ''' <summary>
    ''' 020's cartables control works for clsSolsaBex.m_uc: the signed-in user's security manager, so
    ''' the DTMF codes typed while creating a cartable are saved for this user.
    ''' </summary>
    Private Sub UcCartables1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcCartables1.Load
        Try
            Dim uc As New SelveRia.clsSecurityManager
            uc.m_UserInfo = New SelveRia.TUserInfo
            uc.m_UserInfo.iId = CurrentUser.iId
            uc.sUserName = CurrentUser.sUserName
            uc.GetUserAccesses(CurrentUser.iId.ToString, uc.m_UserInfo)
            SelveRia.clsSQLConnection.iUserId = CurrentUser.iId
            SolsaBex.clsSolsaBex.m_uc = uc
            SolsaBex.clsSolsaBex.m_sQuery = ""
            UcCartables1.ShowEditCartable = CurrentUser.bAccessToAddCartable OrElse CurrentUser.iLevel = enmSecurityUserLevel.Administrator
            UcCartables1.InitCartable()
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in showing the cartables", enmLogState.Mediume)
        End Try
    End Sub
#End Region

#Region "Recorder servers and SMS report"
    Private Sub tcRecorderServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcRecorderServers.SelectedIndexChanged
        If tcRecorderServers.SelectedTab Is tpOfflineChannel AndAlso tv.Nodes.Count = 0 Then btntvRefresh_Click(sender, e)
    End Sub

    ''' <summary>The SMS servers: the record servers known to the database.</summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim sText As String = cmbServer.Text
        cmbServer.Items.Clear()
        Try
            Using cn As New SqlClient.SqlConnection(clsSQLConnection.sConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand("SELECT DISTINCT ServerName FROM OfflineRecordServers", cn)
                    Using r As SqlClient.SqlDataReader = cm.ExecuteReader
                        While r.Read
                            cmbServer.Items.Add(r(0).ToString.Trim)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        cmbServer.Text = sText
    End Sub

    ''' <summary>The managers grid: the Add button of a row marks it added, Delete removes it.</summary>
    Private Sub dgvManagers_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvManagers.CellContentClick
        If e.RowIndex < 0 Then Return
        Dim r As DataGridViewRow = dgvManagers.Rows(e.RowIndex)
        If r.IsNewRow Then Return
        If e.ColumnIndex = Delete.Index Then
            dgvManagers.Rows.Remove(r)
            SettingChanged(sender, e)
        ElseIf e.ColumnIndex = AddManager.Index Then
            If CStr(r.Cells(ManagerName.Index).Value) = "" OrElse (CStr(r.Cells(ManagerCellNumber.Index).Value) = "" AndAlso CStr(r.Cells(ManagerEmail.Index).Value) = "") Then
                MsgBox(IIf(g_main.Setting.iLanguage = enmLanguage.English_US, "Enter the name and a cell number or e-mail.", "نام و شماره همراه يا ايميل را وارد کنيد"), MsgBoxStyle.Exclamation)
                Return
            End If
            r.Cells(Status.Index).Value = "Added"
            SettingChanged(sender, e)
        End If
    End Sub

    Private Sub dgvManagers_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvManagers.CellEndEdit
        If e.RowIndex < 0 Then Return
        Dim r As DataGridViewRow = dgvManagers.Rows(e.RowIndex)
        If CStr(r.Cells(Status.Index).Value) = "Added" Then r.Cells(Status.Index).Value = "Edited"
    End Sub
#End Region

End Class
