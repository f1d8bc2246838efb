' Drives the context menu and tree events of a recorder-status control whose tree has root,
' server, card and channel nodes. When the menu opens, the Change*Menus helpers first show or hide
' whole groups by node type, and the Init* helpers then adjust single items. Those helpers query
' the client control for card and channel text, which is split into CR-separated lines and
' colon-separated fields. Results are cached in the CCardInfo or CChannelInfo held in each node's
' Tag. Label edits and the comment dialog write channel names and comments back through m_sql.
Option Strict Off
Imports ObraRen.frmComponentStatus
Imports ObneTorClient.ucObneTorClient
Imports System.ComponentModel

Partial Public Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows or hides every server-level item as a group; cmsCards_Opening calls it with False for
    ''' every non-server node.
    ''' </summary>
    Private Sub ChangeServerMenus(ByVal bVisible As Boolean)
        Try
            ServerRefreshStatus.Visible = bVisible
            ServerRecorderSetting.Visible = bVisible
            ServerCardsList.Visible = bVisible
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the card group, including the card hardware item and separator that InitHWMnu may
    ''' then hide again for users without hardware access.
    ''' </summary>
    Private Sub ChangeCardMenus(ByVal bVisible As Boolean)
        Try
            CardGetCardInfo.Visible = bVisible
            CardVisibility.Visible = bVisible
            CardViewHDLC.Visible = bVisible
            CardHWToolStripMenuItem.Visible = bVisible
            Cardsp1.Visible = bVisible
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Sets the whole channel group to one state; InitChannelOnlineInfoMnu and InitHWMnu run
    ''' afterwards and override single items, so this must be called first.
    ''' </summary>
    Private Sub ChangeChannelMenus(ByVal bVisible As Boolean)
        Try
            ChannelChangeSaveMode.Visible = bVisible
            ChannelComment.Visible = bVisible
            ChannelDisConnectWatcher.Visible = bVisible
            ChannelGetOnlineInfo.Visible = bVisible
            ChannelOnlineAddToCartable.Visible = bVisible
            ChannelRename.Visible = bVisible
            ChannelShowDC.Visible = bVisible
            ChannelShowSignal.Visible = bVisible
            ChannelStartOnlinePlay.Visible = bVisible
            ChannelStopOnlinePlay.Visible = bVisible
            ChannelStopSave.Visible = bVisible
            ChannelStartSave.Visible = bVisible
            Channelsp2.Visible = bVisible
            ChannelSp1.Visible = bVisible
            ChannelHWToolStripMenuItem.Visible = bVisible
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Parses online-info text into the node's CChannelInfo: LF characters are removed, the text is
    ''' split on CR, and each needed line is split on ':' so that index 1 holds the value. Any
    ''' missing line or unparsable number raises into the Catch, leaving fields already set in place
    ''' and the rest unchanged.
    ''' </summary>
    Private Sub InitChannelInfo(ByRef sInfo As String, ByRef nd As TreeNode)
        Try
            sInfo = sInfo.Replace(ControlChars.Lf, "")
            Dim arLines() As String = sInfo.Split(Chr(13))
            Dim ch As CChannelInfo
            ' Text shorter than five characters is treated as no information, and the channel
            ' object keeps its previous values.
            If sInfo.Length < 5 Then Return
            Dim arFields() As String = Nothing
            Dim ChannelInfo16 As CChannelInfo
            ch = nd.Tag
            arFields = arLines(1).Split(Chr(58))
            ' The flag is true when the value contains "1" or "TRUE" in any case, so a line like
            ' "Save:1" or "Save: true" both give True.
            ch.m_bSaveState = (arFields(1).Contains("1")) Or (arFields(1).ToUpper.Contains("TRUE"))
            arFields = arLines(2).Split(Chr(58))
            ' A value containing "2" leaves m_Hookstate as it was; any other value must parse as
            ' an integer.
            If Not arFields(1).Contains("2") Then
                ch.m_Hookstate = CInt(arFields(1))
            End If
            arFields = arLines(6).Split(Chr(44))
            ChannelInfo16 = CType(ch.m_ch16.Tag, CChannelInfo).m_ch16.Tag
            ChannelInfo16.m_sPort = arFields(0).Split(Chr(58))(1)
            arFields = arLines(7).Split(Chr(58))
            ch.m_sPort = CInt(arFields(1))
            arFields = arLines(8).Split(Chr(58))
            ' Upper-casing and removing spaces lets a value such as " def hox" match the enum name
            ' DEFHOX; a value matching no case leaves m_Savemode unchanged.
            Dim strsaveformat As String = arFields(1).ToUpper.Replace(" ", "")
            Select Case strsaveformat
                Case enmSaveMode.DEFHOX.ToString
                    ch.m_Savemode = enmSaveMode.DEFHOX
                Case enmSaveMode.HOOK.ToString
                    ch.m_Savemode = enmSaveMode.HOOK
                Case enmSaveMode.HOX.ToString
                    ch.m_Savemode = enmSaveMode.HOX
                Case enmSaveMode.NONE.ToString
                    ch.m_Savemode = enmSaveMode.NONE
            End Select
            arFields = arLines(9).Split(Chr(58))
            ch.m_nVoxSensitivity = CInt(arFields(1))
            arFields = arLines(10).Split(Chr(58))
            ch.m_nSlienceTimeOut = CInt(arFields(1))
            arFields = arLines(11).Split(Chr(58))
            ch.m_bDisWtcher = (arFields(1).Contains("1")) Or (arFields(1).ToUpper.Contains("TRUE"))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Marks the card's activity setting in the visibility submenu by bolding and checking the one
    ''' matching item and resetting the other two. For cards not yet marked valid, it also shows the
    ''' HDLC item based on a type number read from the card info.
    ''' </summary>
    Private Sub InitCardOnlineInfoMnu(ByRef node As TreeNode)
        Try

            Dim Card As CCardInfo = node.Tag
            Dim rgfont, bfont As Font
            rgfont = Me.CardVisibility.Font
            ' The bold font is built from the visibility item's own font so that only the style
            ' differs from the unselected items.
            bfont = New Font(rgfont.FontFamily, rgfont.Size, FontStyle.Bold)
            Select Case Card.m_Activity
                Case enmCardActivity.AlwaysShow
                    AlwayesHideToolStripMenuItem.Font = rgfont
                    AlwayesHideToolStripMenuItem.Checked = False
                    AlwaysShowToolStripMenuItem.Font = bfont
                    AlwaysShowToolStripMenuItem.Checked = True
                    AutoDetectToolStripMenuItem.Font = rgfont
                    AutoDetectToolStripMenuItem.Checked = False
                Case enmCardActivity.AutoDetect
                    AlwayesHideToolStripMenuItem.Font = rgfont
                    AlwayesHideToolStripMenuItem.Checked = False
                    AlwaysShowToolStripMenuItem.Font = rgfont
                    AlwaysShowToolStripMenuItem.Checked = False
                    AutoDetectToolStripMenuItem.Font = bfont
                    AutoDetectToolStripMenuItem.Checked = True
                Case enmCardActivity.AlwaysHide
                    AlwayesHideToolStripMenuItem.Font = bfont
                    AlwayesHideToolStripMenuItem.Checked = True
                    AlwaysShowToolStripMenuItem.Font = rgfont
                    AlwaysShowToolStripMenuItem.Checked = False
                    AutoDetectToolStripMenuItem.Font = rgfont
                    AutoDetectToolStripMenuItem.Checked = False
            End Select
            ' Only cards whose m_bValid is False trigger this server query; for valid cards
            ' CardViewHDLC keeps whatever visibility ChangeCardMenus gave it.
            If Not Card.m_bValid Then
                Dim data As String
                data = UcObneTorClient1.CardInfo(GetNodeServerName(node), GetNodeCardNumber(node))

                Dim arLines() As String = data.Split(Chr(13))
                ' Cards returning no more than 24 lines skip the type check; any read past the end
                ' still falls into the Catch, leaving the item as it was.
                If arLines.Length > (6 + 15 + 3) Then  'MFT9
                    Dim arFields() As String
                    arFields = arLines(25).Split(Chr(58))
                    Dim iType As Integer = CInt(arFields(1))
                    ' A type above 100 shows the HDLC viewer, so type 101 shows it and type 100
                    ' hides it.
                    If (iType > 100) Then
                        CardViewHDLC.Visible = True
                    Else
                        CardViewHDLC.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub InitHWMnu(ByVal ndType As enmNodeType)
        ' Hardware items are allowed only for two fixed user names; the comparison is exact and
        ' case-sensitive.
        Dim bAccess As Boolean = If(m_sUserName = "HWUSER1" OrElse m_sUserName = "HWUSER2", True, False)
        Select Case ndType
            Case enmNodeType.Card
                CardHWToolStripMenuItem.Visible = bAccess
                Cardsp1.Visible = bAccess
            Case enmNodeType.Channel
                ChannelHWToolStripMenuItem.Visible = bAccess
                ChannelSp1.Visible = bAccess
            ' For any other node type both the card and channel hardware items and their
            ' separators are hidden.
            Case Else
                ChannelHWToolStripMenuItem.Visible = False
                ChannelSp1.Visible = False
                CardHWToolStripMenuItem.Visible = False
                Cardsp1.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Fills the channel menu from live server data. Non-data channel types get a reduced menu with
    ''' only save start and stop. Data channels are parsed through InitChannelInfo and drive the
    ''' save, save-mode, watcher and online-play items.
    ''' </summary>
    Private Sub InitChannelOnlineInfoMnu(ByRef node As TreeNode)
        'Online Play Info
        Try

            Dim ChannelInfo As CChannelInfo = node.Tag
            If ChannelInfo.m_type <> enmChannelType.ChannelData Then
                ChannelStartOnlinePlay.Visible = False
                ChannelStopOnlinePlay.Visible = False
                ChannelDisConnectWatcher.Visible = False
                ChannelRename.Visible = False
                ChannelChangeSaveMode.Visible = False
                ChannelComment.Visible = False
                ChannelOnlineAddToCartable.Visible = False
                Channelsp2.Visible = False
                ChannelGetOnlineInfo.Visible = False
                ChannelShowDC.Visible = False
                ChannelHWToolStripMenuItem.Visible = False
                ChannelSp1.Visible = False
                If ChannelInfo.m_sPort Is Nothing Then  'All Ports
                    Dim data, PlayCh, SaveCh As String
                    data = UcObneTorClient1.CardInfo(GetNodeServerName(node), GetNodeCardNumber(node))
                    Dim arLines() As String = data.Split(Chr(13))
                    Dim arPlayPorts() As String = Nothing
                    Dim arSavePorts() As String = Nothing
                    PlayCh = arLines(19).Split(Chr(58))(1)
                    arPlayPorts = PlayCh.Split(New Char() {Chr(32)}, StringSplitOptions.RemoveEmptyEntries)
                    SaveCh = arLines(20).Split(Chr(58))(1)
                    arSavePorts = SaveCh.Split(New Char() {Chr(32)}, StringSplitOptions.RemoveEmptyEntries)
                    Select Case ChannelInfo.m_type
                        Case enmChannelType.ChannelSaveData
                            ChannelInfo.m_sPort = CInt(arSavePorts(0))
                        Case enmChannelType.ChannelPlayData
                            ChannelInfo.m_sPort = CInt(arPlayPorts(0))
                        Case enmChannelType.ChannelSaveDataEx
                            ChannelInfo.m_sPort = CInt(arSavePorts(1))
                        Case enmChannelType.ChannelPlayDataEx
                            ChannelInfo.m_sPort = CInt(arPlayPorts(1))
                    End Select
                End If 'ChannelInfo.m_sPort Is Nothing
                ' Both items are shown before the inner query so that, if it fails, the user can
                ' still issue either command.
                ChannelStartSave.Visible = True
                ChannelStopSave.Visible = True
                Try
                    Dim strChinfo As String = UcObneTorClient1.OnlineInfo(GetNodeServerName(node), GetNodeCardNumber(node), GetNodeChannelNum(node))
                    strChinfo = strChinfo.Replace(ControlChars.Lf, "")
                    Dim st() As String = strChinfo.Split(Chr(13))
                    ' A "0" anywhere in the second line is read as not saving, offering Start
                    ' Save; otherwise Stop Save is offered.
                    If st(1).Contains("0") Then
                        ChannelStartSave.Visible = True
                        ChannelStopSave.Visible = False
                    Else
                        ChannelStartSave.Visible = False
                        ChannelStopSave.Visible = True
                    End If
                Catch ex As Exception
                End Try
                ' Non-data channels end here, so the save-mode and online-play logic below applies
                ' only to ChannelData channels.
                Return
            End If  'ChannelInfo.m_type <> enmChannelType.ChannelData


            Dim sinfo As String = UcObneTorClient1.OnlineInfo(GetNodeServerName(node), GetNodeCardNumber(node), GetNodeChannelNum(node))
            ' InitChannelInfo updates the same CChannelInfo object held in ChannelInfo, so the
            ' checks below see the values just received.
            InitChannelInfo(sinfo, node)

            'Commands
            If ChannelInfo.m_bSaveState Then
                ChannelStartSave.Visible = False
                ChannelStopSave.Visible = True
            Else
                ChannelStartSave.Visible = True
                ChannelStopSave.Visible = False
            End If
            ChannelDisConnectWatcher.Checked = ChannelInfo.m_bDisWtcher
            ' Exactly one save-mode item is checked, mirroring the parsed mode; if parsing left
            ' the mode unchanged, the previously stored mode is shown.
            Select Case ChannelInfo.m_Savemode

                Case enmSaveMode.DEFHOX
                    DefHoxToolStripMenuItem.Checked = True
                    HookToolStripMenuItem.Checked = False
                    HoxToolStripMenuItem.Checked = False
                    NoneToolStripMenuItem1.Checked = False
                Case enmSaveMode.HOOK
                    DefHoxToolStripMenuItem.Checked = False
                    HookToolStripMenuItem.Checked = True
                    HoxToolStripMenuItem.Checked = False
                    NoneToolStripMenuItem1.Checked = False
                Case enmSaveMode.HOX
                    DefHoxToolStripMenuItem.Checked = False
                    HookToolStripMenuItem.Checked = False
                    HoxToolStripMenuItem.Checked = True
                    NoneToolStripMenuItem1.Checked = False
                Case enmSaveMode.NONE
                    DefHoxToolStripMenuItem.Checked = False
                    HookToolStripMenuItem.Checked = False
                    HoxToolStripMenuItem.Checked = False
                    NoneToolStripMenuItem1.Checked = True
            End Select
            ' A channel with no client attached has never started online play, so only Start is
            ' offered.
            If ChannelInfo.m_Client Is Nothing Then
                ChannelStartOnlinePlay.Visible = True
                ChannelStopOnlinePlay.Visible = False
            Else
                If ChannelInfo.m_Client.m_bOnlinePlay Then
                    ChannelStartOnlinePlay.Visible = False
                    ChannelStopOnlinePlay.Visible = True
                Else
                    ChannelStartOnlinePlay.Visible = True
                    ChannelStopOnlinePlay.Visible = False
                End If
            End If
        Catch ex As Exception

        End Try
        ' This runs in its own Try so that users without online-play access lose both play items
        ' even when the block above threw.
        Try
            If Not m_sql.m_user.m_UserInfo.bAccessToOnlinePlay Then
                ChannelStartOnlinePlay.Visible = False
                ChannelStopOnlinePlay.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chooses which groups are visible for the selected node before the menu appears. Card and
    ''' channel nodes then refine their items from live server queries, so opening the menu on them
    ''' makes network calls.
    ''' </summary>
    Private Sub cmsCards_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsCards.Opening
        Try

            Try
                ' The check mark reflects the stored user setting on every opening, not a value
                ' cached in the control.
                ShowInActiveItemsToolStripMenuItem.Checked = My.Settings.ShowInActiveCard
            Catch ex As Exception

            End Try
            Try
            Catch ex As Exception

            End Try
            ' With nothing selected, every group is hidden and only the show-inactive toggle is
            ' left.
            If Tv.SelectedNode Is Nothing Then
                ChangeServerMenus(False)
                ChangeCardMenus(False)
                ChangeChannelMenus(False)
                ShowInActiveItemsToolStripMenuItem.Visible = True
                Return
            End If
            ShowInActiveItemsToolStripMenuItem.Visible = False
            Select Case GetNodeType(Tv.SelectedNode)
                Case enmNodeType.Card
                    ChangeServerMenus(False)
                    ChangeCardMenus(True)
                    ChangeChannelMenus(False)
                    InitCardOnlineInfoMnu(Tv.SelectedNode)
                    InitHWMnu(enmNodeType.Card)

                Case enmNodeType.Channel
                    ChangeServerMenus(False)
                    ChangeCardMenus(False)
                    ChangeChannelMenus(True)
                    InitChannelOnlineInfoMnu(Tv.SelectedNode)
                    InitHWMnu(enmNodeType.Channel)
                    ' The signal item's text switches between its two labels according to the
                    ' node's check box, so one item serves as both show and hide.
                    If Tv.SelectedNode.Checked Then
                        ChannelShowSignal.Text = "عدم نمایش سیگنال"
                    Else
                        ChannelShowSignal.Text = "نمایش سیگنال"
                    End If
                Case enmNodeType.Root  'From Cards Left View (Menus)
                    ChangeServerMenus(False)
                    ChangeCardMenus(False)
                    ChangeChannelMenus(False)
                    ShowInActiveItemsToolStripMenuItem.Visible = True
                Case enmNodeType.Server
                    ChangeServerMenus(True)
                    ChangeCardMenus(False)
                    ChangeChannelMenus(False)
            End Select
        Catch ex As Exception
        End Try
        ' Applied last and outside the first Try so that the recorder-setting item stays hidden
        ' for users without access, whatever happened above.
        Try
            If Not m_sql.m_user.m_UserInfo.bAccessToRecorderSetting Then
                ServerRecorderSetting.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ChannelRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelRename.Click
        Try
            ' Starting the edit raises Tv_BeforeLabelEdit, which may still cancel it.
            If Tv.SelectedNode IsNot Nothing Then Tv.SelectedNode.BeginEdit()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only ChannelData channel nodes may be renamed; other node types, other channel types, and
    ''' any failure reading the Tag all cancel the edit.
    ''' </summary>
    Private Sub Tv_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Tv.BeforeLabelEdit
        If GetNodeType(e.Node) <> enmNodeType.Channel Then
            e.CancelEdit = True
        Else
            Try
                Dim ChannelInfo As CChannelInfo = e.Node.Tag
                If ChannelInfo.m_type <> enmChannelType.ChannelData Then
                    e.CancelEdit = True
                End If
            Catch ex As Exception
                e.CancelEdit = True
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves a channel's name and comment through m_sql and returns True on success. An empty or
    ''' Nothing name is refused before any database call.
    ''' </summary>
    Private Function UpdateChannelDBInfo(ByRef nd As TreeNode, ByVal Name As String, ByVal comment As String) As Boolean
        If Name Is Nothing OrElse Name.Length = 0 Then
            MsgBox(EmptyChannelName, MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim ch As CChannelInfo
        Dim strerr As String
        ch = nd.Tag
        ' An empty returned string means success; "DUP" means the name is already in use, and any
        ' other text is shown to the user as is.
        strerr = m_sql.UpdateOfflineChannels(ch.m_iChannelId, Name, True, comment)
        If strerr.Length > 0 Then
            If strerr = "DUP" Then
                MsgBox(DuplicateChannelName, MsgBoxStyle.Exclamation)
            Else
                MsgBox(strerr, MsgBoxStyle.Exclamation)
            End If
            Return False
        Else
            nd.Text = Name
            ' Passing Nothing as the comment keeps the existing comment, which is how a rename
            ' changes only the name.
            If Not (comment Is Nothing) Then
                ch.m_sComment = comment
            End If
            Return True
        End If
    End Function
    Private Sub Tv_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Tv.AfterLabelEdit
        Try
            ' A Nothing label means the user ended the edit without changing the text, so nothing
            ' is saved.
            If e.Label Is Nothing Then Return
            Dim ChannelInfo As CChannelInfo = e.Node.Tag
            If ChannelInfo.m_type <> enmChannelType.ChannelData Then
                e.CancelEdit = True
            End If
            ' A failed save cancels the edit, so the node returns to its old text.
            If Not UpdateChannelDBInfo(e.Node, e.Label, Nothing) Then e.CancelEdit = True
        Catch ex As Exception
            e.CancelEdit = True
        End Try

    End Sub
    ''' <summary>
    ''' Recreates the comment dialog whenever it is missing or has been disposed, so callers never
    ''' receive a closed form.
    ''' </summary>
    Public Property ChannelCommentForm() As frmChannelComment
        Get
            If m_changecomment Is Nothing OrElse m_changecomment.IsDisposed Then
                m_changecomment = New frmChannelComment
            End If
            Return m_changecomment
        End Get
        Set(ByVal Value As frmChannelComment)
            m_changecomment = Value
        End Set
    End Property
    Private Sub CommentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelComment.Click
        Try
            ' The dialog receives the selected node and m_sql before the null check, so even an
            ' early return leaves them set on the form.
            ChannelCommentForm.Tag = Tv.SelectedNode
            ChannelCommentForm.m_sql = m_sql
            If Tv.SelectedNode Is Nothing Then Return
            ChannelCommentForm.txtName.Text = Tv.SelectedNode.Text
            ChannelCommentForm.txtComment.Text = CType(Tv.SelectedNode.Tag, CChannelInfo).m_sComment
            ' Only an OK result copies the edited comment into the channel object and the comment
            ' label.
            If ChannelCommentForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                CType(Tv.SelectedNode.Tag, CChannelInfo).m_sComment = ChannelCommentForm.txtComment.Text
                Me.lblComment.Text = CType(Tv.SelectedNode.Tag, CChannelInfo).m_sComment
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' F5 rebuilds the tree through StartRefresTV; the wait cursor is set first so it shows while
    ''' the refresh begins.
    ''' </summary>
    Private Sub Tv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Tv.KeyDown
        If e.KeyData = Keys.F5 Then
            Try
                Tv.Cursor = Cursors.WaitCursor
                StartRefresTV()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub ucRecorderStatus_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            ' Online play is stopped when the control is disposed, reusing the menu handler with
            ' Nothing as its event arguments.
            ChannelStopOnlinePlay_Click(Me, Nothing)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ucRecorderStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The tree is first filled when the control loads; failures are reported with the
            ' message plus " in 2".
            StartRefresTV()
        Catch ex As Exception
            MsgBox(ex.Message & " in 2")
        End Try
    End Sub

    ''' <summary>
    ''' The comment label is visible only for channel nodes that carry a channel object, and then
    ''' shows that channel's comment.
    ''' </summary>
    Private Sub Tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tv.AfterSelect
        Try
            Select Case GetNodeType(e.Node)
                Case enmNodeType.Card
                    lblComment.Visible = False
                Case enmNodeType.Channel
                    If e.Node.Tag IsNot Nothing Then
                        lblComment.Visible = True
                        Me.lblComment.Text = CType(e.Node.Tag, CChannelInfo).m_sComment
                    End If
                Case enmNodeType.Root
                    lblComment.Visible = False
                Case enmNodeType.Server
                    lblComment.Visible = False
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Tv_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tv.AfterExpand
        ' While Tv.Tag is set, expanding a node does nothing, so no server queries are made.
        If Tv.Tag IsNot Nothing Then
            Return
        End If
        ' Layout is suspended during the reload and resumed after the Try, so the cursor and
        ' layout are restored even when the reload throws.
        Tv.Cursor = Cursors.WaitCursor
        Tv.SuspendLayout()
        Dim ServerStatus As String = ""
        Try
            Select Case GetNodeType(e.Node)
                Case enmNodeType.Card
                Case enmNodeType.Channel
                Case enmNodeType.Root
                    ' Expanding the root reloads the server list from the current server status;
                    ' expanding a server reloads that server by its node text.
                    ServerStatus = UcObneTorClient1.ServersStatus
                    RefreshRoot(ServerStatus)
                Case enmNodeType.Server
                    RefreshServers(e.Node.Text)
            End Select
        Catch ex As Exception
        End Try
        Tv.ResumeLayout()
        Tv.Refresh()
        Tv.Cursor = Cursors.Default
    End Sub

    Private Sub TMSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMSToolStripMenuItem.Click
        Try
            ' Builds the command as server name, ":DOWNLOADTMS(", card number, ")!" and then LF
            ' and CR; for server S1 and card 2 this is "S1:DOWNLOADTMS(2)!" followed by the two
            ' control characters.
            Me.UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) + ":DOWNLOADTMS(" + GetNodeCardNumber(Tv.SelectedNode) + ")!" + vbLf + vbCr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CardViewHDLC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CardViewHDLC.Click
        Try
            Dim sinfo As String
            Dim strFarsiCardNumber As String = Tv.SelectedNode.Parent.Text.Replace(" ", "")
            sinfo = Me.UcObneTorClient1.CardInfo(GetNodeServerName(Tv.SelectedNode), GetNodeCardNumber(Tv.SelectedNode))
            Dim arLines() As String = sinfo.Split(Chr(13))
            Dim arFields() As String = arLines(25).Split(Chr(58))
            Me.ViewHDLCForm.InitHDLC(CInt(arFields(1)), strFarsiCardNumber, Me, Tv.SelectedNode)
            ' The form is shown without a dialog, so the tree stays usable while it is open.
            Me.ViewHDLCForm.Show()
        Catch ex As Exception
        End Try
    End Sub
End Class
