' Handles the context-menu commands of a recorder-status tree and a background status scan. The
' scan asks the client control for server status, each server's card list and each card's channel
' status, and hands every answer to the UI thread through ReportProgress. Menu handlers read the
' selected tree node, whose Tag holds a CCardInfo or CChannelInfo and whose ancestors give the
' card and server. They either send text commands of the form SERVER:VERB(args)! through
' UcObneTorClient1, or open signal, DC, online-play, VOX, setting and info forms. Online play
' keeps shared state in m_play and m_Client, and starting it calls the stop handler first.
Imports System.Threading
Imports NorvivexSecurityManager
Imports TesterDirectXWrapper
Imports ObneTorClient.clsProtocol
Imports NorvivexCenteralizerEnums
Imports ObneTorClient
Imports DCSearchEngine

Partial Public Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs on bw's worker thread and takes server names from the children of the tree's first root
    ''' node. The progress code tells the handler which payload it gets: 1 is the server-status
    ''' string, 3 is {cards answer, server} and 4 is {channels answer, server, card id}.
    ''' </summary>
    Private Sub bwOpenCards_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwOpenCards.DoWork
        Try
            Dim sAnswer As String
            sAnswer = UcObneTorClient1.ServersStatus
            Thread.Sleep(200)
            bwOpenCards.ReportProgress(1, sAnswer)
            Dim arCardLines As String() = Nothing
            Dim arCardFields As String() = Nothing
            Dim nCardId As Integer = 0

            For i As Integer = 0 To Tv.Nodes(0).Nodes.Count - 1
                Dim sAnswerCards As String = UcObneTorClient1.CardsList(Tv.Nodes(0).Nodes(i).Text)
                Dim CardParam As String() = {sAnswerCards, Tv.Nodes(0).Nodes(i).Text}
                bwOpenCards.ReportProgress(3, CardParam)
                If sAnswerCards.Contains("Usb Index") Then 'A card is on
                    arCardLines = sAnswerCards.Split(Chr(13))
                    For j As Integer = 1 To arCardLines.Length - 1
                        arCardFields = arCardLines(j).Split(","c)
                        nCardId = CInt(arCardFields(0).ToUpper().Replace(" ", "").Replace("CARD", ""))
                        Dim sAnswerChannels As String = UcObneTorClient1.AllChannelsStatus(Tv.Nodes(0).Nodes(i).Text, nCardId.ToString)
                        Dim channelParam As String() = {sAnswerChannels, Tv.Nodes(0).Nodes(i).Text, CStr(nCardId)}
                        bwOpenCards.ReportProgress(4, channelParam)

                    Next j
                Else
                End If
            Next i

        Catch myError As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the negation of the item's Checked value as read during the click, saves settings and
    ''' starts bw. If bw is still busy, RunWorkerAsync throws, so the setting is saved but no scan
    ''' starts.
    ''' </summary>
    Private Sub ShowInActiveItemsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowInActiveItemsToolStripMenuItem.Click
        Try

            If ShowInActiveItemsToolStripMenuItem.Checked Then
                My.Settings.ShowInActiveCard = False
            Else
                My.Settings.ShowInActiveCard = True
            End If

            My.Settings.Save()

            bw.RunWorkerAsync()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChannelStartSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelStartSave.Click
        Try
            Dim sCmd As String
            Dim node As TreeNode
            node = Tv.SelectedNode
            ' The three GetNode helpers supply server, card and channel. For example, server REC1,
            ' card 2 and channel 5 give "REC1:STARTSAVE(2,5)!" followed by a carriage return.
            sCmd = GetNodeServerName(node) + ":STARTSAVE(" + GetNodeCardNumber(node) + "," + GetNodeChannelNum(node).ToString + ")!" + Chr(13)
            UcObneTorClient1.SendCommand(sCmd)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChannelStopSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelStopSave.Click
        Try
            Dim sCmd As String
            Dim node As TreeNode
            node = Tv.SelectedNode
            ' Same layout as the start-save command, with the STOPSAVE verb.
            sCmd = GetNodeServerName(node) + ":STOPSAVE(" + GetNodeCardNumber(node) + "," + GetNodeChannelNum(node).ToString + ")!" + Chr(13)
            UcObneTorClient1.SendCommand(sCmd)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChannelShowSignal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelShowSignal.Click
        Try
            Dim b16 As Boolean
            Dim bZero As Boolean
            Dim ChannelInfo As CChannelInfo = Nothing
            Dim chnode As TreeNode = Nothing
            Dim CardInfo As CCardInfo
            Dim nChannelCount As Integer
            If (Not Tv.SelectedNode Is Nothing) Then
                ChannelInfo = CType(Tv.SelectedNode.Tag, CChannelInfo)
                chnode = Tv.SelectedNode

            Else
                ChannelInfo = CType(sender.tag, CChannelInfo)
                chnode = CType(sender, TreeNode)
            End If
            ' When invoked with event args, an unchecked node is only checked and the method
            ' returns, and a checked node has its signal form closed. The registration below runs
            ' only when e is Nothing, or when closing the form throws.
            If Not e Is Nothing Then
                If chnode.Checked = False Then
                    chnode.Checked = True
                    Application.DoEvents()
                    Return
                Else
                    Try
                        ChannelInfo.m_SignalForm.Close()
                        Return
                    Catch ex As Exception

                    End Try
                End If
            End If
            Tv.SelectedNode.Checked = True
            ' b16 covers both Special16 channel types and bZero both SpZero types. When both are
            ' False the channel is plain, which decides the first indexer argument below.
            b16 = (ChannelInfo.m_type = enmChannelType.Channel0Sp16 Or ChannelInfo.m_type = enmChannelType.Channel1Sp16)
            bZero = (ChannelInfo.m_type = enmChannelType.Channel0SpZero Or ChannelInfo.m_type = enmChannelType.Channel1SpZero)

            Dim sPort As String
            Dim scard As String
            Dim sServer As String
            Dim sChanNum As String
            sPort = ChannelInfo.m_sPort

            sServer = GetNodeServerName(Tv.SelectedNode)
            scard = GetNodeCardNumber(Tv.SelectedNode)
            sChanNum = GetNodeChannelNum(Tv.SelectedNode)
            CardInfo = CType(Tv.SelectedNode.Parent.Tag, CCardInfo)
            nChannelCount = CardInfo.m_nChannelNum
            ' Round-trips the port through Integer so "05" becomes "5", the key used in
            ' m_Purechannels. A non-numeric port throws here.
            sPort = (CType(sPort, Integer)).ToString
            ' A new port gets a client coloured red. An existing entry is updated with the current
            ' server, card, channel, b16 and node, so it follows the latest selection.
            If Not ChannelInfo.SignalForm.m_Purechannels.Contains(sPort) Then
                ChannelInfo.SignalForm.m_Purechannels.Add(New clsChannelClient(CType(sPort, Integer), sServer, False, scard, sChanNum, nChannelCount, chnode))
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_color = Color.Red
            Else
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_sCard = scard
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_sChannel = sChanNum
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_sServer = sServer
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_b16 = b16
                ChannelInfo.SignalForm.m_Purechannels(sPort).m_node = Tv.SelectedNode
            End If
            ' Sets the client's indexed flag at slot 0, passing True as the first index only for a
            ' plain channel. The client is then marked non-fixed and shown before the signal form
            ' opens.
            ChannelInfo.SignalForm.m_Purechannels(sPort)(Not b16 And Not bZero, 0) = True
            ChannelInfo.SignalForm.m_Purechannels(sPort).m_bFixed = False
            ChannelInfo.SignalForm.m_Purechannels(sPort).m_bShow = True
            ChannelInfo.SignalForm.m_Purechannels(sPort).m_node = Tv.SelectedNode
            ChannelInfo.SignalForm.Show()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each call closes the DC form and adds one new client for the selected channel's 16-channel
    ''' port, with DC type 2. It then shows the form again.
    ''' </summary>
    Private Sub ChannelShowDC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelShowDC.Click
        Try
            Dim bNew As Boolean = False
            Dim chDc As clsChannelClient
            Dim channel As String
            Dim Card As String
            Dim Server As String
            Dim sPort16 As String
            Dim nChannelCount As Integer
            Dim i As Integer
            If Not DCForm.Visible Then
                bNew = True
            End If
            DCForm.Close()
            Server = GetNodeServerName(Tv.SelectedNode)
            Card = GetNodeCardNumber(Tv.SelectedNode)
            channel = GetNodeChannelNum(Tv.SelectedNode)
            ' The port comes from the CChannelInfo on the node held in this channel's m_ch16
            ' field, not from the selected channel itself.
            sPort16 = CType((CType(Tv.SelectedNode.Tag, CChannelInfo)).m_ch16.Tag, CChannelInfo).m_sPort
            nChannelCount = (CType(Tv.SelectedNode.Parent.Tag, CCardInfo)).m_nChannelNum
            ' Earlier entries are switched off at (False, 0) but stay in m_Ch16channels, so the
            ' list grows by one on every call.
            For i = 0 To DCForm.m_Ch16channels.Count - 1
                DCForm.m_Ch16channels.Item(i)(False, 0) = False
            Next i

            chDc = New clsChannelClient((CType(sPort16, Integer)), Server, True, Card, channel, nChannelCount, Tv.SelectedNode)
            chDc.m_DCType = 2
            chDc.m_nch = CType(nChannelCount, Short)
            chDc.m_bShowDC = True
            DCForm.m_Ch16channels.Add(chDc)
            ' m_Purechannels is reduced to the selected channel number alone and is then assigned
            ' to the new client's m_pureChannels.
            DCForm.m_Purechannels.Clear()
            DCForm.m_Purechannels.Add(CType(channel, Integer))
            chDc.m_pureChannels = DCForm.m_Purechannels
            chDc(False, 0) = True

            If bNew Then bNew = False
            DCForm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChannelStartOnlinePlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelStartOnlinePlay.Click
        Try
            ' For a data channel, the stop handler resets the previous shared client, removes the
            ' port from the signal list and closes the player form. The start then begins from a
            ' single cleared session. The stop runs before the type check below, so a non-data
            ' selection still gets the stop call's own checks.
            ChannelStopOnlinePlay_Click(Me, Nothing)
            Dim ChannelInfo As CChannelInfo = CType(Tv.SelectedNode.Tag, CChannelInfo)
            If ChannelInfo.m_type <> enmChannelType.ChannelData Then
                Exit Sub
            End If
            ' m_play is created once with this control's window handle; later starts only change
            ' its port. StopPlay then halts any playback before the new setup.
            If m_play Is Nothing Then
                m_play = New clsOnlinePlay(Integer.Parse(ChannelInfo.m_sPort), ChannelInfo.m_Client, Me.Handle)
            Else
                m_play.m_nPort = Integer.Parse(ChannelInfo.m_sPort)
            End If
            m_play.StopPlay()
            Dim b16 As Boolean
            Dim bZero As Boolean
            b16 = (ChannelInfo.m_type = enmChannelType.Channel0Sp16 Or ChannelInfo.m_type = enmChannelType.Channel1Sp16)
            bZero = (ChannelInfo.m_type = enmChannelType.Channel0SpZero Or ChannelInfo.m_type = enmChannelType.Channel1SpZero)

            Dim sPort As String
            Dim scard As String
            Dim sServer As String
            Dim sChanNum As String
            sPort = ChannelInfo.m_sPort


            sServer = GetNodeServerName(Tv.SelectedNode)
            scard = GetNodeCardNumber(Tv.SelectedNode)
            sChanNum = GetNodeChannelNum(Tv.SelectedNode)
            Dim CardInfo As CCardInfo
            Dim nChannelCount As Integer
            CardInfo = CType(Tv.SelectedNode.Parent.Tag, CCardInfo)
            nChannelCount = CardInfo.m_nChannelNum
            ' A channel without a client gets one built from its port and the node's server, card
            ' and channel, with the card's channel count from the parent node.
            If ChannelInfo.m_Client Is Nothing Then
                ChannelInfo.m_Client = New clsChannelClient(CType(ChannelInfo.m_sPort, Integer), sServer, False, scard, sChanNum, nChannelCount, Tv.SelectedNode)
            End If


            ChannelInfo.m_Client.m_bOnlinePlay = True

            Try
                OnlinePlayerForm.Text = sServer & ":Card" & scard & " Channel " & sChanNum
            Catch ex As Exception

            End Try

            OnlinePlayerForm.Show()
            ' If the client's (False, 0) flag is off, (True, 0) is set and the client is left
            ' non-fixed and hidden. The stop handler later uses m_bShow False to decide whether to
            ' clear (False, 0) again.
            If ChannelInfo.m_Client(False, 0) = False Then
                ChannelInfo.m_Client(True, 0) = True
                ChannelInfo.m_Client.m_bFixed = False
                ChannelInfo.m_Client.m_bShow = False
            End If
            ' m_play and the control-level m_Client both point at this client, so the stop handler
            ' can reset it even after the selection moves to another channel.
            m_play.m_client = ChannelInfo.m_Client
            m_Client = ChannelInfo.m_Client
            OnlinePlayerForm.TimerOnlineplay.Enabled = True
            m_play.StartPlay()
            Try
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Public and called directly with e Nothing by the start handler. It does nothing unless the
    ''' selected node is a data channel.
    ''' </summary>
    Public Sub ChannelStopOnlinePlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelStopOnlinePlay.Click
        Try
            If Tv.SelectedNode Is Nothing Then Exit Sub
            Dim ChannelInfo As CChannelInfo = CType(Tv.SelectedNode.Tag, CChannelInfo)
            If ChannelInfo.m_type <> enmChannelType.ChannelData Then Exit Sub
            ' The last started client is reset first. Its (False, 0) flag is cleared only when
            ' m_bShow is False, the state the start handler leaves when it had to switch the flag
            ' on.
            If Not m_Client Is Nothing Then
                m_Client.m_bOnlinePlay = False
                If m_Client.m_bShow = False Then
                    m_Client(False, 0) = False
                End If
            End If
            If Not m_play Is Nothing Then
                m_play.StopPlay()
                If Not ChannelInfo.m_Client Is Nothing Then
                    ChannelInfo.m_Client.m_bOnlinePlay = False
                    If ChannelInfo.m_Client(False, 0) Then
                        ChannelInfo.m_Client(False, 0) = False
                    End If
                End If
                ' m_play is stopped but kept, retargeted at the selected channel's port for the
                ' next start.
                m_play.m_nPort = Integer.Parse(ChannelInfo.m_sPort)
            Else
                If Not ChannelInfo.m_Client Is Nothing Then
                    ChannelInfo.m_Client.m_bOnlinePlay = False
                End If
            End If


            ' Uses the same normalised key as ChannelShowSignal, so an entry added there for this
            ' port is removed here.
            Dim sPort As String = CStr(CType(ChannelInfo.m_sPort, Integer))
            If ChannelInfo.SignalForm.m_Purechannels.Contains(sPort) Then
                ChannelInfo.SignalForm.m_Purechannels.Remove(sPort)
            End If
            OnlinePlayerForm.Close()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' A checked menu item sends 0 and an unchecked one sends 1, and this command ends with a line
    ''' feed. For example, REC1, card 1 and channel 3 with the item checked give
    ''' "REC1:DISWATCHER(1,3,0)!".
    ''' </summary>
    Private Sub ChannelDisConnectWatcher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelDisConnectWatcher.Click
        Try
            Dim sRecorder As String = ""
            Dim scard As String = ""
            Dim sChannel As String = ""
            Dim sDisWatch As String = "1"
            sRecorder = GetNodeServerName(Tv.SelectedNode)
            scard = GetNodeCardNumber(Tv.SelectedNode)
            sChannel = GetNodeChannelNum(Tv.SelectedNode)
            If ChannelDisConnectWatcher.Checked = True Then
                sDisWatch = "0"
            Else
                sDisWatch = "1"
            End If
            UcObneTorClient1.SendCommand(sRecorder & ":DISWATCHER(" & scard & "," & sChannel & "," & sDisWatch & ")!" & Chr(10))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub AdvancedVoxSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdvancedVoxSettingToolStripMenuItem.Click
        Try
            ' The VOX form receives the selected channel's server, card and channel plus this
            ' control, and is shown without being reset here.
            VoxSettingForm.Init(GetNodeServerName(Tv.SelectedNode), GetNodeCardNumber(Tv.SelectedNode), GetNodeChannelNum(Tv.SelectedNode), Me)
            VoxSettingForm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ServerRefreshStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerRefreshStatus.Click
        ' Reuses the card-list handler, so the selected node must be a server node whose text is
        ' the server name.
        ServerCardsList_Click(Me, Nothing)
    End Sub


    Private Sub ServerCardsList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerCardsList.Click
        Try
            ' The card-list answer for the selected server is passed with the server name to
            ' RefreshServers.
            Dim sAnswer As String = UcObneTorClient1.CardsList(Tv.SelectedNode.Text)
            RefreshServers(sAnswer, Tv.SelectedNode.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves four save-mode items, and the clicked item's text is sent verbatim as the
    ''' fourth argument. An item "Hook" gives "REC1:SAVEMODE(2,5,Hook)!" plus a carriage return, so
    ''' renaming an item changes the command.
    ''' </summary>
    Private Sub DefHoxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoxToolStripMenuItem.Click, HookToolStripMenuItem.Click, DefHoxToolStripMenuItem.Click, NoneToolStripMenuItem1.Click
        Try
            Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim sSaveMode As String = mnu.Text
            Dim sCmd As String
            Dim node As TreeNode
            node = Tv.SelectedNode
            sCmd = GetNodeServerName(node) + ":SAVEMODE(" + GetNodeCardNumber(node) + "," + GetNodeChannelNum(node).ToString + "," + sSaveMode + ")!" + Chr(13)
            UcObneTorClient1.SendCommand(sCmd)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ServerRecorderSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerRecorderSetting.Click
        Try
            ' The server name is upper-cased both for the settings query and for the form's
            ' recorder name.
            Dim sSettings As String = UcObneTorClient1.Setting(Tv.SelectedNode.Text.ToUpper())
            RecorderSettingForm.m_sRecorderName = Tv.SelectedNode.Text.ToUpper()
            RecorderSettingForm.Init(sSettings, Me)
            RecorderSettingForm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChannelOnlineAddToCartable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelOnlineAddToCartable.Click

        Try
            Dim scard As String
            Dim sServer As String
            Dim sChanNum As String
            sServer = GetNodeServerName(Tv.SelectedNode)
            scard = GetNodeCardNumber(Tv.SelectedNode)
            sChanNum = GetNodeChannelNum(Tv.SelectedNode)
            ' Sends nothing to the recorder; the server, card and channel of the selected node go
            ' only to subscribers of OnOnlineAddToCartable.
            RaiseEvent OnOnlineAddToCartable(sServer, scard, sChanNum)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Three menu items share this handler, and the sender's text picks the case. The database
    ''' receives "1", "0" or the literal text " Null ". The card's m_Activity changes only when
    ''' m_sql reports success, while bw is started in every case.
    ''' </summary>
    Private Sub AlwaysShowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlwaysShowToolStripMenuItem.Click, AlwayesHideToolStripMenuItem.Click, AutoDetectToolStripMenuItem.Click
        Try
            Dim sCardState As String
            Dim iCardId As Integer
            Dim bSet As Boolean
            sCardState = CType(sender, ToolStripMenuItem).Text
            iCardId = (CType(Tv.SelectedNode.Tag, CCardInfo)).m_nCardId
            Select Case sCardState
                Case Me.AlwaysShowToolStripMenuItem.Text
                    bSet = m_sql.UpdateOfflineCardActivity(iCardId, "1")
                    If bSet Then
                        CType(Tv.SelectedNode.Tag, CCardInfo).m_Activity = enmCardActivity.Active
                    End If
                Case Me.AlwayesHideToolStripMenuItem.Text
                    bSet = m_sql.UpdateOfflineCardActivity(iCardId, "0")
                    If bSet Then
                        CType(Tv.SelectedNode.Tag, CCardInfo).m_Activity = enmCardActivity.DeActive
                    End If
                Case Me.AutoDetectToolStripMenuItem.Text
                    bSet = m_sql.UpdateOfflineCardActivity(iCardId, " Null ")
                    If bSet Then
                        CType(Tv.SelectedNode.Tag, CCardInfo).m_Activity = enmCardActivity.Auto
                    End If
            End Select
            bw.RunWorkerAsync()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ChannelGetOnlineInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelGetOnlineInfo.Click
        Try
            Dim InfoChannel As CChannelInfo

            Dim Card As String
            Dim Server As String
            Dim Channel As String
            Dim arOnlineInfo As String()
            Dim sOnlineInfo As String
            ' On a channel node, the card number comes from the parent's CCardInfo and the server
            ' from the grandparent's text.
            Card = CStr(CType(Tv.SelectedNode.Parent.Tag, CCardInfo).m_nCardNum)
            Server = Tv.SelectedNode.Parent.Parent.Text
            Channel = CStr(CType(Tv.SelectedNode.Tag, CChannelInfo).m_sChannelNum)
            sOnlineInfo = UcObneTorClient1.OnlineInfo(Server, Card, Channel)
            arOnlineInfo = sOnlineInfo.Split(Chr(13))
            InitChannelOnlineInfoMnu(Tv.SelectedNode)
            InfoChannel = CType(Tv.SelectedNode.Tag, CChannelInfo)
            ' The info form's labels are filled from the node's CChannelInfo but the form is not
            ' shown here; the raw answer is shown by MsgBox instead.
            ChannelInfoForm.lblChannelName.Text = Tv.SelectedNode.Text
            ChannelInfoForm.lblCidNumber.Text = "[" & InfoChannel.m_sCID & "]"
            ChannelInfoForm.lblDialledNumber.Text = "[" & InfoChannel.m_sNumber & "]"
            ChannelInfoForm.lblHookState.Text = InfoChannel.m_Hookstate.ToString
            ChannelInfoForm.lblRingNum.Text = InfoChannel.m_nRing.ToString
            ChannelInfoForm.lblSaveMode.Text = InfoChannel.m_Savemode.ToString
            If InfoChannel.m_bSaveState = True Then
                ChannelInfoForm.lblSaveState.Text = "Saving"
            Else
                ChannelInfoForm.lblSaveState.Text = "Not Saving"
            End If
            MsgBox(sOnlineInfo)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CardGetCardInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CardGetCardInfo.Click
        Try
            Dim sStatus As String
            Dim card As String
            Dim server As String
            Dim sStatusLines As String()
            card = CStr(CType(Tv.SelectedNode.Tag, CCardInfo).m_nCardNum)
            ' On a card node the server is the parent's text. The answer loses its line feeds and
            ' is split on carriage returns into fixed-position lines.
            server = Tv.SelectedNode.Parent.Text
            sStatus = UcObneTorClient1.CardInfo(server, card)
            sStatusLines = sStatus.Replace(vbLf, "").Split(Chr(13))
            Dim sfeatures As String = ""
            If sStatusLines.Length > 5 Then
                Dim featurelines As String() = sStatusLines(12).Replace("feature: ", "").Split("|"c)
                For i As Integer = 0 To featurelines.Length - 1
                    If featurelines(i).Length > 2 Then
                        If sfeatures.Length > 1 Then
                            sfeatures = sfeatures & vbCrLf
                        End If
                        sfeatures = sfeatures & featurelines(i)
                    End If
                Next i


                sStatusLines(1) = sStatusLines(1).Replace("Jumber ID:", "")
                sStatusLines(2) = sStatusLines(2).Replace("Model: ", "")
                sStatusLines(3) = sStatusLines(3).Replace("CardSignallingType: ", "")
                sStatusLines(4) = sStatusLines(4).Replace("SampleCoding: ", "")
                sStatusLines(5) = sStatusLines(5).Replace("CardDspType: ", "")
                sStatusLines(6) = sStatusLines(6).Replace("Usb Index: ", "")
                sStatusLines(7) = sStatusLines(7).Replace("AvailableIoModes: ", "")
                sStatusLines(8) = sStatusLines(8).Replace("DataChannel Count: ", "")
                sStatusLines(9) = sStatusLines(9).Replace("E1 Chip Type 0: ", "")
                sStatusLines(10) = sStatusLines(10).Replace("E1 Chip Type 1: ", "")
                sStatusLines(19) = sStatusLines(19).Replace("Channel Special0: ", "")
                sStatusLines(20) = sStatusLines(20).Replace("Channel Special16 Count: ", "")
                sStatusLines(25) = sStatusLines(25).Replace("HDLC Port: ", "")
                CardInfoForm.Init(sStatusLines(1), sStatusLines(2), sStatusLines(3), sStatusLines(4), sStatusLines(5), sStatusLines(6), sStatusLines(7), sStatusLines(8), sStatusLines(9), sStatusLines(10), sfeatures, sStatusLines(16), sStatusLines(19), sStatusLines(20), sStatusLines(25))
                CardInfoForm.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
