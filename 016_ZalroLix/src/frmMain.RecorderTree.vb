' Builds the form's recorder tree, made of Recorder controls holding Card controls that hold
' Channel controls, from SQL Server data, and drives the side panels for whichever node is
' selected. init starts the bw worker, and bw_DoWork loads users and fills the typed data set off
' the UI thread. bw_RunWorkerCompleted then rebuilds pnlRecorders from the OfflineRecordServers,
' OfflineCard and OfflineChannel tables, and each recorder's OnSelect event routes back to
' OnSelect, which shows one panel group and loads its fields. F5 and Label1 rerun the same worker,
' so a refresh always repeats the whole fetch-then-rebuild sequence.
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Threading
Imports ObneTorClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control currently highlighted in the tree; it is shared across instances so that
    ''' OnSelect can clear the border of the previous selection before drawing one on the new
    ''' selection.
    ''' </summary>
    Public Shared selcrt As UserControl = Nothing

    ''' <summary>
    ''' Connection string read from settings; init and bw_RunWorkerCompleted also parse it to get
    ''' the database server name.
    ''' </summary>
    Public Shared g_connectionstring As String = My.Settings.NorvivexCoConnectionString

    ''' <summary>
    ''' User id handed to InitUsers in bw_DoWork, which decides which channels are filtered out of
    ''' the channel query.
    ''' </summary>
    Public Shared iUserId As Integer = 1
    Public Shared UserName As String = "ADMIN"
    ''' <summary>
    ''' Held True while bw_RunWorkerCompleted is adding cards and channels, and set back to False
    ''' once the tree is built.
    ''' </summary>
    Public Shared _EditCards As Boolean = False
    ''' <summary>
    ''' The adapter's original channel SELECT, captured on the first load so that later refreshes
    ''' append their Where clause to clean text rather than to an already filtered query.
    ''' </summary>
    Private sBaseSelFromChannel As String = Nothing

    ''' <summary>
    ''' Creates the two channel combo boxes only if they do not exist yet. The item order matters,
    ''' because OnSelect maps OutputFileType to these indices: Wave8=0, Wave24=1, Mp3=2.
    ''' </summary>
    Sub InitComboBox()
        If cmbchfiletype Is Nothing Then
            cmbchfiletype = New ComboBox
            cmbchfiletype.Items.Add("Wave8")
            cmbchfiletype.Items.Add("Wave24")
            cmbchfiletype.Items.Add("Mp3")
            cmbchfiletype.DropDownStyle = ComboBoxStyle.DropDownList
        End If
        If cmbchsavetype Is Nothing Then
            cmbchsavetype = New ComboBox
            cmbchsavetype.Items.Add("DefHox")
            cmbchsavetype.Items.Add("Hook")
            cmbchsavetype.Items.Add("Hox")
            cmbchsavetype.Items.Add("None")
            cmbchsavetype.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and does only data work, with no control access; one connection is
    ''' shared by the schema step and all three adapters and is closed in Finally, even on failure.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Dim cnn As New SqlConnection(g_connectionstring)
        Try
            cnn.Open()
            Try

                ' Tries to add the chOutPhoneNum column on every load. Any error, such as the
                ' column already existing, is ignored by the empty Catch so the load carries on.
                Dim myCommand As SqlCommand = New SqlCommand("Alter table Offlinechannel add chOutPhoneNum nvarchar(50) null")
                myCommand.Connection = cnn
                myCommand.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            Try
                ' The security manager gets the connection string before it is constructed, and
                ' then loads the user's channel list, which the filter below relies on.
                NorvivexSecurityManager.clsSQLConnection.sConnectionString = g_connectionstring
                m_usr = New NorvivexSecurityManager.clsSecurityManager
                m_usr.InitUsers(iUserId)

            Catch ex As Exception

            End Try

            OfflineChannelTableAdapter.Connection = cnn
            ' Each inactive channel in the user's list adds one exclusion. For example, inactive
            ' channels 3 and 7 give " ( ChannelId <>  3 ) And  ( ChannelId <>  7 )", which is
            ' appended after " Where ". If nothing is inactive, the base query runs unchanged.
            If sBaseSelFromChannel Is Nothing Then sBaseSelFromChannel = OfflineChannelTableAdapter._commandCollection(0).CommandText
            Dim sSelFromChannel As String = sBaseSelFromChannel
            Dim sFilter As String = ""
            If m_usr.m_UserInfo IsNot Nothing Then
                For i As Integer = 0 To m_usr.m_UserInfo.arChannels.Count - 1
                    Dim cchnl As NorvivexSecurityManager.TChannel = m_usr.m_UserInfo.arChannels(i)
                    If cchnl.m_bActive = False Then
                        If sFilter.Length > 0 Then sFilter &= " And "
                        sFilter &= " ( ChannelId <>  " & cchnl.m_nChannelId.ToString & " )"
                    End If

                Next
            End If
            If sFilter.Length > 0 Then
                sSelFromChannel &= " Where " & sFilter
            End If

            ' The adapter's first command text is overwritten before Fill, so the channel table
            ' holds only the channels that passed the filter.
            OfflineChannelTableAdapter._commandCollection(0).CommandText = sSelFromChannel
            Me.OfflineChannelTableAdapter.Fill(NorvivexCoDataSet.OfflineChannel)
            OfflineCardTableAdapter.Connection = cnn
            Me.OfflineCardTableAdapter.Fill(Me.NorvivexCoDataSet.OfflineCard)
            OfflineRecordServersTableAdapter.Connection = cnn
            Me.OfflineRecordServersTableAdapter.Fill(Me.NorvivexCoDataSet.OfflineRecordServers)
            ' Set to 0 while the data is reloaded; bw_RunWorkerCompleted sets it to 1 once the
            ' tree has been rebuilt.
            m_nChangeState = 0
        Finally
            cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' One-time setup that must run before any refresh: the HDLC delegate, the colours and the
    ''' combos come first, then the DB server name is parsed from the connection string for the
    ''' client control and status text, and finally both background workers start.
    ''' </summary>
    Sub init()
        Try
            _dlgOnHDLC = New dlgOnHDLC(AddressOf OnHDLC)
        Catch ex As Exception

        End Try

        UcObneTorClient1.prt = Me
        InitColors()
        InitComboBox()
        Globals.g_main = Me
        Try
            Dim bld As New System.Data.SqlClient.SqlConnectionStringBuilder(g_connectionstring)
            Dim dbServerName As String = bld.DataSource
            UcObneTorClient1.ServerName = dbServerName
            statuspic.Text = "FindServer:" & dbServerName

        Catch ex As Exception

        End Try
        Try
            bw.RunWorkerAsync()
            bwServiceStatus.RunWorkerAsync()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' init assigns _dlgOnHDLC, so a non-Nothing delegate means setup already ran and must not
    ''' start the workers a second time.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _dlgOnHDLC IsNot Nothing Then Exit Sub
        init()
    End Sub


    ''' <summary>
    ''' Runs on the UI thread after bw_DoWork has finished and rebuilds the whole tree from the
    ''' filled tables. If the worker threw, its message is shown and the existing tree is left
    ''' alone. The elapsed time goes into the form title.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        If e IsNot Nothing AndAlso e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
            Exit Sub
        End If

        Dim dt As DateTime = Now
        Dim ic As Integer = 0

        Dim _bSameMDC As Boolean = False
        Dim _bNoMDC As Boolean = False
        Dim _bSameDecode As Boolean = False
        Dim _bSameSilence As Boolean = False
        Dim _bSameDeleteStars As Boolean = False
        Dim _bSameDetFax As Boolean = False

        _EditCards = True

        ' The panel and arRecorder are both emptied, so every refresh fully replaces the previous
        ' tree.
        pnlRecorders.Controls.Clear()

        Dim offlineCard() As NorvivexCoDataSet.OfflineCardRow = Nothing
        Dim offlineChannel() As NorvivexCoDataSet.OfflineChannelRow = Nothing

        arRecorder.Clear()
        Dim recorderNum As Integer = 1
        For r As Integer = 0 To Me.NorvivexCoDataSet.OfflineRecordServers.Rows.Count - 1
            Try

                Dim serverRow As NorvivexCoDataSet.OfflineRecordServersRow = DirectCast(Me.NorvivexCoDataSet.OfflineRecordServers.Rows(r), NorvivexCoDataSet.OfflineRecordServersRow)

                ' Only server rows whose name is not numeric become Recorder controls; numeric
                ' names are skipped entirely.
                If IsNumeric(serverRow.ServerName) = False Then
                    Dim recorder As New Recorder
                    recorder.txtServerName.Text = serverRow.ServerName
                    recorder.lblRecCount.Text = "رکوردر" & (r + 1).ToString

                    recorderNum += 1
                    recorder.Info = serverRow
                    ' The state image ends up as StoppedServer, or UnKnownServer further down if
                    ' the server has no cards; ConnectedServer is overwritten straight away.
                    recorder.picState.Image = ImgRecorders.Images(enmNORDAREXObjects.ConnectedServer)
                    recorder.serverid = 0
                    Try
                        recorder.picState.Image = ImgRecorders.Images(enmNORDAREXObjects.StoppedServer)
                    Catch ex As Exception

                    End Try
                    recorder.serverid = serverRow.ServerID

                    recorder.Dock = DockStyle.Top
                    AddHandler recorder.OnSelect, AddressOf OnSelect

                    ' Cards are matched to the server by RecordServerId, and channels are matched
                    ' to each card by CardId, using DataTable.Select filter strings.
                    offlineCard = Me.NorvivexCoDataSet.OfflineCard.Select("RecordServerId = " & serverRow.ServerID.ToString)
                    For c As Integer = 0 To offlineCard.Length - 1

                        _EditCards = True
                        Dim crt As Card = recorder.AddCard("Card" & offlineCard(c).CardNum.ToString, offlineCard(c).CardID)
                        crt.Recorder = recorder
                        Dim nSameFmt As Integer = -1
                        Dim _bSameMDC2 As Boolean = False
                        Dim _bSameDeleteStars2 As Boolean = False
                        Dim _bSameDecode2 As Boolean = False
                        Dim _bSameDetFax2 As Boolean = False
                        Dim _bSameSilence2 As Boolean = False
                        If crt Is Nothing = False Then
                            offlineChannel = Me.NorvivexCoDataSet.OfflineChannel.Select("CardId = " & offlineCard(c).CardID.ToString)

                            ' A card with no channels, for example because every channel was
                            ' filtered out as inactive, is taken off the recorder and skipped.
                            If offlineChannel.Length = 0 Then
                                recorder.RemoveCard(crt)
                                Continue For
                            End If
                            For chnl As Integer = 0 To offlineChannel.Length - 1
                                crt.AddChannel(offlineChannel(chnl), -1, 0)

                                Try
                                    ' nSameFmt is -1 until the first channel, then holds that
                                    ' channel's file type, and becomes -2 once any channel
                                    ' differs. Types 1,1,2 give 1, 1, -2.
                                    If nSameFmt = -1 Then
                                        nSameFmt = offlineChannel(chnl).OutputFileType

                                        _bSameMDC2 = offlineChannel(chnl).MdcDetection <> 0
                                        _bSameDeleteStars2 = offlineChannel(chnl).DeleteStars <> 0
                                        _bSameDecode2 = offlineChannel(chnl).FaxDecoding <> 0
                                        _bSameDetFax2 = offlineChannel(chnl).FaxDetection <> 0
                                        _bSameSilence2 = offlineChannel(chnl).SilenceDetection <> 0
                                    Else
                                        If nSameFmt <> offlineChannel(chnl).OutputFileType Then
                                            nSameFmt = -2
                                        End If
                                    End If

                                    ' A Boolean in And becomes -1 (True) or 0, so the flag stays
                                    ' non-zero only while every channel's value is non-zero. For
                                    ' example, True And 1 gives 1 (True), and a later 0 gives 0
                                    ' (False) for good.
                                    _bSameMDC2 = (_bSameMDC2 And offlineChannel(chnl).MdcDetection) <> 0
                                    _bSameDeleteStars2 = (_bSameDeleteStars2 And offlineChannel(chnl).DeleteStars) <> 0
                                    _bSameDecode2 = (_bSameDecode2 And offlineChannel(chnl).FaxDecoding) <> 0
                                    _bSameDetFax2 = (_bSameDetFax2 And offlineChannel(chnl).FaxDetection) <> 0
                                    _bSameSilence2 = (_bSameSilence2 And offlineChannel(chnl).SilenceDetection) <> 0


                                Catch ex As Exception

                                End Try
                            Next
                            Try


                            Catch ex As Exception

                            End Try
                            ' Pauses the UI thread for 20 ms per card before crt.CheckCtrlChannels
                            ' runs.
                            Thread.Sleep(20)

                            crt.CheckCtrlChannels()
                        End If

                        _EditCards = False

                    Next
                    If offlineCard.Length = 0 Then recorder.picState.Image = ImgRecorders.Images(enmNORDAREXObjects.UnKnownServer)

                    ' A recorder is added to both arRecorder and the panel only when this Contains
                    ' check is False.
                    If arRecorder.Contains(recorder.txtServerName.Text.ToUpper.Replace(" ", "")) = False Then
                        arRecorder.Add(recorder)
                        If pnlRecorders.Controls Is Nothing = False Then
                            pnlRecorders.Controls.Add(recorder)
                        End If

                    End If
                    ' Lets pending window messages run between servers, so the form keeps painting
                    ' during a long rebuild.
                    Application.DoEvents()
                    Application.DoEvents()
                End If
            Catch ex As Exception

            End Try
        Next

        ' The labels are renumbered in reverse add order. With Dock Top, later-added recorders are
        ' laid out above earlier ones, so counting down makes the topmost recorder read 1 and
        ' overrides the provisional r+1 text.
        recorderNum = arRecorder.Count
        For r As Integer = 0 To arRecorder.Count - 1
            arRecorder(r).lblRecCount.Text = "رکوردر" & (recorderNum).ToString
            recorderNum = recorderNum - 1
        Next
        _EditCards = False


        Dim span As TimeSpan = Now.Subtract(dt)
        Me.Text = "Refresh time: " & span.TotalMilliseconds.ToString & " milliseconds"
        Try
            Dim bld As New System.Data.SqlClient.SqlConnectionStringBuilder(g_connectionstring)
            Dim dbServerName As String = bld.DataSource
            ' After the tree is built, the client control gets the DB server name again and is
            ' marked connected.
            UcObneTorClient1.ServerName = dbServerName
            UcObneTorClient1.IsConnected = True
        Catch ex As Exception

        End Try

        m_nChangeState = 1
    End Sub

    ''' <summary>
    ''' Moves the highlight to the clicked Card, Channel or Recorder, shows only that kind's three
    ''' panels, and loads their fields. Type is decided by comparing type-name strings, and anything
    ''' that is neither a Card nor a Channel is cast to Recorder. Any exception is swallowed, but
    ''' the cursor reset, the _inEdit reset and the scroll at the end still run.
    ''' </summary>
    Sub OnSelect(ByRef rec As Control)
        rec.Cursor = Cursors.WaitCursor
        Try

            If selcrt Is Nothing = False Then
                selcrt.BorderStyle = BorderStyle.None
            End If
            selcrt = rec
            selcrt.BorderStyle = BorderStyle.FixedSingle

            ' When btnShowSignal's back colour differs from btnCommentSave's, its click handler is
            ' run before the new selection is loaded.
            If btnShowSignal.BackColor.ToString <> btnCommentSave.BackColor.ToString Then
                btnShowSignal_Click(Me, Nothing)
            End If

        Catch ex As Exception

        End Try
        Try
            Dim objType As String = rec.GetType.ToString

            ' _inEdit stays True while the checkboxes and text boxes are filled in below, and is
            ' reset after the Try.
            _inEdit = True
            If objType = GetType(Card).ToString Then
                pnlCardCommand.Visible = True
                pnlCardSetting.Visible = True
                pnlCardStatus.Visible = True
                pnlChannelCommand.Visible = False
                pnlChannelSetting.Visible = False
                pnlChannelstatus.Visible = False
                pnlRecorderCommand.Visible = False
                pnlRecorderSetting.Visible = False
                pnlRecorderStatus.Visible = False

                _ActiveCard = DirectCast(rec, Card)

                Dim crt As Card = DirectCast(rec, Card)
                lblObjName.Text = "Recorder: " & crt.Recorder.txtServerName.Text & " Card: " & crt.lblCardNum.Text


                ' Each card checkbox is tri-state over channels that have info. It is Unchecked
                ' when all values are 0, Checked when all are non-zero, and Indeterminate when
                ' mixed. For MDC values 1 and 0, bNo becomes False at 1 and bSame becomes False at
                ' 0, giving Indeterminate. With no channels both flags stay True, and Checked wins
                ' because it is assigned last.
                Dim bSameMDC As Boolean = True
                Dim bNoMDC As Boolean = True
                chkMDC.Checked = False
                For i As Integer = 0 To _ActiveCard.arChannels.Count - 1
                    If _ActiveCard.arChannels(i).info Is Nothing = False Then
                        bNoMDC = IIf(_ActiveCard.arChannels(i).info.MdcDetection = 0, True, False) And bNoMDC
                        bSameMDC = (_ActiveCard.arChannels(i).info.MdcDetection And bSameMDC) <> 0
                    End If
                Next

                If bNoMDC Then chkMDC.CheckState = CheckState.Unchecked
                If bSameMDC Then chkMDC.CheckState = CheckState.Checked

                If bNoMDC = False AndAlso bSameMDC = False Then
                    chkMDC.CheckState = CheckState.Indeterminate
                End If

                Dim bSameSilence As Boolean = True
                Dim bNoSilence As Boolean = True
                chkSlienceDetection.Checked = False
                For i As Integer = 0 To _ActiveCard.arChannels.Count - 1
                    If _ActiveCard.arChannels(i).info Is Nothing = False Then
                        bNoSilence = (_ActiveCard.arChannels(i).info.SilenceDetection = 0) AndAlso bNoSilence
                        bSameSilence = (_ActiveCard.arChannels(i).info.SilenceDetection And bSameSilence) <> 0
                    End If
                Next

                If bNoSilence Then chkSlienceDetection.CheckState = CheckState.Unchecked
                If bSameSilence Then chkSlienceDetection.CheckState = CheckState.Checked

                If bNoSilence = False AndAlso bSameSilence = False Then
                    chkSlienceDetection.CheckState = CheckState.Indeterminate
                End If


                Dim bSameDeleteStar As Boolean = True
                Dim bNoDeleteStar As Boolean = True
                chkDeleteStar.Checked = False
                For i As Integer = 0 To _ActiveCard.arChannels.Count - 1
                    If _ActiveCard.arChannels(i).info Is Nothing = False Then
                        bNoDeleteStar = (_ActiveCard.arChannels(i).info.DeleteStars = 0) AndAlso bNoDeleteStar
                        bSameDeleteStar = (_ActiveCard.arChannels(i).info.DeleteStars And bSameDeleteStar) <> 0
                    End If
                Next

                If bNoDeleteStar Then chkDeleteStar.CheckState = CheckState.Unchecked
                If bSameDeleteStar Then chkDeleteStar.CheckState = CheckState.Checked
                If bNoDeleteStar = False AndAlso bSameDeleteStar = False Then
                    chkDeleteStar.CheckState = CheckState.Indeterminate
                End If


                Dim bSameDecoding As Boolean = True
                Dim bNoDecoding As Boolean = True
                chkFaxDecode.Checked = False
                For i As Integer = 0 To _ActiveCard.arChannels.Count - 1

                    If _ActiveCard.arChannels(i).info Is Nothing = False Then

                        bNoDecoding = (_ActiveCard.arChannels(i).info.FaxDecoding = 0) AndAlso bNoDecoding
                        bSameDecoding = (_ActiveCard.arChannels(i).info.FaxDecoding And bSameDecoding) <> 0

                    End If
                Next


                If bNoDecoding Then chkFaxDecode.CheckState = CheckState.Unchecked
                If bSameDecoding Then chkFaxDecode.CheckState = CheckState.Checked

                If bNoDecoding = False AndAlso bSameDecoding = False Then
                    chkFaxDecode.CheckState = CheckState.Indeterminate
                End If

                Dim bSameFaxDetection As Boolean = True
                Dim bNoFaxDetection As Boolean = True
                chkFaxDetect.Checked = False

                For i As Integer = 0 To _ActiveCard.arChannels.Count - 1

                    If _ActiveCard.arChannels(i).info Is Nothing = False Then

                        bNoFaxDetection = (_ActiveCard.arChannels(i).info.FaxDetection = 0) AndAlso bNoFaxDetection
                        bSameFaxDetection = (_ActiveCard.arChannels(i).info.FaxDetection And bSameFaxDetection) <> 0

                    End If
                Next

                If bNoFaxDetection Then chkFaxDetect.CheckState = CheckState.Unchecked
                If bSameFaxDetection Then chkFaxDetect.CheckState = CheckState.Checked

                If bNoFaxDetection = False AndAlso bSameFaxDetection = False Then
                    chkFaxDetect.CheckState = CheckState.Indeterminate
                End If

            ElseIf objType = GetType(Channel).ToString Then

                ' For a channel, the shared selchannel is set and the channel panels are filled
                ' from its data row.
                selchannel = DirectCast(rec, Channel)


                pnlCardCommand.Visible = False
                pnlCardSetting.Visible = False
                pnlCardStatus.Visible = False
                pnlChannelCommand.Visible = True
                pnlChannelSetting.Visible = True
                pnlChannelstatus.Visible = True
                pnlRecorderCommand.Visible = False
                pnlRecorderSetting.Visible = False
                pnlRecorderStatus.Visible = False

                Dim cmch As Channel = DirectCast(rec, Channel)
                lblObjName.Text = cmch.lblChannelName.Text
                If Not cmch.info Is Nothing Then

                    txtchcomment.Text = cmch.info.chComment
                    txtchphonenum.Text = cmch.info.chOutPhoneNum
                    txtchcomment.Enabled = True
                    txtchphonenum.Enabled = True

                    chkchMdcDetection.Checked = cmch.info.MdcDetection <> 0
                    chkchFaxDecoding.Checked = cmch.info.FaxDecoding <> 0
                    chkchFaxDetection.Checked = cmch.info.FaxDetection <> 0
                    chkchDeletestars.Checked = cmch.info.DeleteStars <> 0
                    chkchSlienceDetection.Checked = cmch.info.SilenceDetection <> 0

                    ' Maps the stored type onto the combo order built in InitComboBox; any other
                    ' value leaves the previous selection in place.
                    Select Case cmch.info.OutputFileType
                        Case enmFileSaveType.Mp3
                            cmbchfiletype.SelectedIndex = 2
                        Case enmFileSaveType.Wave8
                            cmbchfiletype.SelectedIndex = 0
                        Case enmFileSaveType.Wave24
                            cmbchfiletype.SelectedIndex = 1
                    End Select

                    txtchchannelname.Text = cmch.info.Name
                    ' Called only when the channel has a data row; a channel without info gets
                    ' only the command and status panels, with settings hidden and its text boxes
                    ' disabled.
                    RefreshOnlineInfo()
                Else

                    txtchcomment.Enabled = False
                    txtchphonenum.Enabled = False

                    pnlChannelCommand.Visible = True
                    pnlChannelSetting.Visible = False
                    pnlChannelstatus.Visible = True

                End If

            Else
                Dim oRecorder As Recorder = DirectCast(rec, Recorder)
                lblObjName.Text = oRecorder.txtServerName.Text
                txtPassword.Text = oRecorder.Info.Password
                txtUserName.Text = oRecorder.Info.UserName
                txtNORDAREXPath.Text = oRecorder.Info.NORDAREXPath
                serverid = oRecorder.Info.ServerID

                ' IsActive 0, 1 and 2 select the matching combo index and icon; any other value is
                ' shown the same way as 2.
                Select Case oRecorder.Info.IsActive
                    Case 2
                        cmbIsActive.SelectedIndex = 2
                        picIsActive.Image = My.Resources.Cancel_16x16
                        picIsActive2.Image = My.Resources.Cancel_16x16
                    Case 0
                        cmbIsActive.SelectedIndex = 0
                        picIsActive.Image = My.Resources.Synchronize_16x16
                        picIsActive2.Image = My.Resources.Synchronize_16x16
                    Case 1
                        cmbIsActive.SelectedIndex = 1
                        picIsActive.Image = My.Resources.Check_16x16
                        picIsActive2.Image = My.Resources.Check_16x16
                    Case Else
                        cmbIsActive.SelectedIndex = 2
                        picIsActive.Image = My.Resources.Cancel_16x16
                        picIsActive2.Image = My.Resources.Cancel_16x16
                End Select

                pnlCardCommand.Visible = False
                pnlCardSetting.Visible = False
                pnlCardStatus.Visible = False
                pnlChannelCommand.Visible = False
                pnlChannelSetting.Visible = False
                pnlChannelstatus.Visible = False
                pnlRecorderCommand.Visible = True
                pnlRecorderSetting.Visible = True
                pnlRecorderStatus.Visible = True

                _ActiveRecorder = DirectCast(rec, Recorder)
                txtrecname.Text = _ActiveRecorder.Info.ServerName

            End If

        Catch ex As Exception

        End Try

        rec.Cursor = Cursors.Default
        _inEdit = False

        ' Scrolls the recorder panel so the selected control is visible, after the selection UI
        ' has been updated.
        pnlRecorders.ScrollControlIntoView(rec)

    End Sub


    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F5 reloads everything through bw, but only when it is idle, because BackgroundWorker
        ' throws if started while already busy.
        If e.KeyData = Keys.F5 Then
            If Not bw.IsBusy Then bw.RunWorkerAsync()
        End If
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        Try
            ' There is no busy check here; if bw is already running, RunWorkerAsync throws and the
            ' empty Catch ignores the click.
            bw.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub


End Class
