' A WinForms control that shows one recorder server above a stack of Card child controls, keeps
' those cards in arcard and sizes itself from their heights. Status text and client events arrive
' through RefreshState, RefreshCardItem and RefreshChannelItem, which update the server and card
' images and can create cards. Expanding places the cards on pnlCards, grows Height from
' _CardsHeight, and sends the server a ":Cards?" command through frmMain.this.UcObneTorClient1.
' Selections, including those bubbled up from cards, are reported through OnSelect, and arrow keys
' move the selection between the instances in g_main.arRecorder.
Imports ObneTorClient.ObneTorClient
Imports ZalroLix.NorvivexCoDataSet

Public Class Recorder
    Public serverid As Integer = 0
    ''' <summary>
    ''' Cards in insertion order. The code looks them up by card object, by index and by card-number
    ''' text.
    ''' </summary>
    Private arcard As New CCards
    ''' <summary>
    ''' Summed card heights plus a 2-pixel gap per card. AddCard, RemoveCard and ChangeSize keep it
    ''' current, and Expand reads it.
    ''' </summary>
    Private _CardsHeight As Integer = 26
    Public Info As OfflineRecordServersRow
    Public Shared sync = New Object()
    Public Shared m_db As New clsDBCommunication
    Public Shared _EditedCtrl As System.Windows.Forms.Control = Nothing
    Public Shared _HidedCtrl As System.Windows.Forms.Control = Nothing

    ''' <summary>
    ''' Carries the selected control ByRef: this recorder, or a card whose own OnSelect is forwarded
    ''' by OnSelectWant.
    ''' </summary>
    Public Event OnSelect(ByRef recorder As Control)

    Public ReadOnly Property HasCard() As Boolean
        Get
            Return arcard.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Builds and wires the card first, so the duplicate check can use its label text. A duplicate
    ''' name disposes the new card and returns Nothing. The card is parented to Me but is not put
    ''' into pnlCards here; Expand and RefreshCardItem do that. The card's changeSize event is wired
    ''' to ChangeSize, so resizing a card resizes this control.
    ''' </summary>
    Public Function AddCard(ByVal cardname As String, ByVal cardid As Integer) As Card
        Dim card As New Card
        card.Dock = DockStyle.Top
        card.Parent = Me
        card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardQuestion)
        AddHandler card.changeSize, AddressOf Me.ChangeSize
        AddHandler card.OnSelect, AddressOf Me.OnSelectWant
        card.lblCardNum.Text = cardname
        card.CardId = cardid
        ' Checks by name, so AddCard("Card3", -2) called twice returns Nothing the second time and
        ' adds nothing.
        If Not arcard.Contains(card.lblCardNum.Text) Then
            arcard.Add(card)
            ' _CardsHeight grows only when a card is actually added. RemoveCard subtracts the same
            ' amount, so the two stay in step.
            _CardsHeight += (card.ExpandablePanel1.Height + 2)
            card.Expanded = False
            Return card
        Else
            card.Dispose()
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Cards not in arcard are ignored. The list and height are updated before the detach and
    ''' dispose, and errors from those two steps are swallowed.
    ''' </summary>
    Public Sub RemoveCard(ByVal card As Card)
        If arcard.Contains(card) Then
            arcard.Remove(card)
            _CardsHeight -= (card.ExpandablePanel1.Height + 2)
            Try
                If card.Parent IsNot Nothing Then card.Parent.Controls.Remove(card)
                card.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Returns Nothing when no card matches the given text.
    ''' </summary>
    Public Function FindCard(ByVal cardnum As String) As Card
        If arcard.Contains(cardnum) Then
            Return arcard.Item(cardnum)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Collects the cards that are not online first, then removes them, because removing while
    ''' indexing arcard would shift the later cards and skip some. Returns True if any online card
    ''' is left.
    ''' </summary>
    Public Function CheckActivition() As Boolean
        Dim list_for_remove = New ArrayList()
        For i = 0 To arcard.Count - 1
            If (arcard(i).state <> enmNORDAREXObjects.CardOnline) Then
                list_for_remove.Add(arcard(i))
            End If
        Next

        For k = 0 To list_for_remove.Count - 1
            RemoveCard(list_for_remove(k))
        Next

        Return arcard.Count > 0
    End Function
    ''' <summary>
    ''' Recomputes the height from scratch with 2 pixels per card gap. For three cards of height 40:
    ''' _CardsHeight = 126 and Me.Height = 25 + 126 + 10 = 161.
    ''' </summary>
    Public Sub ChangeSize()
        _CardsHeight = 0
        For i = 0 To arcard.Count - 1
            _CardsHeight += (arcard(i).Height + 2)
        Next
        ' ExpandablePanel1 is the header strip. The extra 10 pixels is a bottom margin, the same
        ' value Expand uses.
        Me.Height = ExpandablePanel1.Height + _CardsHeight + 10
    End Sub
    Dim _Expand As Boolean = False
    Public Property Expand() As Boolean
        Get
            Return _Expand
        End Get
        Set(ByVal value As Boolean)
            ' Cards are added to pnlCards lazily on expand, skipping those already there. Errors
            ' while adding are ignored, and the height is still set.
            If value Then
                Try
                    If arcard.Count > 0 Then
                        For i = 0 To arcard.Count - 1
                            If Not pnlCards.Controls.Contains(arcard.Item(i)) Then
                                pnlCards.Controls.Add(arcard.Item(i))
                            End If

                        Next
                    End If
                Catch ex As Exception

                End Try
                Me.Height = _CardsHeight + ExpandablePanel1.Height + 10
                picExpand.Image = My.Resources.collapse_all
            Else
                picExpand.Image = My.Resources.expand
                ' Collapsing always uses the fixed 26-pixel height, whatever the number of cards.
                Me.Height = _CollapseHeight
            End If
            _Expand = value
            Me.Refresh()
            Me.lblRecCount.Focus()
            ' Every assignment raises OnSelect, so collapses triggered by RefreshState report a
            ' selection too.
            RaiseEvent OnSelect(Me)
        End Set
    End Property
    Private Sub OnSelectWant(ByRef ctrl As Control)
        RaiseEvent OnSelect(ctrl)
    End Sub
    Dim _CollapseHeight As Integer = 26
    ''' <summary>
    ''' Handles clicks on the header, the expand picture and the state picture. The Expand setter
    ''' has already raised OnSelect, so it is raised twice here. On expanding, it asks the server
    ''' for its cards as "&lt;name&gt;:Cards?" followed by LF CR, and ignores send failures.
    ''' </summary>
    Public Sub picExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpandablePanel1.Click, picExpand.Click, picState.Click
        Expand = Not _Expand
        lblRecCount.Focus()
        RaiseEvent OnSelect(Me)
        If _Expand Then
            Try
                frmMain.this.UcObneTorClient1.SendCommand(Me.txtServerName.Text & ":Cards?" & Chr(10) & Chr(13))
            Catch ex As Exception

            End Try
        End If


    End Sub
    ''' <summary>
    ''' Set on MouseDown and cleared on MouseUp of the matching splitter label.
    ''' </summary>
    Dim _InChange2 As Boolean = False
    Dim _InChange1 As Boolean = False
    Private Sub lblSplitter2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSplitter2.MouseDown, lblSplitter1.MouseDown

        If ReferenceEquals(sender, Me.lblSplitter2) Then
            _InChange2 = True
        Else
            _InChange1 = True
        End If
    End Sub
    Public Event OnChangeSplitter(ByVal width As Integer, ByVal iSplitter As Integer)

    Dim iSplitter2 As Integer = 0
    Dim iSplitter1 As Integer = 0
    Private Sub lblSplitter2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSplitter2.MouseUp, lblSplitter1.MouseUp


        If ReferenceEquals(sender, Me.lblSplitter2) Then
            _InChange2 = False
        Else
            _InChange1 = False
        End If
    End Sub


    ''' <summary>
    ''' Enter renames through m_db.RenameRecorder, where an empty returned string means success and
    ''' leads to RestartServiceNeed(False). An empty name shows a message without calling the
    ''' database. F2 makes the box editable and Escape does nothing. The cursor is restored after
    ''' the Try, since every exception is caught.
    ''' </summary>
    Private Sub txtServerName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtServerName.KeyDown
        txtServerName.Cursor = Cursors.WaitCursor
        Try
            If e.KeyData = Keys.Enter Then
                If txtServerName.Text.Length > 0 Then
                    Dim sError As String = m_db.RenameRecorder(serverid, txtServerName.Text)
                    If sError.Length > 0 Then
                        MsgBox(sError, MsgBoxStyle.Exclamation)
                    Else
                        frmMain.this.RestartServiceNeed(False)
                    End If
                Else
                    MsgBox("نام رکوردر نمی تواند خالی باشد")
                End If
            ElseIf e.KeyData = Keys.Escape Then
            ElseIf e.KeyData = Keys.F2 Then
                txtServerName.ReadOnly = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        txtServerName.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' The order of tests matters: "DisConnected" contains "Connected", so it must be tested first
    ''' or a disconnect would be shown as connected.
    ''' </summary>
    Public Sub RefreshState(ByVal sInfo As String, Optional ByVal nCardNum As Integer = -1)
        Try
            Dim card As Card = Nothing
            If sInfo.Contains("DisConnected") Then
                Me.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.StoppedServer)
                For i = 0 To arcard.Count - 1
                    ' -1 tells each card the server is gone. The control then collapses and
                    ' returns without parsing.
                    arcard(i).RefreshState(-1)
                Next
                Me.Expand = False
                Return

            ElseIf sInfo.Contains("Connected") Then
                Me.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ConnectedServer)
                Me.Expand = False

            ElseIf sInfo.Contains("Attach") Then
                Me.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ConnectedServer)
                ' Attach requests the card list without the LF CR suffix used by the click
                ' handler.
                frmMain.this.UcObneTorClient1.SendCommand(Me.txtServerName.Text & ":Cards?")
            Else
                Me.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ConnectedServer)
                If sInfo.Length > 0 Then
                    ' Removing LF and splitting on CR turns a CR LF reply into one entry per line.
                    sInfo = sInfo.Replace(Chr(10), "")
                    Dim arinfo As String() = sInfo.Split(Chr(13))
                    Dim sCardFields As String() = Nothing
                    Dim numcard As Integer = 0
                    Dim numchannel As Integer = 0
                    For i = 0 To arinfo.Length - 1
                        If arinfo(i).Contains("Usb Index") Then
                            sCardFields = arinfo(i).Split(",")
                            ' Lets pending UI messages run between reply lines.
                            Application.DoEvents()
                            If sCardFields.Length > 4 Then
                                Try
                                    ' Relies on implicit string-to-integer conversion. For
                                    ' "Card3,a,b,c,DataChannel=5", numcard = 3 and numchannel = 5.
                                    ' A line that does not convert throws and is skipped by the
                                    ' inner Try.
                                    numcard = sCardFields(0).Replace("Card", "")
                                    numchannel = sCardFields(4).Replace("DataChannel", "").Replace("=", "")
                                    card = FindCard(numcard.ToString)
                                    If Not card Is Nothing Then
                                        card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardOnline)
                                        card.state = enmNORDAREXObjects.CardOnline
                                        card.RefreshState(numchannel)
                                    Else

                                    End If

                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps client events to card states, and both query events show the question image. For an
    ''' unknown number, it creates "Card&lt;n&gt;" with id -2 and places it on pnlCards straight
    ''' away.
    ''' </summary>
    Public Sub RefreshCardItem(ByVal ncardnum As Integer, ByVal state As ObneTorClient.EventType)
        Dim card As Card = FindCard(ncardnum.ToString)
        If Not card Is Nothing Then
            Select Case state
                Case ObneTorClient.EventType.ModuleQuerySampling
                    card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardQuestion)
                    card.state = enmNORDAREXObjects.CardQuestion

                Case ObneTorClient.EventType.ModuleQueryOnline
                    card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardQuestion)
                    card.state = enmNORDAREXObjects.CardQuestion

                Case ObneTorClient.EventType.ModuleOnline
                    card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardOnline)
                    card.state = enmNORDAREXObjects.CardOnline

                Case ObneTorClient.EventType.ModuleOffline
                    card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardOffline)
                    card.state = enmNORDAREXObjects.CardOffline
                    ' Going offline marks every channel offline except those flagged IsChannel16
                    ' or IsChannelZero.
                    For i As Integer = 0 To card.arChannels.Count - 1
                        If Not card.arChannels(i).IsChannel16 AndAlso Not card.arChannels(i).IsChannelZero Then

                            card.arChannels(i).State = enmNORDAREXObjects.ChannelOffline
                        End If
                    Next

            End Select
        Else
            card = AddCard("Card" & ncardnum.ToString(), -2)
            Me.pnlCards.Controls.Add(card)
        End If
    End Sub
    ''' <summary>
    ''' Any channel event marks the server connected and the found card online before passing the
    ''' event to the card. It then parses sInfo the same way RefreshState does, overwriting cardnum.
    ''' If a parsed card is not found, that line throws inside the inner Try and is skipped.
    ''' </summary>
    Public Sub RefreshChannelItem(ByVal cardnum As Integer, ByVal channel As Integer, ByVal state As ObneTorClient.EventType, Optional ByVal sInfo As String = "")
        Try
            Me.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.ConnectedServer)
            Dim card As Card = FindCard(cardnum.ToString)

            If Not card Is Nothing Then
                card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardOnline)
                card.state = enmNORDAREXObjects.CardOnline

                card.RefreshState(channel, state, sInfo)
            Else

            End If
            If sInfo.Length > 0 Then
                sInfo = sInfo.Replace(Chr(10), "")
                Dim arinfo As String() = sInfo.Split(Chr(13))
                Dim sCardFields As String() = Nothing
                Dim numchannel As Integer = 0
                For i = 0 To arinfo.Length - 1
                    If arinfo(i).Contains("Usb Index") Then
                        sCardFields = arinfo(i).Split(",")

                        If sCardFields.Length > 4 Then
                            Try
                                cardnum = sCardFields(0).Replace("Card", "")
                                numchannel = sCardFields(4).Replace("DataChannel", "").Replace("=", "")
                                card = FindCard(cardnum.ToString)
                                card.picState.Image = frmMain.this.ImgRecorders.Images(enmNORDAREXObjects.CardOnline)
                                card.RefreshState(numchannel)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnRecSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecSetting.Click
        Try
            ' Each click opens a new non-modal settings form, loaded through its refresh handler
            ' before it is shown.
            Dim fSetting As New frmRecorderSetting
            fSetting.m_sRecorderName = txtServerName.Text
            fSetting.btnRefresh_Click(Me, Nothing)
            fSetting.Show()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub lblRecCount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRecCount.Click

        Try
            lblRecCount.Focus()
            RaiseEvent OnSelect(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' F5 delegates to the main form. Down moves to the previous recorder, wrapping from the first
    ''' to the last, and Up moves to the next, wrapping from the last to the first. With 3
    ''' recorders, Down from index 0 gives 2 and Up from 2 gives 0. If this control is not in the
    ''' list, the index is -1 and the handler exits.
    ''' </summary>
    Private Sub lblRecCount_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles lblRecCount.PreviewKeyDown
        Dim indx As Integer = -1

        Select Case e.KeyData
            Case Keys.F5
                frmMain.this.statuspic_Click(Me, Nothing)
            Case Keys.Down
                indx = g_main.arRecorder.IndexOf(Me)

                If (indx = 0) Then
                    indx = g_main.arRecorder.Count - 1
                ElseIf (indx > 0) Then
                    indx -= 1
                Else
                    Exit Sub
                End If

                ' The target's click handler runs twice around DoEvents, with focus set in
                ' between. Down also focuses the target's txtServerName.
                g_main.arRecorder(indx).lblRecCount_Click(Me, Nothing)
                g_main.arRecorder(indx).lblRecCount.Focus()
                Application.DoEvents()
                g_main.arRecorder(indx).lblRecCount_Click(Me, Nothing)
                g_main.arRecorder(indx).txtServerName.Focus()

            Case Keys.Up
                indx = g_main.arRecorder.IndexOf(Me)
                If (indx = (g_main.arRecorder.Count - 1)) Then
                    indx = 0
                ElseIf (indx >= 0) Then
                    indx += 1
                Else
                    Exit Sub
                End If
                g_main.arRecorder(indx).lblRecCount_Click(Me, Nothing)
                g_main.arRecorder(indx).lblRecCount.Select()
                Application.DoEvents()
                g_main.arRecorder(indx).lblRecCount_Click(Me, Nothing)
        End Select
    End Sub

End Class
