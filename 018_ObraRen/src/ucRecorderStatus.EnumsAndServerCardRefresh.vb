Imports System.Windows.Forms.TreeNode
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Collections.Specialized.BitVector32
Imports System.Collections.ObjectModel
Imports  DCSearchEngine
Imports ObneTorClient
Imports NorvivexSecurityManager
Imports System.Runtime.Serialization.Formatters.Binary
Imports TesterDirectXWrapper
Imports System.Net.Sockets
Imports ObraRen.ucRecorderStatus
Imports System.ComponentModel.ReferenceConverter
Imports System.Data.Common
Imports Slepov.WinForms.Plotter

Public Enum enmCardActivity
    Active = 0
    DeActive = 1
    Auto = 2
    ' The card-visibility menu's names for the same three states.
    AlwaysShow = 0
    AlwaysHide = 1
    AutoDetect = 2
End Enum

Public Enum enmChannelType As Byte
    ChannelData = 0
    Channel0SpZero = 1
    Channel1SpZero = 2
    Channel0Sp16 = 3
    Channel1Sp16 = 4
    Dummy = 5
    ' The hardware names of the same channel kinds: E1 data channels send their own number,
    ' the DSP (zero) and signalling (16) channels the fixed codes 1001/1002 and 16001/16002.
    E1 = 0
    SLIP2WFSK = 1
    FSK6W2W = 2
    E1FourW = 3
    FSK6W2W4W = 4
    ' The special channels by the card-info line their port is read from: play data from
    ' "Channel Special0", save data from "Channel Special16".
    ChannelPlayData = 1
    ChannelPlayDataEx = 2
    ChannelSaveData = 3
    ChannelSaveDataEx = 4
End Enum

Public Enum enmHookState
    OnHook = 0
    OffHook = 1
    UnKnown = 2
End Enum

Public Enum enmSaveMode
    DEFHOX = 0
    HOOK = 1
    HOX = 2
    NONE = 3
End Enum

Public Enum enmSendMode
    Slience = 0
    Incremental = 1
    FileOnce = 2
    FileForEver = 3
    DTMFOnce = 4
    DTMFForEver = 5
End Enum

#Region ""
Partial Public Class ucRecorderStatus
Inherits System.Windows.Forms.UserControl

Private Function RefreshServers(ByVal sInfo As String, ByVal sServerName As String) As Boolean
    Try

        Dim arLines() As String
        sInfo = sInfo.Replace(vbLf, "")
        arLines = sInfo.Split(vbCr)
        Dim arInfo() As String = Nothing
        Dim sCardName As String = ""
        Dim nChannelCount As Integer = 0
        Dim nLastChannel As Integer = 0
        Dim ndServer As TreeNode = Nothing
        For i As Integer = 0 To arLines.Length - 1
            If arLines(i).Contains(",") = False Then
                Continue For
            End If
            arInfo = arLines(i).Split(",")
            sCardName = arInfo(0).Replace(" ", "").ToUpper
            nChannelCount = arInfo(4).Replace(" ", "").ToUpper.Replace("=", "").Replace("DATACHANNEL", "")
            For iServer As Integer = 0 To Tv.Nodes(0).Nodes.Count - 1
                If Tv.Nodes(0).Nodes(iServer).Text.Replace(" ", "").Replace(vbCr, "").Replace(vbLf, "").ToUpper = _
                    sServerName.Replace(" ", "").Replace(vbCr, "").Replace(vbLf, "").ToUpper Then

                    If sInfo.ToUpper.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "").Contains("NOANSWER") = False Then
                        Tv.Nodes(0).Nodes(iServer).SelectedImageKey = ConnectedServer
                        Tv.Nodes(0).Nodes(iServer).ImageKey = ConnectedServer
                    End If
                    ndServer = Tv.Nodes(0).Nodes(iServer)
                    For iCard As Integer = 0 To ndServer.Nodes.Count - 1
                        If ndServer.Nodes(iCard).Text.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "").ToUpper = sCardName Then

                            ndServer.Nodes(iCard).SelectedImageKey = Card_Online
                            ndServer.Nodes(iCard).ImageKey = Card_Online
                            CType(ndServer.Nodes(iCard).Tag, CCardInfo).m_nChannelNum = nChannelCount
                            For iChannel As Integer = 0 To nChannelCount - 1
                                If iChannel < Tv.Nodes(0).Nodes(iServer).Nodes(iCard).Nodes.Count Then
                                    ndServer.Nodes(iCard).Nodes(iChannel).ImageKey = Channel_Online
                                    ndServer.Nodes(iCard).Nodes(iChannel).SelectedImageKey = Channel_Online
                                End If
                            Next


                            If nChannelCount >= 30 AndAlso nChannelCount <> 64 Then
                                nLastChannel = ndServer.Nodes(iCard).Nodes.Count - 1
                                ndServer.Nodes(iCard).Nodes(nLastChannel).ImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 1).ImageKey = Channel_Zero
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 2).ImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 3).ImageKey = Channel_Zero


                                ndServer.Nodes(iCard).Nodes(nLastChannel).SelectedImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 1).SelectedImageKey = Channel_Zero
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 2).SelectedImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 3).SelectedImageKey = Channel_Zero
                            Else

                                nLastChannel = ndServer.Nodes(iCard).Nodes.Count - 1
                                ndServer.Nodes(iCard).Nodes(nLastChannel).ImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 1).ImageKey = Channel_Zero
                                ndServer.Nodes(iCard).Nodes(nLastChannel).SelectedImageKey = Channel_16
                                ndServer.Nodes(iCard).Nodes(nLastChannel - 1).SelectedImageKey = Channel_Zero

                            End If


                        End If
                    Next
                End If

            Next


        Next

        If My.Settings.ShowInActiveCard = False AndAlso Not ndServer Is Nothing Then
            Dim arNodes As New ArrayList
            For j As Integer = 0 To ndServer.Nodes.Count - 1
                If ndServer.Nodes(j).ImageKey <> Card_Online Then
                    If CType(ndServer.Nodes(j).Tag, CCardInfo).m_Activity = enmCardActivity.Auto Then
                        arNodes.Add(ndServer.Nodes(j))
                    End If
                End If
            Next

            For j As Integer = 0 To arNodes.Count - 1
                ndServer.Nodes.Remove(arNodes(j))
            Next
        End If
    Catch ex As Exception
    End Try

End Function

Private Function HasAccess(ByVal sRecordServerName As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer) As Boolean
    Try

        sRecordServerName = UCase(sRecordServerName)
        Dim cchnl As TChannel = Nothing
        For iCh As Integer = 0 To m_sql.m_user.m_UserInfo.arChannels.Count - 1
            cchnl = m_sql.m_user.m_UserInfo.arChannels(iCh)
            If UCase(cchnl.m_sServer) = sRecordServerName AndAlso _
                                    cchnl.m_nCardNum = nCardNum AndAlso cchnl.m_channelnum = nChannelNum Then
                Return cchnl.m_bActive

            End If
        Next

        Return True

    Catch ex As Exception

        Return True
    End Try
End Function

Private Function IsChannelExist(ByRef cardnode As TreeNode, ByVal nChannelNum As Integer, Optional ByRef ndFound As TreeNode = Nothing)
    Try
        Dim ChannelInfo As New CChannelInfo(0, "0", "")
        Dim sType As String = TypeName(ChannelInfo)
        For j As Integer = 0 To cardnode.Nodes.Count - 1
            If TypeName(cardnode.Nodes(j).Tag) = sType Then
                ChannelInfo = cardnode.Nodes(j).Tag
                If ChannelInfo.m_sChannelNum = nChannelNum Then
                    ndFound = cardnode.Nodes(j)
                    Return True
                End If
            End If
        Next
    Catch ex As Exception

    End Try
    Return False
End Function

Private Function RefreshCards(ByVal sInfo As String, ByVal sServerName As String, ByVal sCardName As String) As Boolean
    Try

        Dim arLines() As String
        sInfo = sInfo.Replace(vbLf, "")
        arLines = sInfo.Split(vbCr)
        Dim arInfo() As String = Nothing
        Dim nChannelnum As Integer = 0
        Dim nRecordStatus As Integer = 0
        Dim bRecording As Boolean = False

        Dim ndServer As TreeNode = Nothing
        Dim ndCard As TreeNode = Nothing
        Dim ndChannel As TreeNode = Nothing
        For iServer As Integer = 0 To Tv.Nodes(0).Nodes.Count - 1
            If Tv.Nodes(0).Nodes(iServer).Text.Replace(" ", "").Replace(vbCr, "").Replace(vbLf, "").ToUpper = _
                sServerName.Replace(" ", "").Replace(vbCr, "").Replace(vbLf, "").ToUpper Then
                ndServer = Tv.Nodes(0).Nodes(iServer)

                Exit For
            End If
        Next
        If ndServer Is Nothing Then
            Tv.Nodes(0).Nodes.Add(sServerName.Replace(" ", "").Replace(vbCr, "").Replace(vbLf, ""))
            ndServer = Tv.Nodes(0).Nodes(Tv.Nodes(0).Nodes.Count - 1)
        End If
        For iCards As Integer = 0 To ndServer.Nodes.Count - 1
            If ndServer.Nodes(iCards).Text.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "").ToUpper.Replace("CARD", "") = sCardName Then
                ndCard = ndServer.Nodes(iCards)

                Exit For
            End If
        Next

        If sInfo.ToUpper.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "").Contains("NOANSWER") = False Then
            ndServer.SelectedImageKey = ConnectedServer
            ndServer.ImageKey = ConnectedServer
        End If
        If ndCard Is Nothing Then
            ndServer.Nodes.Add(sCardName)
            ndCard = ndServer.Nodes(ndServer.Nodes.Count - 1)
            ndCard.Tag = New CCardInfo
            CType(ndCard.Tag, CCardInfo).m_Activity = enmCardActivity.Active
            CType(ndCard.Tag, CCardInfo).m_nCardNum = sCardName
        End If

        ndCard.SelectedImageKey = Card_Online
        ndCard.ImageKey = Card_Online

        For iLine As Integer = 0 To arLines.Length - 1
            If arLines(iLine).Contains(",") = False Then
                Continue For
            End If
            arInfo = arLines(iLine).Split(",")
            nChannelnum = arInfo(0).Replace(" ", "").ToUpper.Replace("=", "").Replace("DATACHANNEL", "")
            CType(ndCard.Tag, CCardInfo).m_nChannelNum = nChannelnum
            If IsChannelExist(ndCard, nChannelnum, ndChannel) Then
                bRecording = Not arInfo(1) = "0"
                nRecordStatus = arInfo(2)
                If bRecording = True Then
                    Select Case nRecordStatus
                        Case 1
                            ndChannel.ImageKey = Channel_OnHookBig_Recording
                        Case 0
                            ndChannel.ImageKey = Channel_OffHookBig_Recording
                        Case 2
                            ndChannel.ImageKey = Channel_Recording
                        Case 4
                            ndChannel.ImageKey = ChannelDisConnected
                    End Select
                Else
                    Select Case nRecordStatus
                        Case 1
                            ndChannel.ImageKey = Channel_OnHookBig
                        Case 0
                            ndChannel.ImageKey = Channel_OffHookBig
                        Case 2
                            ndChannel.ImageKey = Channel_Online
                        Case 4
                            ndChannel.ImageKey = ChannelDisConnected

                    End Select
                End If
                ndChannel.SelectedImageKey = ndChannel.ImageKey

            Else
                If Not HasAccess(ndServer.Text, sCardName, nChannelnum) Then
                    Continue For
                End If
                ndChannel = New TreeNode(ndServer.Text & ":" & ndCard.Text & "Channel" & nChannelnum.ToString)
                ndChannel.Tag = GetDefaultChannelTag(0, nChannelnum.ToString, "", enmChannelType.ChannelData)
                bRecording = Not arInfo(1) = "0"
                nRecordStatus = arInfo(2)
                If bRecording = True Then
                    Select Case nRecordStatus
                        Case 1
                            ndChannel.ImageKey = Channel_OnHookBig_Recording
                        Case 0
                            ndChannel.ImageKey = Channel_OffHookBig_Recording
                        Case 2
                            ndChannel.ImageKey = Channel_Recording
                        Case 4
                            ndChannel.ImageKey = ChannelDisConnected

                    End Select
                Else
                    Select Case nRecordStatus
                        Case 1
                            ndChannel.ImageKey = Channel_OnHookBig
                        Case 0
                            ndChannel.ImageKey = Channel_OffHookBig
                        Case 2
                            ndChannel.ImageKey = Channel_Online
                        Case 4
                            ndChannel.ImageKey = ChannelDisConnected
                    End Select
                End If
                ndChannel.SelectedImageKey = ndChannel.ImageKey
                Try
                    If ndCard.Nodes.Count > 2 Then
                        If nChannelnum > 0 Then
                            ndCard.Nodes.Insert(Math.Min(nChannelnum - 1, ndCard.Nodes.Count), ndChannel)
                        Else
                            ndCard.Nodes.Insert(0, ndChannel)
                        End If
                    Else
                        ndCard.Nodes.Add(ndChannel)
                    End If
                Catch ex As Exception

                End Try
            End If


        Next


        If My.Settings.ShowInActiveCard = False Then

            Dim arNodes As New ArrayList
            For j As Integer = 0 To ndCard.Nodes.Count - 1
                If ndCard.Nodes(j).ImageKey = Channel_Offline Then
                    arNodes.Add(ndCard.Nodes(j))
                End If
            Next
            For j As Integer = 0 To arNodes.Count - 1
                ndCard.Nodes.Remove(arNodes(j))
            Next
        End If
    Catch ex As Exception

    End Try

End Function

Private Sub ChangeUI()
    If m_bFarsi = True Then
        ServerCardsList.Text = "لیست کارتها"
        ServerRecorderSetting.Text = "نتظیمات ضبط کننده"
        ServerRefreshStatus.Text = "بروز رسانی وضعیت"

        CardGetCardInfo.Text = "اطلاعات کارت"
        CardHWToolStripMenuItem.Text = "تست سخت افزار"

        CardViewHDLC.Text = "مشاهده &HDLC"
        CardVisibility.Text = "نمایش کارت"


        ChannelComment.Text = "توضیحات"
        ChannelDisConnectWatcher.Text = "بررسی قطعی خط"
        ChannelGetOnlineInfo.Text = "وضعیت همزمان"
        ChannelHWToolStripMenuItem.Text = "تست سخت افزار"
        ChannelOnlineAddToCartable.Text = "اضافه کردن به کارتابلها"
        ChannelRename.Text = "تغییرنام"
        ChannelShowDC.Text = "نمایش دی سی"
        ChannelShowSignal.Text = "نمایش سیگنال"
        ChannelStartOnlinePlay.Text = "شروع پخش"
        ChannelStartSave.Text = "شروع ضبط"
        ChannelStopOnlinePlay.Text = "پایان پخش"
        ChannelStopSave.Text = "پایان ضبط"
        AlwayesHideToolStripMenuItem.Text = "همیشه پنهان شود"
        AutoDetectToolStripMenuItem.Text = "بصورت اتوماتیک نمایش داده شود"
        AlwaysShowToolStripMenuItem.Text = "همیشه نمایش داده شود"
        AdvancedVoxSettingToolStripMenuItem.Text = "Vox تنظیمات"
    Else
        ServerCardsList.Text = "Cards list"
        ServerRecorderSetting.Text = "Records setting"
        ServerRefreshStatus.Text = "Refresh status"

        CardGetCardInfo.Text = "Card info."
        CardHWToolStripMenuItem.Text = "Test card"

        CardViewHDLC.Text = "view HDLC"
        CardVisibility.Text = "Show card"


        ChannelComment.Text = "Comment"
        ChannelDisConnectWatcher.Text = "Disconnect watcher"
        ChannelGetOnlineInfo.Text = "Online Info."
        ChannelHWToolStripMenuItem.Text = "Test Channel"
        ChannelOnlineAddToCartable.Text = "Add to cartable(s)"
        ChannelRename.Text = "Rename"
        ChannelShowDC.Text = "Show DC"
        ChannelShowSignal.Text = "Show Signal"
        ChannelStartOnlinePlay.Text = "Start Onlineplay"
        ChannelStartSave.Text = "Start save"
        ChannelStopOnlinePlay.Text = "Stop Onlineplay"
        ChannelStopSave.Text = "Stop save"
        AlwayesHideToolStripMenuItem.Text = "Always hide"
        AutoDetectToolStripMenuItem.Text = "Auto detect activation"
        AlwaysShowToolStripMenuItem.Text = "Always show"
        AdvancedVoxSettingToolStripMenuItem.Text = "Vox Setting"
    End If
End Sub
#End Region

#Region ""
Public Sub New(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String)
    InitializeComponent()
    Me._dlgOnHDLC = New ucRecorderStatus.dlgOnHDLC(AddressOf Me.OnHDLC)
    Try
        Me.Connectionstring = sConnectionString
        clsSQLConnection.sConnectionString = sConnectionString
        Me.UserId = iUserId
    Catch ex As Exception

    End Try

End Sub

Public Sub New()
    InitializeComponent()
    Me._dlgOnHDLC = New ucRecorderStatus.dlgOnHDLC(AddressOf Me.OnHDLC)
End Sub
#End Region

#Region ""
Private Sub Tv_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Tv.BeforeCheck
    Try
        If Not imgNORDAREXObjectState.Tag Is Nothing Then
            Return
        End If
        imgNORDAREXObjectState.Tag = "1"
        Dim nType As enmNodeType = GetNodeType(e.Node)
        If nType <> enmNodeType.Channel Then
            e.Cancel = True
        Else
            Tv.SelectedNode = e.Node
            Dim frm As frmSignal = CType(Tv.SelectedNode.Tag, CChannelInfo).m_SignalForm
            If e.Node.Checked Then
                Try
                    Dim sPort As String = CType(e.Node.Tag, CChannelInfo).m_sPort
                    If frm.m_Purechannels.Contains(sPort) Then
                        frm.m_Purechannels(sPort).m_bShow = False
                        frm.m_Purechannels(sPort).m_bFixed = False
                        frm.m_Purechannels(sPort)(False, 0) = False
                        frm.m_Purechannels.Remove(sPort)
                    End If
                    If frm.m_Purechannels.Count = 0 Then
                        frm.Close()
                        frm.m_Purechannels.Clear()
                    End If
                Catch ex As Exception

                End Try
                Application.DoEvents()
            Else
                cmsCards_Opening(Me, Nothing)
                ChannelShowSignal_Click(e.Node, Nothing)
            End If
        End If
    Catch ex As Exception

    End Try
    imgNORDAREXObjectState.Tag = Nothing
End Sub

Private Sub bwOpenCards_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwOpenCards.ProgressChanged
    Select Case e.ProgressPercentage
        Case 1
            Try
                Dim sInfo As String = CStr(e.UserState)
                RefreshRoot(sInfo)
                Application.DoEvents()
            Catch ex As Exception

            End Try
        Case 3
            Try
                Dim arServerInfo() As String = CType(e.UserState, String())
                RefreshServers(arServerInfo(0), arServerInfo(1))
                Application.DoEvents()
                If Tv.Nodes(0).Nodes.Count > 0 AndAlso Tv.Nodes(0).Nodes(0).Nodes.Count = 1 Then
                    Tv.Nodes(0).Nodes(0).Nodes(0).Expand()
                End If
            Catch ex As Exception

            End Try
        Case 4
            Try
                Dim arCardInfo() As String = CType(e.UserState, String())
                RefreshCards(arCardInfo(0), arCardInfo(1), arCardInfo(2))
                Application.DoEvents()
            Catch ex As Exception

            End Try
    End Select
End Sub

Private Sub bwOpenCards_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwOpenCards.RunWorkerCompleted
    Try
        picOpenCards.Visible = False
        Tv.Cursor = Cursors.Default
    Catch ex As Exception

    End Try
    Try
        RaiseEvent OnRefreshCompleted()
    Catch ex As Exception

    End Try
End Sub

Private Sub TestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
    Try
        TestForm.m_sCardId = GetNodeCardNumber(Tv.SelectedNode)
        TestForm.m_sChannelId = GetNodeChannelNum(Tv.SelectedNode)
        TestForm.m_sServerName = GetNodeServerName(Tv.SelectedNode)
        TestForm.Show()
    Catch ex As Exception

    End Try
End Sub

Private Sub ChannelHWToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelHWToolStripMenuItem.DropDownOpening
    Try

    Catch ex As Exception

    End Try
End Sub

Private Sub btnAddComment_Click(ByVal sender As Object, ByVal e As System.EventArgs)

End Sub

Private Sub pnlSetComment_Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

End Sub
#End Region

#Region ""

Public m_sUserName As String = ""
Public m_iUserId As Integer = 1

Public m_Ds As New DataSet
Public m_nodes As New Collection(Of TNodeInfo)

Public Delegate Sub ConnetionChangedEventHandler(ByVal state As ConnectionStateType)
Public Delegate Sub OnOnlineAddToCartableEventHandler(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String)
Public Delegate Sub OnRefreshCompletedEventHandler()
Public Delegate Sub dlgOnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin As Byte(), ByVal Port As Integer)
#End Region

End Class
