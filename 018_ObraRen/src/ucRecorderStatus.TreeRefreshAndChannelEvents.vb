' Keeps the recorder tree in step with the database and with live events from the recorder client.
' StartRefresTV starts the bw worker, whose DoWork fills the shared dataset m_Ds off the UI
' thread. Its RunWorkerCompleted handler rebuilds the server, card and channel nodes from that
' dataset, links each channel to a signalling node, starts bwOpenCards and then raises
' OnRefreshCompleted. Client events later change node icons and colours: connection state on the
' root node, and hook and recording state on channel nodes found by server, card and channel
' number. Context-menu handlers turn the selected node into text commands of the form
' server:COMMAND(args)! sent through the client.
Imports System.Threading
Imports NorvivexSecurityManager.clsSecurityManager
Imports ObneTorClient.ucObneTorClient
Partial Public Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Image keys assigned to ImageKey and SelectedImageKey below, so each name has to exist as a
    ''' key in the tree view's image list for its icon to appear.
    ''' </summary>
    Const Servers As String = "Servers.png"
    Const UnknownServer As String = "UnknownServer.png"
    Const Card_Q As String = "Card-Q.bmp"
    Const Channel_16 As String = "Channel-16.bmp"
    Const Channel_16_Recording As String = "Channel-16-Recording.bmp"
    Const Channel_Offline As String = "Channel-Offline.png"
    Const Channel_Online As String = "Channel-Online.png"
    Const Channel_Recording As String = "Channel-Recording.png"
    Const Channel_Zero As String = "Channel-Zero.png"
    Const Channel_Zero_Recording As String = "Channel-Zero-Recording.png"
    Const RunningServer As String = "RunningServer.png"
    Const StoppedServer As String = "StoppedServer.png"
    Const Channel_OffHookBig As String = "Channel-OffHookBig.png"
    Const Channel_OffHookBig_Recording As String = "Channel-OffHookBig-Recording.png"
    Const Channel_OnHookBig As String = "Channel-OnHookBig.png"
    Const Channel_OnHookBig_Recording As String = "Channel-OnHookBig-Recording.png"
    Const Connecting As String = "Hp-Control.ico"
    Const DisConnected As String = "Explorer.ico"
    Const ChannelDisConnected As String = "Channel-Question.bmp"

    ''' <summary>
    ''' Card commands take the server and card from the selected node and send, e.g.,
    ''' "&lt;server&gt;:DOWNLOADFPGA(&lt;card&gt;)!"; any exception while building or sending is
    ''' swallowed, so a failed click gives no feedback.
    ''' </summary>
    Private Sub FPGAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FPGAToolStripMenuItem.Click
        Try
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":" + "DOWNLOADFPGA" + "(" + GetNodeCardNumber(Tv.SelectedNode) + ")!")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub FirmwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirmwareToolStripMenuItem.Click
        Try
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":" + "DOWNLOADFIRMWARE" + "(" + GetNodeCardNumber(Tv.SelectedNode) + ")!")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CardResetE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CardResetE1.Click
        Try
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":" + "RESETE1" + "(" + GetNodeCardNumber(Tv.SelectedNode) + ")!")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CardResetMSP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CardResetMSP.Click
        Try
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":" + "RESETMSP" + "(" + GetNodeCardNumber(Tv.SelectedNode) + ")!")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves every LED colour item; the item's own caption chooses the LED mode, so
    ''' renaming a menu item changes the command sent.
    ''' </summary>
    Private Sub REDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles REDToolStripMenuItem.Click, _
        GREENToolStripMenuItem.Click, OFFToolStripMenuItem.Click, FASTGREENBLINKToolStripMenuItem.Click, SLOWGREENBLINKToolStripMenuItem.Click, _
        FASTREDBLINKToolStripMenuItem.Click, SLOWREDBLINKToolStripMenuItem.Click, GREENREDBLINKToolStripMenuItem.Click
        Dim CommandType As String
        Try
            ' Spaces become underscores, e.g. a caption "SLOW RED BLINK" gives "SLOW_RED_BLINK"
            ' and the command "<server>:LED(<card>,<channel>,SLOW_RED_BLINK)!".
            CommandType = DirectCast(sender, ToolStripMenuItem).Text.Replace(" ", "_")
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":" + "LED" + "(" + GetNodeCardNumber(Tv.SelectedNode) + "," + GetNodeChannelNum(Tv.SelectedNode) + "," + CommandType + ")!")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts the dataset load if bw is idle and a connection string is set. If bw is busy, it
    ''' retries up to 5 times with a 1-second Thread.Sleep each, blocking the calling thread for up
    ''' to about 5 seconds, and then gives up without starting. With no connection string it returns
    ''' at once.
    ''' </summary>
    Public Sub StartRefresTV()
        Dim i As Integer
        i = 0
        Do
            Try
                If Not (bw.IsBusy) And Connectionstring IsNot Nothing Then
                    PictureBox1.Visible = True
                    bw.RunWorkerAsync()
                Else
                    If Not Connectionstring Is Nothing Then
                        If i < 5 Then
                            i = i + 1
                            Thread.Sleep(1000)
                            Continue Do
                        End If
                    ElseIf Connectionstring Is Nothing Then
                        Exit Do
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message & " in Refresh Tv")
            End Try
            ' Reached after a successful start, after the fifth failed retry, or after an
            ' exception, so the loop never runs more than six times.
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and only fills m_Ds; the tree is built later in
    ''' bw_RunWorkerCompleted.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Dim sUserName As String
        Try
            ' Clearing first means rows from an earlier refresh never mix with the new load, even
            ' if FillDs fails below.
            m_Ds.Clear()
            ' The table helper is created once, on the first refresh. Later changes to
            ' Connectionstring do not reach it or the security manager's shared connection string.
            If m_sql Is Nothing Then
                m_sql = New COfflineTables(Connectionstring)
                NorvivexSecurityManager.clsSQLConnection.sConnectionString = Connectionstring
            End If
            Try
                ' User loading has its own Try, so a failure here still lets FillDs run;
                ' m_sUserName keeps its old value when the loaded name is empty.
                If m_sql.m_user Is Nothing Then m_sql.m_user = New NorvivexSecurityManager.clsSecurityManager
                m_sql.m_user.InitUsers(m_iUserId)
                sUserName = m_sql.m_user.m_UserInfo.sUserName
                If sUserName.Length > 0 Then
                    m_sUserName = sUserName
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                ' m_Ds must end up with servers in table 0, cards in table 1 and channels in table
                ' 2, in the column order that bw_RunWorkerCompleted reads.
                m_sql.FillDs(m_Ds, m_iUserId)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Wraps a channel's id, number and comment in a CChannelInfo used as a node Tag; the type
    ''' defaults to an ordinary data channel. It returns Nothing if construction throws.
    ''' </summary>
    Private Function GetDefaultChannelTag(ByVal id As Integer, ByVal num As Integer, ByVal comment As String, Optional ByVal tp As enmChannelType = enmChannelType.ChannelData) As CChannelInfo
        Try
            Dim ci As New CChannelInfo(id, num.ToString, comment)
            ci.m_type = tp
            Return ci
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the tree on the UI thread from m_Ds, expands it, starts bwOpenCards, raises
    ''' OnRefreshCompleted and hides the PictureBox1 busy indicator shown by StartRefresTV.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Dim rowRecorderServers() As System.Data.DataRow = Nothing
        Dim rowCards() As System.Data.DataRow = Nothing
        Dim rowChannels() As System.Data.DataRow = Nothing

        Dim tvRS As TreeNode = Nothing
        Dim tvCard As TreeNode = Nothing
        Dim tvChannel As TreeNode = Nothing
        Dim iServerID As Integer = Nothing
        Dim iCardId As Integer = Nothing
        Dim sServerName As String = ""
        Dim sCard As String = ""
        Dim i As Integer = Nothing
        Dim iChannelID As Integer = 0
        Dim sChannelName As String
        Dim sChannelComment As String
        Dim sChannelNum As String
        Dim j As Integer
        Dim sCardFilter As String = ""
        Dim c As Integer
        Try
            ' Only the root's children are replaced; the root node itself, with its
            ' connection-state icon, is kept.
            Tv.Nodes(0).Nodes.Clear()
            ' Server rows are read by position: column 0 is the name and column 1 the id. Only
            ' active servers are shown, and each starts with the unknown-server icon until a
            ' status update arrives.
            rowRecorderServers = m_Ds.Tables(0).Select("IsActive = 1")
            For i = 0 To rowRecorderServers.Length - 1
                iServerID = CInt(rowRecorderServers(i)(1))
                sServerName = CStr(rowRecorderServers(i)(0))
                tvRS = New TreeNode(sServerName)
                tvRS.ImageKey = UnknownServer
                tvRS.SelectedImageKey = UnknownServer
                tvRS.Tag = iServerID
                sCardFilter = "RecordServerId = " & iServerID.ToString
                ' Unless the setting asks for inactive cards, cards with iActive = 1 or a null
                ' iActive are kept.
                If Not My.Settings.ShowInActiveCard Then
                    sCardFilter &= "  AND (iActive = 1 or iActive is null) "
                End If
                rowCards = m_Ds.Tables(1).Select(sCardFilter)
                For j = 0 To rowCards.Length - 1
                    ' Card columns by position: 0 is the card id, 2 the card number and 4 the
                    ' activity flag.
                    sCard = CStr(rowCards(j)(2))
                    iCardId = CInt(rowCards(j)(0))
                    tvCard = New TreeNode("Card" & sCard.ToString)
                    tvCard.ImageKey = Card_Q
                    tvCard.SelectedImageKey = Card_Q
                    Dim ci As New CCardInfo
                    ci.m_nCardId = iCardId
                    ci.m_nServerId = iServerID
                    ci.m_nCardNum = sCard
                    ' Null activity maps to Auto, 0 to DeActive, and any other value to Active.
                    If IsDBNull(rowCards(j)(4)) Then
                        ci.m_Activity = enmCardActivity.Auto
                    ElseIf rowCards(j)(4) = 0 Then
                        ci.m_Activity = enmCardActivity.DeActive
                    Else
                        ci.m_Activity = enmCardActivity.Active
                    End If
                    tvCard.Tag = ci

                    ' Channels are matched on both server id and card id, so card ids reused
                    ' across servers do not mix.
                    rowChannels = m_Ds.Tables(2).Select("RecordServerId =" & iServerID.ToString & " And CardId =" & iCardId.ToString)
                    For c = 0 To rowChannels.Length - 1
                        sChannelName = rowChannels(c).Item("Name")
                        iChannelID = rowChannels(c).Item("ChannelID")
                        If IsDBNull(rowChannels(c).Item("chComment")) Then
                            sChannelComment = "[No Comment.]"
                        Else
                            sChannelComment = rowChannels(c).Item("chComment")
                        End If
                        ' ChannelNum must be numeric, since CInt below throws otherwise and the
                        ' Catch at the end stops building the rest of the tree.
                        sChannelNum = rowChannels(c).Item("ChannelNum")
                        tvChannel = New TreeNode(sChannelName)
                        tvChannel.Tag = GetDefaultChannelTag(iChannelID, CInt(sChannelNum), sChannelComment, enmChannelType.ChannelData)
                        tvChannel.ImageKey = Channel_Offline
                        tvChannel.SelectedImageKey = Channel_Offline
                        tvCard.Nodes.Add(tvChannel)
                    Next
                    ' Cards without channel rows are not added, and servers left without cards are
                    ' skipped at the end of the server loop.
                    If tvCard.Nodes.Count > 0 Then

                        ' Cards with 30 or more channels, other than exactly 64, get two
                        ' DSP/signalling pairs, and each half of the nodes points to one
                        ' signalling node. All other cards get a single pair.
                        If tvCard.Nodes.Count >= 30 AndAlso tvCard.Nodes.Count <> 64 Then
                            tvChannel = New TreeNode("Ch-DSP_1")
                            tvChannel.Tag = GetDefaultChannelTag(0, 1001, "", enmChannelType.Channel0SpZero)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)

                            tvChannel = New TreeNode("Ch-Signalling_1")
                            tvChannel.Tag = GetDefaultChannelTag(0, 16001, "", enmChannelType.Channel0Sp16)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)

                            tvChannel = New TreeNode("Ch-DSP_2")
                            tvChannel.Tag = GetDefaultChannelTag(0, 1002, "", enmChannelType.Channel1SpZero)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)

                            tvChannel = New TreeNode("Ch-Signalling_2")
                            tvChannel.Tag = GetDefaultChannelTag(0, 16002, "", enmChannelType.Channel1Sp16)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)
                            ' Worked example with 30 channels: the four added nodes make 34, so
                            ' i16 = 34 / 2 - 1 = 16. Indices 30 to 33 are DSP_1, Signalling_1,
                            ' DSP_2 and Signalling_2, so Nodes(Count - 3) is Signalling_1.
                            Dim i16 As Integer = tvCard.Nodes.Count / 2
                            i16 = i16 - 1
                            ' Nodes 0 to i16 first point to Signalling_1.
                            For k As Integer = 0 To i16
                                CType(tvCard.Nodes(k).Tag, CChannelInfo).m_ch16 = tvCard.Nodes(tvCard.Nodes.Count - 3)
                            Next
                            ' This loop starts at i16, so node i16 is overwritten. In the 34-node
                            ' example nodes 0 to 15 end up on Signalling_1 and nodes 16 to 33,
                            ' including the added nodes, on Signalling_2.
                            For k As Integer = i16 To tvCard.Nodes.Count - 1
                                CType(tvCard.Nodes(k).Tag, CChannelInfo).m_ch16 = tvChannel
                            Next
                        Else
                            tvChannel = New TreeNode("Ch-DSP_1")
                            tvChannel.Tag = GetDefaultChannelTag(0, 1001, "", enmChannelType.Channel0SpZero)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)

                            tvChannel = New TreeNode("Ch-Signalling_1")
                            tvChannel.Tag = GetDefaultChannelTag(0, 16001, "", enmChannelType.Channel0Sp16)
                            tvChannel.ImageKey = Channel_Offline
                            tvChannel.SelectedImageKey = Channel_Offline
                            tvCard.Nodes.Add(tvChannel)

                            ' With one pair, every node, including the DSP and signalling nodes
                            ' just added, points to Signalling_1.
                            For k As Integer = 0 To tvCard.Nodes.Count - 1
                                CType(tvCard.Nodes(k).Tag, CChannelInfo).m_ch16 = tvChannel
                            Next
                        End If
                        tvRS.Nodes.Add(tvCard)
                    End If
                Next
                If tvRS.Nodes.Count > 0 Then Tv.Nodes(0).Nodes.Add(tvRS)
            Next
        Catch ex As Exception
            ' An exception stops building at that point; servers already added stay in the tree
            ' and the rest of the handler still runs.
            MsgBox(ex.Message & " in end")
        End Try
        ' Tv.Tag stays "1" from here until the end of this handler, covering expansion, the
        ' bwOpenCards start and OnRefreshCompleted.
        Tv.Tag = "1"
        Try
            ' Leaves the root and each server expanded, showing cards but not channels.
            Tv.CollapseAll()
            Tv.Nodes(0).Expand()
            For i = 0 To Tv.Nodes(0).Nodes.Count - 1
                Tv.Nodes(0).Nodes(i).Expand()
            Next
            If Tv.Nodes(0).Nodes.Count = 1 AndAlso Tv.Nodes(0).Nodes(0).Nodes.Count = 1 Then
                Tv.Nodes(0).Nodes(0).Expand()
            End If

        Catch ex As Exception
        End Try
        ' Waits for a running bwOpenCards to finish. Each retry pumps messages and sleeps 200 ms,
        ' so after 10 retries, about 2 seconds, it gives up without starting it.
        Dim iTryCount As Integer = 0
        Do
            Try
                If Not (bwOpenCards.IsBusy) Then
                    picOpenCards.Visible = True
                    bwOpenCards.RunWorkerAsync()
                    Exit Do
                Else
                    If iTryCount < 10 Then
                        Application.DoEvents()
                        Application.DoEvents()
                        Application.DoEvents()
                        Application.DoEvents()
                        Application.DoEvents()
                        Application.DoEvents()
                        Thread.Sleep(200)
                        iTryCount += +1
                    Else
                        Debug.Print("OOOOOOOOOOPPPPPPPPPPPPPPPPSSSSSSSSSSSS")
                        Exit Do
                    End If
                End If

            Catch ex As Exception
                ' The picOpenCards indicator is hidden only when starting throws; after a normal
                ' start it is left visible here.
                picOpenCards.Visible = False
                Exit Do
            End Try
        Loop
        Try
            ' Exceptions thrown by OnRefreshCompleted subscribers are swallowed so the cleanup
            ' below always runs.
            RaiseEvent OnRefreshCompleted()
        Catch ex As Exception
        End Try

        Tv.Tag = Nothing
        PictureBox1.Visible = False
    End Sub
    ''' <summary>
    ''' Asks the client for the card list of one server and passes it, with the name, to the
    ''' two-argument RefreshServers overload.
    ''' </summary>
    Private Sub RefreshServers(ByVal sServerName As Object)
        Try
            Dim Cardslist As String = UcObneTorClient1.CardsList(sServerName)
            RefreshServers(Cardslist, sServerName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the root node's icon reflects the client connection: connected, connecting,
    ''' disconnected, and the stopped-server icon for any other state.
    ''' </summary>
    Private Sub UcObneTorClient1_OnConntionStateChanged(ByVal state As ObneTorClient.ConnectionStateType, ByVal iCount As Integer) Handles UcObneTorClient1.OnConntionStateChanged
        Try
            Select Case state
                Case ObneTorClient.ConnectionStateType.Connected
                    Tv.Nodes(0).ImageKey = Servers
                    Tv.Nodes(0).SelectedImageKey = Servers
                Case ObneTorClient.ConnectionStateType.Connecting
                    Tv.Nodes(0).ImageKey = Connecting
                    Tv.Nodes(0).SelectedImageKey = Connecting
                Case ObneTorClient.ConnectionStateType.DisConnected
                    Tv.Nodes(0).ImageKey = DisConnected
                    Tv.Nodes(0).SelectedImageKey = DisConnected
                Case Else
                    Tv.Nodes(0).ImageKey = StoppedServer
                    Tv.Nodes(0).SelectedImageKey = StoppedServer
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Routes client events: channel events update one channel node, Started reloads a server's
    ''' cards, Wait drives the progress bar, and the empty cases are ignored.
    ''' </summary>
    Private Sub UcObneTorClient1_OnEvent(ByVal eventType As ObneTorClient.EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String) Handles UcObneTorClient1.OnEvent
        Dim i As Integer
        Select Case eventType
            Case ObneTorClient.EventType.StartWait
            Case ObneTorClient.EventType.Started
                RefreshServers(ServerName, sInfo)
            Case ObneTorClient.EventType.Recording_OnhookHurry
                ' The disconnect flag is only read for ChannelCheckMonitoring in
                ' UpdateChannelState, so for the other channel events it has no effect.
                UpdateChannelState(eventType, ServerName, nCardNum, nChannelNum, False)
            Case ObneTorClient.EventType.ChannelCheckMonitoring
                ' Any info text containing "BYDIS", in any case, marks the channel as
                ' disconnected.
                UpdateChannelState(eventType, ServerName, nCardNum, nChannelNum, sInfo.ToUpper.Contains("BYDIS"))
            Case ObneTorClient.EventType.On_Hook
                UpdateChannelState(eventType, ServerName, nCardNum, nChannelNum, sInfo.ToUpper.Contains("BYDIS"))
            Case ObneTorClient.EventType.Off_Hook
                UpdateChannelState(eventType, ServerName, nCardNum, nChannelNum, False)
            Case ObneTorClient.EventType.DownLoaderEnded
            Case ObneTorClient.EventType.DownLoaderError
            Case ObneTorClient.EventType.Wait
                ' Info containing "WAI" resets the bar to 0 of 75 and shows it. Numeric info then
                ' sets the position, and any other text hides the bar.
                If sInfo.ToUpper.Contains("WAI") Then
                    pb.Maximum = 75
                    pb.Value = 0
                    pb.Visible = True
                Else
                    i = 0
                    If Integer.TryParse(sInfo, i) Then
                        pb.Value = i
                    Else
                        pb.Visible = False
                    End If
                End If
            Case ObneTorClient.EventType.SendingCVC
            Case ObneTorClient.EventType.ServerIsFree
        End Select
    End Sub
    ''' <summary>
    ''' Finds the channel node and updates its CChannelInfo state and icon; nothing happens when
    ''' GetChannelNode returns Nothing. Recording and hook state are kept separately, so e.g.
    ''' Off_Hook, then Recording, then On_Hook gives Channel_OnHookBig_Recording, and a later
    ''' ChannelCheckMonitoring turns it into Channel_OnHookBig.
    ''' </summary>
    Private Function UpdateChannelState(ByVal tp As ObneTorClient.EventType, ByVal sServER As String, ByVal sCardNum As String, ByVal sChannelNum As String, ByVal bDis As Boolean) As Boolean
        Try
            Dim ndChannel As TreeNode = GetChannelNode(sServER, sCardNum, sChannelNum)
            Dim ci As CChannelInfo = Nothing
            Dim sImageKey As String = ""
            If Not ndChannel Is Nothing Then
                ci = ndChannel.Tag
                Select Case tp
                    ' Recording marks the node red and sets m_bSaveState, which later hook events
                    ' read to keep the recording icon.
                    Case ObneTorClient.EventType.Recording_OnhookHurry
                        ci.m_bSaveState = True
                        ndChannel.ForeColor = Color.Red
                        Select Case ci.m_type
                            Case enmChannelType.ChannelData
                                Select Case ci.m_Hookstate
                                    Case enmHookState.OffHook
                                        sImageKey = Channel_OffHookBig_Recording
                                    Case enmHookState.OnHook
                                        sImageKey = Channel_OnHookBig_Recording
                                    Case Else
                                        sImageKey = Channel_Recording
                                End Select
                            Case enmChannelType.Channel0Sp16
                                sImageKey = Channel_16_Recording
                            Case enmChannelType.Channel1Sp16
                                sImageKey = Channel_16_Recording
                            Case enmChannelType.Channel0SpZero
                                sImageKey = Channel_Zero_Recording
                            Case enmChannelType.Channel1SpZero
                                sImageKey = Channel_Zero_Recording
                        End Select
                    ' A monitoring check ends the recording state. A data channel with a known
                    ' hook state shows the disconnected icon when bDis is set, and otherwise its
                    ' hook icon.
                    Case ObneTorClient.EventType.ChannelCheckMonitoring
                        ci.m_bSaveState = False
                        ndChannel.ForeColor = SystemColors.ControlText
                        Select Case ci.m_type
                            Case enmChannelType.ChannelData
                                Select Case ci.m_Hookstate
                                    Case enmHookState.OffHook
                                        If bDis Then
                                            sImageKey = ChannelDisConnected
                                        Else
                                            sImageKey = Channel_OffHookBig
                                        End If

                                    Case enmHookState.OnHook
                                        If bDis Then
                                            sImageKey = ChannelDisConnected
                                        Else
                                            sImageKey = Channel_OnHookBig
                                        End If
                                    Case Else
                                        sImageKey = Channel_Online
                                End Select
                            Case enmChannelType.Channel0Sp16
                                sImageKey = Channel_16
                            Case enmChannelType.Channel1Sp16
                                sImageKey = Channel_16
                            Case enmChannelType.Channel0SpZero
                                sImageKey = Channel_Zero
                            Case enmChannelType.Channel1SpZero
                                sImageKey = Channel_Zero
                        End Select
                    ' Hook events store the new hook state and choose an icon by m_bSaveState
                    ' alone, without checking the channel type.
                    Case ObneTorClient.EventType.On_Hook
                        ci.m_Hookstate = enmHookState.OnHook
                        If ci.m_bSaveState Then
                            sImageKey = Channel_OnHookBig_Recording
                        Else
                            sImageKey = Channel_OnHookBig
                        End If
                    Case ObneTorClient.EventType.Off_Hook
                        ci.m_Hookstate = enmHookState.OffHook
                        If ci.m_bSaveState Then
                            sImageKey = Channel_OffHookBig_Recording
                        Else
                            sImageKey = Channel_OffHookBig
                        End If
                End Select
                ' For an event type not matched above, the key is still the empty string and the
                ' node's icon is cleared.
                ndChannel.SelectedImageKey = sImageKey
                ndChannel.ImageKey = sImageKey
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets each server node's icon from a status text: after removing LF and splitting on CR, the
    ''' first line is skipped. Each later line starts with a server name before the first ":".
    ''' </summary>
    Private Function RefreshRoot(ByVal sInfo As String) As Boolean
        Try
            Dim sList As String = sInfo.Replace(vbLf, "")
            Dim arLines() As String = sList.Split(vbCr)
            Dim arFields() As String = Nothing
            Dim sServerName As String = ""
            For i As Integer = 1 To arLines.Length - 1
                arFields = arLines(i).Split(":")
                ' Names are compared with spaces removed and in upper case, so "Rec 1" in the text
                ' matches a node named "REC1".
                sServerName = arFields(0).Replace(" ", "").ToUpper
                For j As Integer = 0 To Tv.Nodes(0).Nodes.Count - 1
                    If Tv.Nodes(0).Nodes(j).Text.ToUpper.Replace(" ", "") = sServerName Then
                        ' With the server name removed, a line containing "CONNECTED" gives the
                        ' running icon. For example, "rec1 : Connected" becomes ":CONNECTED", so
                        ' REC1 shows as running, and any other text shows it as stopped.
                        If arLines(i).Replace(" ", "").ToUpper.Replace(sServerName, "").Contains("CONNECTED") Then
                            Tv.Nodes(0).Nodes(j).ImageKey = RunningServer
                            Tv.Nodes(0).Nodes(j).SelectedImageKey = RunningServer
                        Else
                            Tv.Nodes(0).Nodes(j).ImageKey = StoppedServer
                            Tv.Nodes(0).Nodes(j).SelectedImageKey = StoppedServer
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Function

End Class
