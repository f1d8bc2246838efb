' Shows one recorder card as a control holding a list of Channel controls (arChannels) and keeps
' their displayed states in step with the server. CheckCtrlChannels creates the special zero and
' 16 channels. RefreshState(chcount) adds or promotes ordinary channels, then polls
' AllChannelsStatus and applies each reply line to a channel chosen by its line position. The
' event overload of RefreshState moves one channel's state on each hook, recording or playback
' event. The Expand setter places the channels into pnlChannels, and both it and OnChangeSize
' resize the card and raise changeSize so the parent can lay out its cards again.
Imports ObneTorClient

Partial Public Class Card
    ''' <summary>
    ''' Supplies the server name (txtServerName) used in every client query and in generated channel
    ''' labels; while it is Nothing those calls throw and their Catch blocks absorb the failure.
    ''' </summary>
    Public Recorder As Recorder = Nothing
    ''' <summary>
    ''' Ordered channel list; positions matter because RefreshState maps reply lines and 1-based
    ''' channel numbers onto indexes in it.
    ''' </summary>
    Public arChannels As New CChannels
    ''' <summary>
    ''' Special channels created lazily by CheckCtrlChannels with fixed IDs 1000, 1001, 16000 and
    ''' 16001; the second pair of each exists only once the list reaches 30 entries.
    ''' </summary>
    Private ChannelZero0 As Channel = Nothing
    Private ChannelZero1 As Channel = Nothing
    Public Channel16_0 As Channel = Nothing
    Private Channel16_1 As Channel = Nothing
    ''' <summary>
    ''' Extra pixels added beneath the channel stack whenever the card height is computed.
    ''' </summary>
    Private _gap As Integer = 50
    ''' <summary>
    ''' Running sum of channel heights; rebuilt from scratch by OnChangeSize and by the Expand
    ''' setter.
    ''' </summary>
    Private _ChannelsHeight As Integer = 46
    Public Event changeSize()
    Public Event OnSelect(ByRef ctrl As Control)
    Public Expanded As Boolean = False
    ''' <summary>
    ''' Channel count the server last reported; on a negative count only this many entries are
    ''' marked offline.
    ''' </summary>
    Public ActivechannelsCount As Integer = 16
    Public CardId As Integer = 0
    Public state As enmNORDAREXObjects
    Public Shared bInitChannel As Boolean = True

    ''' <summary>
    ''' Builds a Channel bound to a dataset row, or to ID when the row is Nothing, and inserts it at
    ''' index nInsert; a row whose ChannelID is already listed yields Nothing instead of a channel.
    ''' </summary>
    Public Function AddChannel(ByRef channel As NorvivexCoDataSet.OfflineChannelRow, Optional ByVal ID As Integer = -1, Optional ByVal nInsert As Integer = 0) As Channel
        Dim ch As New Channel()
        ch.Dock = DockStyle.Top
        AddHandler ch.changeSize, AddressOf OnChangeSize
        AddHandler ch.OnSelect, AddressOf OnSelectChannel
        Try
            ' A missing image list or image is ignored so the channel is still created.
            ch.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ChannelOffline)
        Catch ex As Exception
        End Try

        ch.info = channel
        If Not channel Is Nothing Then
            ' ID, default -1, is used only when there is no row to take the ChannelID from.
            ch.channelid = channel.ChannelID
        Else
            ch.channelid = ID
        End If

        ch.Card = Me
        ' _ChannelsHeight here ends up holding only this channel's height. OnChangeSize rebuilds
        ' the full sum.
        _ChannelsHeight = 0

        ' The duplicate check runs only for real rows; OrElse keeps ch.info.ChannelID from being
        ' read when the row is Nothing.
        If (channel Is Nothing OrElse Not Me.arChannels.Contains(ch.info.ChannelID)) Then
            'insert the channel to collection
            arChannels.Insert(nInsert, ch)
            If Not channel Is Nothing Then ch.lblChannelName.Text = ch.info.Name
            _ChannelsHeight += ch.Height
            Return ch
        End If
        Return Nothing
    End Function

    Public ReadOnly Property Cardnum() As Integer
        Get
            ' Example: label "Card 3" becomes "CARD 3", then "3", then 3; any text that leaves
            ' non-digits makes CInt throw.
            Return CInt(Me.lblCardNum.Text.ToUpper.Replace("CARD", "").Replace(" ", ""))
        End Get
    End Property

    ''' <summary>
    ''' Syncs the list with the reported channel count: the first chcount entries are made online or
    ''' created, later ordinary entries are forced offline, and the second special pair is shown
    ''' only when chcount is 30 or more.
    ''' </summary>
    Public Sub RefreshState(ByVal chcount As Integer)
        Try
            Dim ch As Channel

            '如果发生网络通讯错误，那么这些通道对象的状态未知，一般是灰色

            If chcount < 0 Then
                ' Math.Min keeps the loop inside the list, e.g. 16 active channels but 10 entries
                ' marks only indexes 0 to 9.
                For i As Integer = 0 To Math.Min(ActivechannelsCount, arChannels.Count) - 1
                    arChannels(i).State = enmNORDAREXObjects.ChannelOffline
                Next
                picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardQuestion)
                state = enmNORDAREXObjects.CardQuestion
            Else
                ActivechannelsCount = chcount

                '声明一个通道，好在某一索引处加入一个通道
                Dim OfflineChannel As NorvivexCoDataSet.OfflineChannelRow
                For i As Integer = 0 To chcount - 1
                    ' Entries already in a hook or recording state keep it here; only offline ones
                    ' are promoted, and the status reply below sets the rest.
                    If (arChannels.Count > i) Then
                        If arChannels.Item(i).State = enmNORDAREXObjects.ChannelOffline Then
                            '设置通道状态为在线
                            arChannels.Item(i).State = enmNORDAREXObjects.ChannelOnline
                        End If
                    Else

                        Dim startChIndex As Integer = 0
                        For j As Integer = arChannels.Count - 1 To 0 Step -1
                            If Not arChannels(j).IsChannel16 AndAlso (Not arChannels(j).IsChannelZero OrElse arChannels(j).channelid >= 2000) Then
                                startChIndex = j + 1
                                Exit For
                            End If
                        Next
                        ' The placeholder row is never assigned, so the channel gets ID 2000 + i.
                        ' It is inserted just after the last ordinary or earlier added channel
                        ' found from the end, or at 0 when there is none.
                        ch = AddChannel(OfflineChannel, 2000 + i, startChIndex)
                        ' Generated label, e.g. server "S", card 2 and i = 11 give
                        ' "S:Card2Channel12".
                        ch.lblChannelName.Text = Me.Recorder.txtServerName.Text & ":Card" & Cardnum.ToString & "Channel" & (i + 1).ToString
                    End If
                Next
            End If

            ' Every entry from index chcount on is demoted unless already offline or in a
            ' Channel16 or ChannelZero state; the bound includes Count, but the If skips that last
            ' value.
            For i As Integer = chcount To arChannels.Count
                If i < arChannels.Count Then
                    If arChannels(i).State <> enmNORDAREXObjects.ChannelOffline AndAlso _
                        arChannels(i).State <> enmNORDAREXObjects.Channel16 AndAlso _
                         arChannels(i).State <> enmNORDAREXObjects.ChannelZero Then

                        arChannels(i).State = enmNORDAREXObjects.ChannelOffline
                    End If
                End If
            Next

            ' If CheckCtrlChannels has not yet created Channel16_0 or ChannelZero0, the first
            ' assignment throws and the Catch skips this whole block, including the 30-channel
            ' handling.
            Try
                Channel16_0.State = enmNORDAREXObjects.Channel16
                ChannelZero0.State = enmNORDAREXObjects.ChannelZero
                ' At 30 or more reported channels the second pair is appended to both arChannels
                ' and pnlChannels; below that they are removed from both and return only on a
                ' later call with 30 or more.
                If chcount >= 30 Then
                    Channel16_1.State = enmNORDAREXObjects.Channel16
                    ChannelZero1.State = enmNORDAREXObjects.ChannelZero

                    If Not arChannels.Contains(ChannelZero1.channelid) Then
                        arChannels.Add(ChannelZero1)
                    End If
                    If Not arChannels.Contains(Channel16_1.channelid) Then
                        arChannels.Add(Channel16_1)
                    End If

                    If Not pnlChannels.Controls.Contains(Channel16_1) Then
                        pnlChannels.Controls.Add(Channel16_1)
                    End If

                    If Not pnlChannels.Controls.Contains(ChannelZero1) Then
                        pnlChannels.Controls.Add(ChannelZero1)
                    End If
                Else
                    If pnlChannels.Controls.Contains(Channel16_1) Then
                        pnlChannels.Controls.Remove(Channel16_1)
                    End If
                    If pnlChannels.Controls.Contains(ChannelZero1) Then
                        pnlChannels.Controls.Remove(ChannelZero1)
                    End If
                    arChannels.Remove(ChannelZero1)
                    arChannels.Remove(Channel16_1)
                End If
            Catch ex As Exception
            End Try

            Dim sAns As String = frmMain.this.UcObneTorClient1.AllChannelsStatus(Me.Recorder.txtServerName.Text, Cardnum)
            ' LF characters are dropped and the reply is split on CR, so each line's position
            ' decides which channel it updates.
            Dim arlines() As String = sAns.Replace(Chr(10), "").Split(Chr(13))

            Dim index As Integer = 0

            For i As Integer = 0 To arlines.Length - 1
                If arlines(i).Contains("Unknown Command") Then
                    index -= 1
                ElseIf arlines(i).Contains("ALLCHANNELSTATUS") Then
                    ' The text after the first "[" loses its ":" and "]" characters and is split
                    ' on commas into ports for ChannelZero0, Channel16_0, ChannelZero1 and
                    ' Channel16_1, in that order.
                    Dim strInfo() As String = arlines(i).Split("[")

                    If strInfo.Length <= 1 Then
                        Continue For
                    End If

                    strInfo = strInfo(1).Replace(":", "").Replace("]", "").Split(",")


                    If strInfo.Length > 3 Then
                        Try
                            If Not ChannelZero0 Is Nothing Then
                                ChannelZero0.Port = strInfo(0)
                            End If
                            If Not Channel16_0 Is Nothing Then
                                Channel16_0.Port = strInfo(1)
                            End If
                            If Not ChannelZero1 Is Nothing Then
                                ' The second-pair ports are taken only when above 1000, e.g.
                                ' "[5001,5002,0,0]" sets just the first two; non-numeric text here
                                ' throws and the Catch skips the assignments after it.
                                If strInfo(2) > 1000 Then
                                    ChannelZero1.Port = strInfo(2)
                                End If
                            End If
                            If Not Channel16_1 Is Nothing Then
                                If strInfo(3) > 1000 Then
                                    Channel16_1.Port = strInfo(3)
                                End If
                            End If

                        Catch ex As Exception
                        End Try
                    End If
                Else

                    ' Field 1 equal to 1 selects the recording variants; field 2 picks the state:
                    ' 0 the off-hook one, 1 the on-hook one, 3 ring while recording but on-hook
                    ' otherwise, and 2 plain online or recording. Example "x,1,0" gives
                    ' ChannelOffHookBigRecording; other field-2 values leave the state unchanged.
                    Dim linecode() As String = arlines(i).Split(",")
                    If linecode.Length < 3 OrElse Not IsNumeric(linecode(1)) Then
                        Continue For
                    ElseIf linecode(1) = 1 Then
                        Select Case linecode(2)
                            Case 0
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOffHookBigRecording
                            Case 1
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOnHookBigRecording
                            Case 3
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelRingBigRecording
                            Case 2
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelRecording
                        End Select
                    Else
                        Select Case linecode(2)
                            Case 0
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOffHookBig
                            Case 1
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOnHookBig
                            Case 3
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOnHookBig
                            Case 2
                                arChannels(i + index - 1).State = enmNORDAREXObjects.ChannelOnline
                        End Select
                    End If
                    ' Fields 4 to 6 each sit in their own Try, so a short line still sets the
                    ' state and leaves bDisCchecking, hooklevel or Port as they were; field 4 of 0
                    ' clears bDisCchecking, any other number sets it.
                    Try

                        Select Case CInt(linecode(4))
                            Case 0
                                arChannels(i + index - 1).bDisCchecking = False
                            Case Else
                                arChannels(i + index - 1).bDisCchecking = True
                        End Select
                    Catch ex As Exception

                    End Try
                    Try
                        arChannels(i + index - 1).hooklevel = CInt(linecode(5))

                    Catch ex As Exception

                    End Try
                    Try
                        arChannels(i + index - 1).Port = CInt(linecode(6))

                    Catch ex As Exception

                    End Try
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the first Channel 16 control, which is Nothing until CheckCtrlChannels has run.
    ''' </summary>
    Public Function InitShowDC() As Channel
        Return Channel16_0
    End Function


    ''' <summary>
    ''' Creates any missing special channel and appends it to arChannels. The 30-entry tests count
    ''' the list as it grows: with 28 ordinary channels, adding ChannelZero0 makes 29, so no
    ''' ChannelZero1 is made, yet Channel16_0 brings it to 30 and Channel16_1 is created. Creating a
    ''' second channel relabels the first of its pair, and special channels subscribe only to
    ''' OnSelect, not changeSize.
    ''' </summary>
    Public Sub CheckCtrlChannels()
        Try
            If ChannelZero0 Is Nothing Then
                ChannelZero0 = New Channel
                AddHandler ChannelZero0.OnSelect, AddressOf OnSelectChannel
                ChannelZero0.Card = Me
                ChannelZero0.Dock = DockStyle.Top
                ChannelZero0.lblChannelName.Text = "Channel Zero"
                ChannelZero0.channelid = 1000
                ChannelZero0.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ChannelZero)
                arChannels.Add(ChannelZero0)
                _ChannelsHeight += ChannelZero0.Height
            End If
            If arChannels.Count >= 30 Then
                If ChannelZero1 Is Nothing Then
                    ChannelZero1 = New Channel
                    AddHandler ChannelZero1.OnSelect, AddressOf OnSelectChannel
                    ChannelZero1.Card = Me
                    ChannelZero1.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ChannelZero)
                    ChannelZero0.lblChannelName.Text = "Channel(Zero - 1)"
                    ChannelZero1.lblChannelName.Text = "Channel(Zero - 2)"
                    ChannelZero1.channelid = 1001
                    ChannelZero1.Dock = DockStyle.Top
                    arChannels.Add(ChannelZero1)
                    _ChannelsHeight += ChannelZero1.Height
                End If
            End If
            If Channel16_0 Is Nothing Then
                Channel16_0 = New Channel()
                AddHandler Channel16_0.OnSelect, AddressOf OnSelectChannel
                Channel16_0.Card = Me
                Channel16_0.Dock = DockStyle.Top
                Channel16_0.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.Channel16)
                Channel16_0.lblChannelName.Text = "Channel 16"
                Channel16_0.channelid = 16000
                arChannels.Add(Channel16_0)
                _ChannelsHeight += Channel16_0.Height
            End If
            If arChannels.Count >= 30 Then
                If Channel16_1 Is Nothing Then
                    Channel16_1 = New Channel
                    AddHandler Channel16_1.OnSelect, AddressOf OnSelectChannel
                    Channel16_1.Card = Me
                    Channel16_1.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.Channel16)
                    Channel16_0.lblChannelName.Text = "Channel(16 - 1)"
                    Channel16_1.lblChannelName.Text = "Channel(16 - 2)"
                    Channel16_1.channelid = 16001
                    Channel16_1.Dock = DockStyle.Top
                    arChannels.Add(Channel16_1)
                    _ChannelsHeight += Channel16_1.Height
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sums every entry in arChannels, e.g. three 20-pixel channels give 60 plus the 50 gap, so 110
    ''' for both the inner panel and the card, then notifies the parent.
    ''' </summary>
    Public Sub OnChangeSize()
        _ChannelsHeight = 0
        For i As Integer = 0 To arChannels.Count - 1
            _ChannelsHeight += arChannels(i).Height
        Next
        ExpandablePanel1.Height = _ChannelsHeight + _gap
        Me.Height = ExpandablePanel1.Height
        RaiseEvent changeSize()
    End Sub

    ''' <summary>
    ''' Passes a channel's selection up unchanged, so listeners receive the channel control rather
    ''' than the card.
    ''' </summary>
    Public Sub OnSelectChannel(ByRef ctrl As Control)
        RaiseEvent OnSelect(ctrl)
    End Sub


    Private Sub Card_KeyDown(ByVal sender As System.Object, ByVal e As  _
        System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    Private Sub Card_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps a 40-pixel difference between the card width and the inner panel width.
        ExpandablePanel1.Width = Me.Width - 40
    End Sub

    ''' <summary>
    ''' Card height in pixels while collapsed.
    ''' </summary>
    Private _CollapseHeight As Integer = 26

    Private _Expand As Boolean = False

    Public Property Expand() As Boolean
        Get
            Return _Expand
        End Get
        Set(ByVal value As Boolean)
            '收起或扩展
            RaiseEvent OnSelect(Me)
            ' Controls are added only when arChannels(0) is not yet in the panel. Each is moved to
            ' child index 0 in turn, so the first channel ends with the highest index and, with
            ' top docking, the panel shows the list in arChannels order from the top.
            If value Then
                Try
                    Dim ctrl As Control = Nothing
                    If arChannels.Count > 0 Then
                        ctrl = arChannels.Item(0)
                        If Not pnlChannels.Controls.Contains(ctrl) Then
                            For i As Integer = 0 To arChannels.Count - 1
                                pnlChannels.Controls.Add(arChannels.Item(i))
                                pnlChannels.Controls.SetChildIndex(arChannels.Item(i), 0)
                            Next
                            _ChannelsHeight = 0
                            For i As Integer = 0 To arChannels.Count - 1
                                _ChannelsHeight += arChannels.Item(i).Height
                            Next
                            If Not pnlChannels.Controls.Contains(ChannelZero0) Then
                                pnlChannels.Controls.Add(ChannelZero0)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try


                picExpand.Image = My.Resources.collapse_all
                ' The expanded height adds the channel total, the gap and the inner panel's
                ' current height; when the controls were already present, _ChannelsHeight keeps
                ' its last value.
                Me.Height = _ChannelsHeight + _gap + ExpandablePanel1.Height
            Else
                picExpand.Image = My.Resources.expand
                Me.Height = _CollapseHeight
            End If
            ' _Expand is stored only after resizing, so the OnSelect raised at the start of the
            ' setter still sees the old value through the getter.
            _Expand = value
            RaiseEvent changeSize()
        End Set
    End Property

    Private Sub picExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picExpand.Click, picState.Click
        ' Clicking the expand or state picture toggles; OnSelect fires twice in all, once in the
        ' setter and once here.
        Expand = Not _Expand
        RaiseEvent OnSelect(Me)
    End Sub

    Private _cardinfo As frmCardInfo
    Private _InEdit As Boolean = False
    Public Property CardInfoForm() As frmCardInfo
        Get
            ' A missing or disposed form is replaced, so callers always get an instance they can
            ' show.
            If _cardinfo Is Nothing OrElse _cardinfo.IsDisposed Then
                _cardinfo = New frmCardInfo
            End If
            Return _cardinfo
        End Get
        Set(ByVal value As frmCardInfo)
            _cardinfo = value
        End Set
    End Property
    Private Sub picInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picInfo.Click
        Try
            ' The card number is sent as the label text minus "CARD", with spaces kept, unlike
            ' Cardnum.
            Dim sAns As String = frmMain.this.UcObneTorClient1.CardInfo(Me.Recorder.txtServerName.Text, Me.lblCardNum.Text.ToUpper.Replace("CARD", ""))
            Dim arLines() As String = sAns.Replace(Chr(10), "").Split(Chr(13))
            Dim feature As String = ""
            ' Lines are read by fixed positions up to 25; a reply with more than 5 but fewer than
            ' 26 lines throws and the Catch leaves the form unshown.
            If arLines.Length > 5 Then
                ' Parts of 2 characters or fewer are dropped and the rest joined by CRLF, e.g.
                ' "feature: ab|cde|fghi" gives "cde" and "fghi" on two lines.
                Dim arFeatures() As String = arLines(12).Replace("feature: ", "").Split("|")
                For i As Integer = 0 To arFeatures.Length - 1
                    If arFeatures(i).Length > 2 Then
                        If feature.Length > 1 Then
                            feature &= Chr(13) & Chr(10)
                        End If
                        feature &= arFeatures(i)
                    End If
                Next
                arLines(1) = arLines(1).Replace("Jumber ID:", "")
                arLines(2) = arLines(2).Replace("Model: ", "")
                arLines(3) = arLines(3).Replace("CardSignallingType: ", "")
                arLines(4) = arLines(4).Replace("SampleCoding: ", "")
                arLines(5) = arLines(5).Replace("CardDspType: ", "")
                arLines(6) = arLines(6).Replace("Usb Index: ", "")
                arLines(7) = arLines(7).Replace("AvailableIoModes: ", "")
                arLines(8) = arLines(8).Replace("DataChannel Count: ", "")
                arLines(9) = arLines(9).Replace("E1 Chip Type 0: ", "")
                arLines(10) = arLines(10).Replace("E1 Chip Type 1: ", "")
                arLines(19) = arLines(19).Replace("Channel Special0: ", "")
                arLines(20) = arLines(20).Replace("Channel Special16 Count: ", "")
                arLines(25) = arLines(25).Replace("HDLC Port: ", "")
                CardInfoForm.Init(arLines(1), arLines(2), arLines(3), arLines(4), arLines(5), arLines(6), arLines(7), arLines(8), arLines(9), arLines(10), feature, arLines(16), arLines(19), arLines(20), arLines(25))
                CardInfoForm.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region " 更新通道状态 "
    ''' <summary>
    ''' Applies one server event to 1-based channel channelnum; numbers above Count are ignored, and
    ''' 0 becomes index -1, which throws into the Catch.
    ''' </summary>
    Public Sub RefreshState(ByVal channelnum As Integer, ByVal state As ObneTorClient.EventType, _
         Optional ByVal sInfo As String = "")
        Try
            If arChannels.Count >= channelnum Then
                '数组索引从0开始
                channelnum = channelnum - 1
                Dim ch As Channel = arChannels.Item(channelnum)

                ' Start events move idle states to their recording counterparts and stop events
                ' drop recording, with both hook variants returning to OnHookBig; unlisted states
                ' stay unchanged.
                Select Case state
                    '数字捡机
                    Case ObneTorClient.EventType.OFF_HOOKBIG, ObneTorClient.EventType.RecordStarted, ObneTorClient.EventType.rs
                        Select Case ch.State
                            Case enmNORDAREXObjects.ChannelOffHookBig
                                ch.State = enmNORDAREXObjects.ChannelOffHookBigRecording
                            Case enmNORDAREXObjects.ChannelOnHookBig
                                ch.State = enmNORDAREXObjects.ChannelOnHookBigRecording
                            Case enmNORDAREXObjects.ChannelOnline
                                ch.State = enmNORDAREXObjects.ChannelRecording
                        End Select
                        '数字挂机
                    Case ObneTorClient.EventType.ON_HOOKBIG, ObneTorClient.EventType.RecordStopped, ObneTorClient.EventType.re
                        Select Case ch.State
                            Case enmNORDAREXObjects.ChannelOffHookBigRecording
                                ch.State = enmNORDAREXObjects.ChannelOnHookBig
                            Case enmNORDAREXObjects.ChannelOnHookBigRecording
                                ch.State = enmNORDAREXObjects.ChannelOnHookBig
                            Case enmNORDAREXObjects.ChannelRecording
                                ch.State = enmNORDAREXObjects.ChannelOnline
                        End Select

                        '模拟挂机 ON_HOOKSMALL
                    Case ObneTorClient.EventType.ON_HOOKSMALL, ObneTorClient.EventType.hn

                        ' Analog hook events change the hook side but keep recording, e.g.
                        ' ChannelRecording becomes ChannelOnHookBigRecording here, while
                        ' OFF_HOOKSMALL turns ChannelOnline into ChannelOffHookBig.
                        Select Case ch.State
                            Case enmNORDAREXObjects.ChannelOffHookBigRecording
                                ch.State = enmNORDAREXObjects.ChannelOnHookBigRecording
                            Case enmNORDAREXObjects.ChannelRecording
                                ch.State = enmNORDAREXObjects.ChannelOnHookBigRecording
                            Case enmNORDAREXObjects.ChannelOnline
                                ch.State = enmNORDAREXObjects.ChannelOnHookBig
                            Case enmNORDAREXObjects.ChannelOffHookBig
                                ch.State = enmNORDAREXObjects.ChannelOnHookBig
                        End Select

                        '模拟捡机()
                    Case ObneTorClient.EventType.OFF_HOOKSMALL, ObneTorClient.EventType.hf

                        Select Case ch.State
                            Case enmNORDAREXObjects.ChannelOnHookBigRecording
                                ch.State = enmNORDAREXObjects.ChannelOffHookBigRecording
                            Case enmNORDAREXObjects.ChannelOnHookBig
                                ch.State = enmNORDAREXObjects.ChannelOffHookBig
                            Case enmNORDAREXObjects.ChannelRecording
                                ch.State = enmNORDAREXObjects.ChannelOffHookBigRecording
                            Case enmNORDAREXObjects.ChannelOnline
                                ch.State = enmNORDAREXObjects.ChannelOffHookBig
                        End Select
                    Case ObneTorClient.EventType.OPENSAVEFILE
                        Try

                            '00	设置默认储存
                            '01	设置储存方式1
                            '02	设置储存方式2


                            Dim eSaveMode As enmSaveMode = CInt(sInfo)
                            ' sInfo must be numeric or savemode keeps its old value; a number
                            ' outside the three named modes stores "None".
                            Select Case eSaveMode
                                Case enmSaveMode.DefHox
                                    ch.savemode = "DefHox"
                                Case enmSaveMode.Hook
                                    ch.savemode = "Hook"
                                Case enmSaveMode.Hox
                                    ch.savemode = "Hox"
                                Case Else
                                    ch.savemode = "None"
                            End Select
                        Catch ex As Exception

                        End Try
                    Case ObneTorClient.EventType.CHANGEHOOKLEVEL
                        Try
                            ' The level is copied to the channel's client object when one exists,
                            ' so both hold the same value.
                            ch.hooklevel = CInt(sInfo)
                            If Not ch.ChannelClient Is Nothing Then
                                ch.ChannelClient.m_nHookLevel = ch.hooklevel
                            End If
                        Catch ex As Exception

                        End Try
                    Case ObneTorClient.EventType.ONLINEPLAY
                        ch._Onlineplay = True
                    Case ObneTorClient.EventType.ONLINEOVER
                        ch._Onlineplay = False
                End Select
                Try
                    ' The main save button follows only this channel's state: any state whose enum
                    ' name contains "RECORD" shows the delete image, all others the save image.
                    If ch.State.ToString.ToUpper.Contains("RECORD") Then
                        Globals.g_main.picStartSave.Image = My.Resources.buttonXDelete_Image
                    Else
                        Globals.g_main.picStartSave.Image = My.Resources.buttonXSave_Image
                    End If
                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub


#End Region

    Private Sub Card_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Width - 1 and Height - 1 keep the right and bottom border lines inside the control.
            e.Graphics.DrawRectangle(Pens.DarkGray, 0, 0, Width - 1, Height - 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblCardNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCardNum.Click
        ' Clicking the card number selects the card itself.
        RaiseEvent OnSelect(Me)
    End Sub
End Class
