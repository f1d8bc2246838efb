' Manages the main form's service restarts, channel-view toggling, log panel and recorder and
' channel settings editors. A restart request disables the three service buttons and hands the
' action code to a background worker, which stops and/or starts the selected Windows service.
' Progress events and a timer drive a progress bar until completion re-enables the buttons. Most
' settings editors write one value through Recorder.m_db, where an empty returned string means
' success. Only then do they copy the value into the in-memory recorder or channel info and flag
' that a service restart is needed.
Imports System.Threading
Imports System.Data.SqlClient
Imports ObneTorClient
Imports System.ServiceProcess
Imports NorvivexOnlinePlayer
Imports System.ComponentModel
Imports ZalroLix.NorvivexNetUtils

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Load And unload Routine"

    ''' <summary>
    ''' Starts a background restart (action code 0) of one of two services, chosen by bOffline. If
    ''' access is refused with a message about privileges, it opens a network connection to the
    ''' service's machine once and tries again. The bNetUseConnected flag limits this to one retry,
    ''' so a second privileges error is shown instead of looping. Any other exception is shown and
    ''' ends the attempt.
    ''' </summary>
    Private Sub RestartService(ByVal bOffline As Boolean)
        Dim bNetUseConnected As Boolean = False
        Do
            Try
                If Not bwSericeController.IsBusy Then
                    ' The service name must be set before the worker starts, because DoWork uses
                    ' this same controller.
                    ServiceControllerChange.ServiceName = IIf(bOffline, JalbeRixService, SynoVioService)
                    btnOfflineProcessStatus.Enabled = False
                    btnArchiveServerStatus.Enabled = False
                    btnCentralizerStatus.Enabled = False
                    pbService.Visible = True
                    ' The buttons disabled above are enabled again only in
                    ' bwSericeController_RunWorkerCompleted.
                    bwSericeController.RunWorkerAsync(0)
                Else
                    MsgBox("Another Restart progress is in running please try again...")
                End If
            Catch ex As Exception
                If ex.Message.Contains("privileges") AndAlso Not bNetUseConnected Then
                    Dim oNetUtil As New clsNorvivexNetUtils
                    oNetUtil.ConnectToServer(NetCommand.connect, "\\" & ServiceControllerChange.MachineName)
                    bNetUseConnected = True
                    Continue Do
                Else
                    MsgBox(ex.Message)
                End If
            End Try
            ' Reached after a successful start or a shown error; only the privileges path goes
            ' round the loop again.
            Exit Do
        Loop

    End Sub


#End Region




    Private Sub btnShowAllChannels_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowAllChannels.Click
        Try
            ' Clicking while all channels are already shown does nothing, so the worker is not
            ' restarted.
            If m_ShowAllChannels Then Return
            btnChannelShowing.Image = btnShowAllChannels.Image
            btnChannelShowing.Text = btnShowAllChannels.Text
            m_ShowAllChannels = True
            Try
                ' RunWorkerAsync throws if bw is still busy; that exception is swallowed, so a
                ' click during a refresh changes the flag and button but starts no new refresh.
                bw.RunWorkerAsync()
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnShowActiveChannels_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowActiveChannels.Click
        Try
            ' Only the flag and button change here; no reload is started. Timer1_Tick resumes its
            ' work once the flag is false.
            If Not m_ShowAllChannels Then Return
            btnChannelShowing.Image = btnShowActiveChannels.Image
            btnChannelShowing.Text = btnShowActiveChannels.Text
            m_ShowAllChannels = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while all channels are shown. States 1 to 9 blink the channel button: each tick
    ''' adds one, an even result shows the globe and an odd one the progress image. For example, 1
    ''' becomes 2 (globe), then 3 (progress), and so on up to 10. At 10, every recorder is expanded
    ''' and then collapsed again if its activation check fails. At 11, recorders are only collapsed.
    ''' Both reset the state to 0. A state of 0, or one outside 1 to 11, leaves the tick idle.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Try

            If m_ShowAllChannels Then Exit Sub
            If m_nChangeState < 10 AndAlso m_nChangeState > 0 Then
                m_nChangeState += 1
                If (m_nChangeState Mod 2) = 0 Then
                    btnChannelShowing.Image = My.Resources.Globe_16x16
                Else
                    btnChannelShowing.Image = My.Resources.InProgress
                End If

            ElseIf m_nChangeState = 10 OrElse m_nChangeState = 11 Then
                For I As Integer = 0 To arRecorder.Count - 1
                    If m_nChangeState = 10 Then ' Expand 
                        arRecorder(I).Expand = True
                        ' DoEvents lets the form repaint after each recorder changes size inside
                        ' this long loop.
                        Application.DoEvents()
                    End If
                    If arRecorder(I).CheckActivition() Then
                    Else
                        arRecorder(I).Expand = False
                        Application.DoEvents()
                    End If
                Next
                m_nChangeState = 0
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnShowLogs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowLogs.Click
        Try
            ' A height above 20 counts as open, so this button and UcObneTorClient1_OnMessage
            ' share one test.
            If pnlLogs.Height > 20 Then
                pnlLogs.Height = 0
                btnShowLogs.BackColor = Color.WhiteSmoke
                btnShowLogs.Text = "Show logs"
            Else
                pnlLogs.Height = 100
                btnShowLogs.BackColor = Color.Gray
                btnShowLogs.Text = "Hide logs"
            End If
        Catch ex As Exception
        End Try
    End Sub


#Region "Logs"

    ''' <summary>
    ''' Messages are kept only while the log panel is open; messages arriving while it is closed are
    ''' dropped, not buffered.
    ''' </summary>
    Private Sub UcObneTorClient1_OnMessage(ByVal msgType As ObneTorClient.enmMsgType, ByVal sMsg As String) Handles UcObneTorClient1.OnMessage
        Try
            If pnlLogs.Height > 20 Then
                Dim itm As ListViewItem = New ListViewItem(sMsg)
                Select Case msgType
                    Case ObneTorClient.enmMsgType.ServerErroMsg : itm.ForeColor = Color.Red
                    Case ObneTorClient.enmMsgType.DebugMsg : itm.ForeColor = Color.Gray
                    Case ObneTorClient.enmMsgType.SuccessMsg : itm.ForeColor = Color.Green
                    ' A message type not listed keeps the list view's default colour.
                    Case ObneTorClient.enmMsgType.NotificationMsg : itm.ForeColor = Color.DarkGray
                    Case ObneTorClient.enmMsgType.ErrorMsg : itm.ForeColor = Color.Gold
                End Select
                ' The newest message goes on top, and the list is capped at 100 items by dropping
                ' the bottom (oldest) entry when it reaches 101.
                lvlLogs.Items.Insert(0, itm)
                If lvlLogs.Items.Count > 100 Then lvlLogs.Items.RemoveAt(lvlLogs.Items.Count - 1)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearAllToolStripMenuItem.Click
        Try
            lvlLogs.Items.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Joins the item texts top to bottom with line breaks, so the clipboard holds the newest
    ''' message first.
    ''' </summary>
    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyAllToolStripMenuItem.Click
        Dim sCopyText As String = ""
        For I As Integer = 0 To lvlLogs.Items.Count - 1
            If sCopyText.Length > 0 Then sCopyText += vbNewLine
            sCopyText += lvlLogs.Items(I).Text
        Next
        My.Computer.Clipboard.SetText(sCopyText)
    End Sub

#End Region

    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        If e.KeyData = Keys.F5 Then
            ' F5 refreshes with the same worker as the show-all button, but only when it is idle,
            ' so no exception is raised.
            If Not bw.IsBusy Then bw.RunWorkerAsync()
        End If
    End Sub

#Region "External Services Restart Action"


    ''' <summary>
    ''' The argument picks the action: 1 starts the service, 2 stops it, and 0 runs the stop section
    ''' and then jumps into the start section. A restart therefore reports 0, stops, waits up to 7 s
    ''' for Stopped, sleeps 3 s in total, then reports 0 again, starts, and waits up to 7 s for
    ''' Running. WaitForStatus throws on timeout. That exception lands in the catch, and the
    ''' remaining steps are skipped.
    ''' </summary>
    Private Sub bwSericeController_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwSericeController.DoWork
        Try
            Dim iAction As Integer = e.Argument
            Dim bRestart As Boolean = False
            Dim oTimeout As TimeSpan = New TimeSpan(0, 0, 7)
            Select Case iAction
                Case 0 ' Restart
                    bRestart = True
                    GoTo lblStart
                Case 2 ' Stop
lblStart:
                    bwSericeController.ReportProgress(0)
                    ' Stop is only requested when the service accepts it, but the wait below still
                    ' runs and can time out if the service keeps running.
                    If ServiceControllerChange.CanStop Then ServiceControllerChange.Stop()
                    ServiceControllerChange.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, oTimeout)
                    Thread.Sleep(2000)
                    bwSericeController.ReportProgress(100)
                    Thread.Sleep(1000)

                    If bRestart Then GoTo lblTop
                Case 1 ' Start
lblTop:
                    bwSericeController.ReportProgress(0)
                    ServiceControllerChange.Start()
                    ' Start is called even on the stop-only path's jump target, so action 0 always
                    ' ends by starting the service.
                    Thread.Sleep(1000)
                    ServiceControllerChange.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, oTimeout)
                    bwSericeController.ReportProgress(100)
                    Thread.Sleep(1000)
            End Select
            ' A final 100 ensures the bar shows full for every action code, including ones
            ' matching no case.
            bwSericeController.ReportProgress(100)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub bwSericeController_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwSericeController.ProgressChanged
        ' Only two states are shown: 0 empties the bar and any other percentage fills it; Timer2
        ' supplies the movement in between.
        If e.ProgressPercentage = 0 Then
            pbService.Value = 0
        Else
            pbService.Value = pbService.Maximum
        End If
    End Sub

    Private Sub bwSericeController_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwSericeController.RunWorkerCompleted
        btnCentralizerStatus.Enabled = True
        btnArchiveServerStatus.Enabled = True
        btnOfflineProcessStatus.Enabled = True
        pbService.Visible = False
    End Sub

    ''' <summary>
    ''' Creeps the bar forward one step per tick while a service action runs, stopping at Maximum.
    ''' The try guards against the value going out of range.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer2.Tick
        If pbService.Visible Then
            Try
                If pbService.Value < pbService.Maximum Then pbService.Value += 1
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "Recorder Config"

    ''' <summary>
    ''' Shared by the recorder name and path boxes: Enter saves all recorder fields at once. The
    ''' wait cursor is set only on the path box, even when the name box has focus.
    ''' </summary>
    Private Sub txtNORDAREXPath_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtrecname.KeyDown, txtNORDAREXPath.KeyDown
        txtNORDAREXPath.Cursor = Cursors.WaitCursor
        Try
            If e.KeyData = Keys.Enter Then
                btnRecSave_Click(Me, Nothing)
            ElseIf e.KeyData = Keys.Escape Then
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        txtNORDAREXPath.Cursor = Cursors.Default
    End Sub

    Private Sub cmbIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbIsActive.SelectedIndexChanged
        ' While _inEdit is true, index changes are not written to the database.
        If _inEdit Then Exit Sub
        ' A serverid of zero or less means no recorder is selected, so nothing is saved.
        If serverid > 0 Then
            cmbIsActive.Cursor = Cursors.WaitCursor
            Dim sRet As String
            Try
                Dim activition As enmRecorderActivition = enmRecorderActivition.Trying
                ' Index 0, 1 and 2 map to Trying, Active and Disabled; any other index, such as
                ' -1, keeps the Trying default.
                Select Case cmbIsActive.SelectedIndex
                    Case 0
                        activition = enmRecorderActivition.Trying
                    Case 1
                        activition = enmRecorderActivition.Active
                    Case 2
                        activition = enmRecorderActivition.Disabled
                End Select
                sRet = Recorder.m_db.ChangeRecorderActivition(serverid, activition)
                If sRet.Length > 0 Then
                    MsgBox(sRet, MsgBoxStyle.Exclamation)
                Else
                    ' Both status pictures change only after the database accepts the change. The
                    ' stored IsActive is the raw combo index, matching the mapping above.
                    Select Case cmbIsActive.SelectedIndex
                        Case 0
                            picIsActive.Image = My.Resources.Synchronize_16x16
                            picIsActive2.Image = My.Resources.Synchronize_16x16
                        Case 1
                            picIsActive.Image = My.Resources.Check_16x16
                            picIsActive2.Image = My.Resources.Check_16x16
                        Case 2
                            picIsActive.Image = My.Resources.Cancel_16x16
                            picIsActive2.Image = My.Resources.Cancel_16x16
                    End Select
                    _ActiveRecorder.Info.IsActive = cmbIsActive.SelectedIndex
                    ' False flags that a restart of the first of the two services used by
                    ' RestartService is needed; channel edits below pass True.
                    frmMain.this.RestartServiceNeed(False)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            cmbIsActive.Cursor = Cursors.Default

        End If
    End Sub

    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' DoEvents lets the save's message boxes and repaints finish before focus moves to the
            ' password box.
            btnRecSave_Click(Me, Nothing)
            Application.DoEvents()
            txtPassword.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
        End If
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnRecSave_Click(Me, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
        End If
    End Sub

    Private Sub btnRecSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecSave.Click
        Dim sRet As String
        ' An empty path, or one the database rejects, stops the save before anything else is
        ' written. Password and user name are written only after the path step.
        If txtNORDAREXPath.Text.Length > 0 Then
            sRet = Recorder.m_db.ChangeRecorderPath(serverid, txtNORDAREXPath.Text)
            If sRet.Length > 0 Then
                MsgBox(sRet, MsgBoxStyle.Exclamation)
                Return
            End If
        Else
            MsgBox("مسیر رکوردر نمی تواند خالی باشد")
            Return
        End If
        ' A failure here stops the user name step; the two steps are not undone together, so the
        ' path may already be saved.
        sRet = Recorder.m_db.SetRecorderPassword(serverid, txtPassword.Text)
        If sRet.Length > 0 Then
            MsgBox(sRet)
        Else
            sRet = Recorder.m_db.SetRecorderUserName(serverid, txtUserName.Text)
            If sRet.Length > 0 Then
                MsgBox(sRet)
            Else
                ' An empty recorder name is refused with a message, but the in-memory info below
                ' is still updated.
                If txtrecname.Text.Length > 0 Then
                    sRet = Recorder.m_db.RenameRecorder(serverid, txtrecname.Text)
                    If sRet.Length > 0 Then MsgBox(sRet, MsgBoxStyle.Exclamation)
                Else
                    MsgBox("نام رکوردر نمی تواند خالی باشد")
                End If

                ' These copies run whenever password and user name were saved, whatever the
                ' rename's outcome, so the shown name can differ from the stored one.
                _ActiveRecorder.Info.UserName = txtUserName.Text
                _ActiveRecorder.Info.Password = txtPassword.Text
                _ActiveRecorder.Info.NORDAREXPath = txtNORDAREXPath.Text
                _ActiveRecorder.Info.ServerName = txtrecname.Text
                _ActiveRecorder.txtServerName.Text = txtrecname.Text
                frmMain.this.RestartServiceNeed(False)
            End If
        End If
    End Sub

#End Region


#Region "Channel Config"

    ''' <summary>
    ''' Shows the shared file-type combo for the selected channel and records it as the control
    ''' being edited. A file type other than the three listed leaves the combo's current selection
    ''' unchanged.
    ''' </summary>
    Private Sub ShowFileType()
        Recorder._EditedCtrl = cmbFileType
        Select Case selchannel.info.OutputFileType
            Case enmFileSaveType.Wave8 : cmbFileType.SelectedIndex = 0
            Case enmFileSaveType.Wave24 : cmbFileType.SelectedIndex = 1
            Case enmFileSaveType.Mp3 : cmbFileType.SelectedIndex = 2
        End Select
        ' The combo is parented to this form and tagged with it, so whoever handles
        ' Recorder._EditedCtrl can find the owning form.
        Me.Controls.Add(cmbFileType)
        cmbFileType.Tag = Me
        cmbFileType.Visible = True
    End Sub

    Private Sub cmbchFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbchfiletype.SelectedIndexChanged
        If _inEdit Then Exit Sub
        Try
            Dim sRet As String
            Try
                Dim fileSaveType As enmFileSaveType
                Select Case cmbchfiletype.SelectedIndex
                    Case 0 : fileSaveType = enmFileSaveType.Wave8
                    Case 1 : fileSaveType = enmFileSaveType.Wave24
                    Case 2 : fileSaveType = enmFileSaveType.Mp3
                    ' Any other index, including -1, saves Mp3.
                    Case Else : fileSaveType = enmFileSaveType.Mp3
                End Select
                sRet = Recorder.m_db.ChangeChannelFileSaveType(selchannel.info.ChannelID, fileSaveType)
                If sRet.Length > 0 Then
                    MsgBox(sRet, MsgBoxStyle.Exclamation)
                Else
                    selchannel.info.OutputFileType = fileSaveType
                    ' True flags that a restart of the second of the two services used by
                    ' RestartService is needed; every channel edit in this region that saves
                    ' through the database passes True.
                    frmMain.this.RestartServiceNeed(True)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            cmbFileType.Cursor = Cursors.Default
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Handles Click, not CheckedChanged, for five check boxes. The sender's control name selects
    ''' the setting key sent to the database, and a sender not in the list yields an empty key and
    ''' is ignored.
    ''' </summary>
    Private Sub chkchMdcDetection_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkchMdcDetection.Click, chkchDeletestars.Click, chkchFaxDecoding.Click, chkchFaxDetection.Click, chkchSlienceDetection.Click
        If _inEdit Then Exit Sub
        Cursor = Cursors.WaitCursor
        Try
            Dim sName As String = ""
            Select Case DirectCast(sender, Control).Name
                Case chkchMdcDetection.Name : sName = "MdcDetection"
                Case chkchDeletestars.Name : sName = "DeleteStars"
                Case chkchFaxDecoding.Name : sName = "FaxDecoding"
                Case chkchFaxDetection.Name : sName = "FaxDetection"
                Case chkchSlienceDetection.Name : sName = "SilenceDetection"
            End Select
            If sName.Length > 0 Then
                Dim sRet As String = Recorder.m_db.UpdateChannelCheckBoxes(selchannel.info.ChannelID, sName, DirectCast(sender, CheckBox).Checked)
                ' The matching channel info field is updated only after the database accepts the
                ' value, keeping memory and database in step.
                If sRet.Length = 0 Then
                    Dim chk As CheckBox = sender
                    Select Case chk.Name
                        Case chkchMdcDetection.Name : selchannel.info.MdcDetection = chk.Checked
                        Case chkchDeletestars.Name : selchannel.info.DeleteStars = chk.Checked
                        Case chkchFaxDecoding.Name : selchannel.info.FaxDecoding = chk.Checked
                        Case chkchFaxDetection.Name : selchannel.info.FaxDetection = chk.Checked
                        Case chkchSlienceDetection.Name : selchannel.info.SilenceDetection = chk.Checked
                    End Select
                    frmMain.this.RestartServiceNeed(True)
                Else
                    MsgBox(sRet)
                End If
            End If
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Saves the comment and the name as two independent steps: a failed comment save still lets
    ''' the rename run. The rename is attempted only when the text differs from the stored name.
    ''' </summary>
    Private Sub btnCommentSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCommentSave.Click
        Dim sRet As String = Recorder.m_db.SaveChannelComment(selchannel.info.ChannelID, txtchcomment.Text)
        If sRet.Length > 0 Then
            MsgBox(sRet)
        Else
            selchannel.info.chComment = txtchcomment.Text
        End If
        If selchannel.info.Name <> txtchchannelname.Text Then
            sRet = Recorder.m_db.RenameChannel(selchannel.info.ChannelID, txtchchannelname.Text)
            If sRet.Length > 0 Then
                MsgBox(sRet)
            Else
                selchannel.info.Name = txtchchannelname.Text
                selchannel.lblChannelName.Text = txtchchannelname.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the save mode straight to the recorder through the client, rather than through the
    ''' database. For example, server name R1, card 2, channel 5 and index 1 send
    ''' "R1:SAVEMODE(2,5,HOOK)!". An index outside 0 to 3 sends DEFHOX.
    ''' </summary>
    Private Sub _cmbSaveType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbchsavetype.SelectedIndexChanged
        If _inEdit Then Exit Sub
        Try
            Dim sSaveMode As String = "DEFHOX"
            Select Case cmbchsavetype.SelectedIndex
                Case 0 : sSaveMode = "DEFHOX"
                Case 1 : sSaveMode = "HOOK"
                Case 2 : sSaveMode = "HOX"
                Case 3 : sSaveMode = "NONE"
            End Select
            frmMain.this.UcObneTorClient1.SendCommand(selchannel.card.recorder.txtServerName.Text & ":SAVEMODE(" & selchannel.card.cardnum.ToString & "," & selchannel.info.ChannelNum.ToString & "," & sSaveMode & ")!")
            ' The index is remembered on the channel so it can be shown again later, since nothing
            ' here stores it in the database.
            selchannel.ncmbchsavetype = cmbchsavetype.SelectedIndex

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub chkCheckDisConnected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkchCheckDisConnected.Click
        Try
            ' Sends DISWATCHER with 1 when checked and 0 when not, in the same server, card,
            ' channel form as SAVEMODE. Any send error is swallowed.
            frmMain.this.UcObneTorClient1.SendCommand(selchannel.card.recorder.txtServerName.Text & ":DISWATCHER(" & selchannel.card.cardnum.ToString & "," & selchannel.info.ChannelNum.ToString & "," & IIf(chkchCheckDisConnected.Checked, "1", "0") & ")!")
        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
