Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The settings form's start and its general settings: the controls show g_main.Setting
''' (Config\CydeTecConfig.xml); Apply and OK write them back, Cancel drops them, Default shows the
''' factory values. Archive and limit values live in dbo.OfflineGeneralSetting (clsGeneralSetting).
''' </summary>
Partial Public Class frmSetting

    ''' <summary>True while the controls are filled from the settings, so no change is recorded.</summary>
    Private m_bFilling As Boolean

    Private Sub frmSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_mutexWait = New System.Threading.Mutex
        m_mutexCS = New System.Threading.Mutex
        m_mEvt = New System.Threading.ManualResetEvent(False)
        m_logMgr = g_main.p_LogMgr
        m_dStartTime = Now
        ' The security classes of 027 read their own connection string; the login client sets it,
        ' a start through clsHighlevel alone does not.
        If SelveRia.clsSQLConnection.sConnectionString.Length = 0 Then SelveRia.clsSQLConnection.sConnectionString = clsSQLConnection.sConnectionString
        ' The archive controls are built by the designer without a parent: they belong to the archive tab.
        For Each c As Control In New Control() {picArchiveServer, btnRefreshPId, lblArchiveUserName, txtArchivePath, Label19, chkArchiveUseIP, chkCodeMP3, txtArchiveServerIP,
                lblMaxSqlRow, Label4, lblArchiveServerIP, lblArchivePassword, txtArchiveUserName, Label20, chkArchiveSameWithDB, chkWithPlayer, chkPersianDate,
                txtArchivePasswrod, lblDelMinCall, lblArchiveServerName, lblArchiveSize, nudMaxSqlRows, nudMaxDayCount, Label21, chkFaxDetection, chkWithAccess,
                nudDeleteMinCall, lblMaxSqlRowrows, lblArchivePath, lblArchivesizebyte, nudAchiveSize, btnRefreshArchive, chkFaxDecoding, btnArchiveSave,
                cmbArchiveServerName, lblDelMinCallSec, lblArchiveNote, tbMp3Quality, Label1, Label3}
            If c IsNot Nothing AndAlso c.Parent Is Nothing Then tpArchiveSettingQuasanor.Controls.Add(c)
        Next
        btnArchiveSave.Visible = True
        ShowSettingValues(g_main.Setting)
        ChangeUI()
        InitPhysicalLayer()
        ApplySecurityToForm()
        Try
            If Not bw.IsBusy Then bw.RunWorkerAsync()
        Catch ex As Exception
        End Try
        RefreshUsers()
        m_bChange = False
        ApplyButton.Enabled = False
        Timer1.Interval = 1000
        Timer1.Start()
    End Sub

    ''' <summary>Shows the values of s in the general controls.</summary>
    Private Sub ShowSettingValues(ByVal s As clsSettingRecord)
        m_bFilling = True
        Try
            chkAutoRun.Checked = (s.TAutoRun <> enmAutoRunState.None)
            chkTAClient.Checked = s.bATClient
            chkTARecordServer.Checked = s.bATRecordServer
            chkTAArchiveServer.Checked = s.bATArchiveServer
            rbEnglish.Checked = (s.iLanguage = enmLanguage.English_US)
            rbFarsi.Checked = Not rbEnglish.Checked
            chkpoll.Checked = s.bEnalbePoll
            chkDecodeFSK.Checked = s.bDecodeFSK
            chkRemoveLoopBackPhone.Checked = s.bRemoveRepeatedPhune
            rbTCP.Checked = s.bTCPSQL
            rbNamedPipe.Checked = Not s.bTCPSQL
            txtTCPPort.Text = s.iTCPPort.ToString
            txtTCPPort.Enabled = s.bTCPSQL
            lblPort.Enabled = s.bTCPSQL
            Select Case s.LogStateLogRank
                Case enmLogState.None : NoneRadioButton.Checked = True
                Case enmLogState.high : HighRadioButton.Checked = True
                Case Else : MedumRadioButton.Checked = True
            End Select
            rbSimple.Checked = (s.dblClickAction = enmDBlClickAction.Simple)
            rbProfPlay.Checked = Not rbSimple.Checked
            ccShift.Value = Math.Max(ccShift.Minimum, Math.Min(ccShift.Maximum, s.iCallCenterShift))
            opacityTrackBar.Value = Math.Max(opacityTrackBar.Minimum, Math.Min(opacityTrackBar.Maximum, s.iOpacity \ 5))
            nudNotSaveAlarm.Value = Math.Max(nudNotSaveAlarm.Minimum, Math.Min(nudNotSaveAlarm.Maximum, s.iAlaramHour))
            chBoxShowPopupWindow.Checked = s.bEnableIconWindows
            rbtnPopUpWindowByCallCenter.Checked = s.bCGFPBX
            rbtnPopUpWindowByNorvivex.Checked = Not s.bCGFPBX
            rbtnPopUpWindowByCallCenter.Enabled = s.bEnableIconWindows
            rbtnPopUpWindowByNorvivex.Enabled = s.bEnableIconWindows
            ShowCCShiftExample()
        Finally
            m_bFilling = False
        End Try
    End Sub

    ''' <summary>Takes the general controls into g_main.Setting and writes the settings file.</summary>
    Private Function SaveSettingValues() As Boolean
        Dim s As clsSettingRecord = g_main.Setting
        Dim iOldLanguage As enmLanguage = s.iLanguage
        s.TAutoRun = IIf(chkAutoRun.Checked, enmAutoRunState.Normal, enmAutoRunState.None)
        s.bATClient = chkTAClient.Checked
        s.bATRecordServer = chkTARecordServer.Checked
        s.bATArchiveServer = chkTAArchiveServer.Checked
        s.iLanguage = IIf(rbEnglish.Checked, enmLanguage.English_US, enmLanguage.Farsi_Iran)
        s.bEnalbePoll = chkpoll.Checked
        s.bDecodeFSK = chkDecodeFSK.Checked
        s.bRemoveRepeatedPhune = chkRemoveLoopBackPhone.Checked
        s.bTCPSQL = rbTCP.Checked
        Dim iPort As Integer
        If Integer.TryParse(txtTCPPort.Text.Trim, iPort) AndAlso iPort > 0 Then s.iTCPPort = iPort
        If NoneRadioButton.Checked Then
            s.LogStateLogRank = enmLogState.None
        ElseIf HighRadioButton.Checked Then
            s.LogStateLogRank = enmLogState.high
        Else
            s.LogStateLogRank = enmLogState.Mediume
        End If
        s.dblClickAction = IIf(rbSimple.Checked, enmDBlClickAction.Simple, enmDBlClickAction.Professional)
        s.iCallCenterShift = CInt(ccShift.Value)
        s.iOpacity = opacityTrackBar.Value * 5
        s.iAlaramHour = CInt(nudNotSaveAlarm.Value)
        s.bEnableIconWindows = chBoxShowPopupWindow.Checked
        s.bCGFPBX = rbtnPopUpWindowByCallCenter.Checked
        SetAutoRun(chkAutoRun.Checked)
        Dim bOk As Boolean = s.SaveSetting(Nothing, True)
        If iOldLanguage <> s.iLanguage Then ChangeUI()
        m_bChange = False
        ApplyButton.Enabled = False
        Return bOk
    End Function

    ''' <summary>Writes or removes this program under the current user's Run key (conRegKey).</summary>
    Private Sub SetAutoRun(ByVal bRun As Boolean)
        Try
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(conRegKey)
                If bRun Then
                    k.SetValue(Application.ProductName, Application.ExecutablePath)
                ElseIf k.GetValue(Application.ProductName) IsNot Nothing Then
                    k.DeleteValue(Application.ProductName, False)
                End If
            End Using
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in setting the auto run", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>Any change of a setting control enables Apply.</summary>
    Private Sub SettingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkpoll.CheckedChanged, chkDecodeFSK.CheckedChanged,
            chkRemoveLoopBackPhone.CheckedChanged, chkTAArchiveServer.CheckedChanged, chkTAClient.CheckedChanged, chkTARecordServer.CheckedChanged,
            rbSimple.CheckedChanged, rbProfPlay.CheckedChanged, nudNotSaveAlarm.ValueChanged, chkAutoRun.CheckedChanged, opacityTrackBar.Scroll
        If m_bFilling Then Return
        m_bChange = True
        ApplyButton.Enabled = True
    End Sub

    Private Sub LogRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HighRadioButton.CheckedChanged, MedumRadioButton.CheckedChanged, NoneRadioButton.CheckedChanged
        If CType(sender, RadioButton).Checked Then SettingChanged(sender, e)
    End Sub

    Private Sub rbLanguage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEnglish.CheckedChanged, rbFarsi.CheckedChanged
        If CType(sender, RadioButton).Checked Then SettingChanged(sender, e)
    End Sub

    Private Sub rbTCP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTCP.CheckedChanged
        txtTCPPort.Enabled = rbTCP.Checked
        lblPort.Enabled = rbTCP.Checked
        SettingChanged(sender, e)
    End Sub

    ''' <summary>Only digits go into the port box.</summary>
    Private Sub txtTCPPort_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTCPPort.KeyDown
        Dim bDigit As Boolean = (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9 AndAlso Not e.Shift) OrElse (e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9)
        If Not bDigit AndAlso e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Delete AndAlso e.KeyCode <> Keys.Left AndAlso e.KeyCode <> Keys.Right AndAlso e.KeyCode <> Keys.Tab Then
            e.SuppressKeyPress = True
        Else
            SettingChanged(sender, e)
        End If
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        If m_bArchiveChanged Then SaveArchive()
        SaveSettingValues()
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        If m_bArchiveChanged Then SaveArchive()
        If m_bChange Then SaveSettingValues()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>Drops the changes: the settings keep their values and the form closes.</summary>
    Private Sub CancelSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelSetting.Click
        m_bChange = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Shows the factory values; Apply or OK saves them.</summary>
    Private Sub DefaultButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultButton.Click
        Dim d As New clsSettingRecord
        d.DefaultSetting()
        d.bATRecordServer = True
        d.bATArchiveServer = True
        ShowSettingValues(d)
        m_bChange = True
        ApplyButton.Enabled = True
    End Sub

    Private Sub frmSetting_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Stop()
        ExitThreads()
    End Sub

    ''' <summary>The status clock: time elapsed since the form opened and the system time.</summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim t As TimeSpan = Now - m_dStartTime
        lblTimer.Text = String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(t.TotalHours), t.Minutes, t.Seconds)
        lblSysTime.Text = Now.ToString("HH:mm:ss")
    End Sub

    ''' <summary>SQL server name and port (frmConnectionSetting).</summary>
    Private Sub btnSqlServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSqlServer.Click
        If m_conform Is Nothing OrElse m_conform.IsDisposed Then m_conform = New frmConnectionSetting
        m_enmConnectTarget = enmConnectTarget.None
        If m_conform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ShowSettingValues(g_main.Setting)
            lblSqlServerStatus.Text = g_main.Setting.SqlServerName
        End If
    End Sub

    ''' <summary>The TC (recorder server) connection uses the same connection setting form.</summary>
    Private Sub btnTC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTC.Click
        btnSqlServer_Click(sender, e)
        lblTC.Text = g_main.Setting.SqlServerName
    End Sub

    ''' <summary>The page setup of the printer used by the records list print.</summary>
    Private Sub btnPrintSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintSetup.Click
        Try
            Using d As New PageSetupDialog
                d.PageSettings = New Printing.PageSettings
                d.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>Shows the advanced (cards and channels) part of the users tab.</summary>
    Private Sub ChkAdvanced_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAdvanced.CheckedChanged
        gbCardChannel.Visible = ChkAdvanced.Checked
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            ChkAdvanced.Text = IIf(ChkAdvanced.Checked, "<Normal", "Advanced>>")
        Else
            ChkAdvanced.Text = IIf(ChkAdvanced.Checked, "<< معمولي", "پيشرفته >>")
        End If
        If ChkAdvanced.Checked AndAlso tv.Nodes.Count = 0 Then btntvRefresh_Click(sender, e)
    End Sub

    Private Sub tcMainSetting_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMainSetting.SelectedIndexChanged
        gbCardChannel.Visible = (tcMainSetting.SelectedTab Is tpSecurity AndAlso ChkAdvanced.Checked)
    End Sub

    ''' <summary>The SQL login fields are used only with SQL server security.</summary>
    Private Sub rbSqlSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSqlSecurity.CheckedChanged
        pnlSqlSecurity.Enabled = rbSqlSecurity.Checked
        pnlSqlSecurity.Visible = rbSqlSecurity.Checked
    End Sub

#Region "Icon / pop-up window and encryption"
    Private Sub chBoxShowPopupWindow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chBoxShowPopupWindow.CheckedChanged
        rbtnPopUpWindowByCallCenter.Enabled = chBoxShowPopupWindow.Checked
        rbtnPopUpWindowByNorvivex.Enabled = chBoxShowPopupWindow.Checked
        SettingChanged(sender, e)
    End Sub

    Private Sub rbtnPopUpWindowByTelsa_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnPopUpWindowByNorvivex.CheckedChanged
        SettingChanged(sender, e)
    End Sub

    Private Sub chBoxEnableEncryption_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chBoxEnableEncryption.CheckedChanged
        txtBoxKeyEncryption.Enabled = chBoxEnableEncryption.Checked
        SettingChanged(sender, e)
    End Sub
#End Region

#Region "Internal phones"
    Private Sub btnAddInternalPhone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddInternalPhone.Click
        Dim s As String = txtBoxNewInternalPhone.Text.Trim
        If s.Length = 0 Then Return
        For Each r As DataGridViewRow In dgvInterlaPhone.Rows
            If Not r.IsNewRow AndAlso CStr(r.Cells(0).Value) = s Then Return
        Next
        dgvInterlaPhone.Rows.Add(s)
        txtBoxNewInternalPhone.Clear()
        SettingChanged(sender, e)
    End Sub

    Private Sub btnRemoveInternalPhone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveInternalPhone.Click
        For Each r As DataGridViewRow In dgvInterlaPhone.SelectedRows
            If Not r.IsNewRow Then dgvInterlaPhone.Rows.Remove(r)
        Next
        SettingChanged(sender, e)
    End Sub
#End Region

End Class
