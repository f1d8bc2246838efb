' Drives a tree of root, server, card and channel nodes and turns menu actions on the selected
' node into text commands sent through the embedded client control. Helper functions work out the
' node's kind from its depth, then read the server name and card number from node text and the
' channel number from the node's Tag. Each handler builds a string of the form
' "SERVER:COMMAND(args)!" from those helpers and sends it. The card hardware drop-down first reads
' the card's current settings so that its check marks match the server, and a click then sends the
' opposite of the item's check state. The settings, log and info forms are shared across all
' instances, and every handler swallows its exceptions.
Imports System.Xml.Serialization
Imports ObneTorClient.ucObneTorClient
Imports ObneTorClient
Partial Public Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    Public Shared m_bFarsi As Boolean = True
    Public Shared m_Client As clsChannelClient = Nothing

    ''' <summary>
    ''' Hands the port, message and raw bytes to the shared HDLC log form, which the ViewHDLCForm
    ''' getter creates on demand; any exception is dropped, so it never reaches the caller.
    ''' </summary>
    Public Sub OnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin() As Byte, ByVal Port As Integer)
        Try
            ViewHDLCForm.AddHDLClogs(Port, sMsg, bin)
        Catch ex As Exception

        End Try
    End Sub
    Public Property Connectionstring() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)

            ' The string is stored before m_sql is rebuilt from it, so the offline-table helper is
            ' always created with the latest connection string.
            m_ConnectionString = value
            m_sql = New COfflineTables(value)
        End Set
    End Property
    Public Property UserId() As Integer
        Get
            Return m_iUserId
        End Get
        Set(ByVal value As Integer)
            m_iUserId = value
        End Set
    End Property
    Public Property ArchiveServerName() As String
        Get
            ' Nothing is stored locally; the server name lives only in the embedded client
            ' control, so reads and writes go straight through to it.
            Return UcObneTorClient1.ServerName
        End Get
        Set(ByVal value As String)
            UcObneTorClient1.ServerName = value
        End Set
    End Property
    Public Property IsConnected() As Boolean
        Get
            Return UcObneTorClient1.IsConnected
        End Get
        Set(ByVal value As Boolean)
            ' Setting this flag writes straight to the client control; whether that opens or
            ' closes a connection depends on that control.
            UcObneTorClient1.IsConnected = value
        End Set
    End Property

    Public Property Client() As ObneTorClient.ucObneTorClient
        Get
            Return UcObneTorClient1
        End Get
        Set(ByVal value As ObneTorClient.ucObneTorClient)
            ' Replacing the control here changes which instance every handler below sends its
            ' commands through, because they all use UcObneTorClient1.
            UcObneTorClient1 = value
        End Set
    End Property

    Public Shared Property ViewHDLCForm() As frmViewHDLC
        Get
            ' Lazily creates one shared form and recreates it once the previous one has been
            ' closed and disposed, so callers can always Show the result; setting Nothing just
            ' forces a new form on the next read.
            If m_ViewHDLC Is Nothing OrElse m_ViewHDLC.IsDisposed Then m_ViewHDLC = New frmViewHDLC()
            Return m_ViewHDLC
        End Get
        Set(ByVal value As frmViewHDLC)
            m_ViewHDLC = value
        End Set
    End Property
    Public Property OnlinePlayerForm() As frmPlayer
        Get
            ' This form is per control instance and is built with a reference to this control; if
            ' construction throws, the getter returns Nothing, so callers must check for it.
            Try
                If m_Player Is Nothing OrElse m_Player.IsDisposed Then
                    m_Player = New frmPlayer(Me)
                End If
                Return m_Player
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal value As frmPlayer)
            m_Player = value
        End Set
    End Property

    Public Shared Property DCForm() As frmDC
        Get
            ' Same lazy shared pattern as ViewHDLCForm: a disposed or missing form is replaced
            ' before it is returned.
            If m_dc Is Nothing OrElse m_dc.IsDisposed Then m_dc = New frmDC()
            Return m_dc
        End Get
        Set(ByVal value As frmDC)
            m_dc = value
        End Set
    End Property
    Public Shared Property RecorderSettingForm() As frmRecorderSetting
        Get
            ' One shared settings form serves every recorder status control; it is rebuilt only
            ' after it has been disposed.
            If m_RecorderSetting Is Nothing OrElse m_RecorderSetting.IsDisposed Then m_RecorderSetting = New frmRecorderSetting()
            Return m_RecorderSetting
        End Get
        Set(ByVal value As frmRecorderSetting)
            m_RecorderSetting = value
        End Set
    End Property
    Public Shared Property VoxSettingForm() As frmVoxSetting
        Get
            ' Shared and lazily rebuilt after disposal, like the other setting forms.
            If m_VoxSetting Is Nothing OrElse m_VoxSetting.IsDisposed Then m_VoxSetting = New frmVoxSetting()
            Return m_VoxSetting
        End Get
        Set(ByVal value As frmVoxSetting)
            m_VoxSetting = value
        End Set
    End Property
    Public Shared Property CardInfoForm() As frmCardInfo
        Get
            ' Shared and lazily rebuilt after disposal; a caller must fill it for the selected
            ' card itself.
            If m_CardInfo Is Nothing OrElse m_CardInfo.IsDisposed Then m_CardInfo = New frmCardInfo()
            Return m_CardInfo
        End Get
        Set(ByVal value As frmCardInfo)
            m_CardInfo = value
        End Set
    End Property
    Public Shared Property ChannelInfoForm() As frmChannelInfo
        Get
            ' Shared and lazily rebuilt after disposal, like CardInfoForm.
            If m_ChannelInfo Is Nothing OrElse m_ChannelInfo.IsDisposed Then m_ChannelInfo = New frmChannelInfo()
            Return m_ChannelInfo
        End Get
        Set(ByVal value As frmChannelInfo)
            m_ChannelInfo = value
        End Set
    End Property
    Public Property TestForm() As frmHardwareTest
        Get
            ' Per instance, like OnlinePlayerForm, and built with this control; unlike that
            ' getter, a constructor exception here is not caught.
            If m_TestForm Is Nothing OrElse m_TestForm.IsDisposed Then m_TestForm = New frmHardwareTest(Me)
            Return m_TestForm
        End Get
        Set(ByVal value As frmHardwareTest)
            m_TestForm = value
        End Set
    End Property
    ''' <summary>
    ''' The kind comes only from depth: no parent means Root, one ancestor Server, two Card, and
    ''' three or more Channel, so anything nested below a channel also counts as Channel. A Nothing
    ''' node throws.
    ''' </summary>
    Public Function GetNodeType(ByRef nd As System.Windows.Forms.TreeNode) As enmNodeType
        If nd.Parent Is Nothing Then Return enmNodeType.Root
        If nd.Parent.Parent Is Nothing Then Return enmNodeType.Server
        If nd.Parent.Parent.Parent Is Nothing Then Return enmNodeType.Card
        Return enmNodeType.Channel
    End Function

    ''' <summary>
    ''' Server and Channel cases upper-case the server text, while the Card case returns the parent
    ''' text as it stands; any failure, such as a Nothing node, gives "".
    ''' </summary>
    Public Function GetNodeServerName(ByRef nd As System.Windows.Forms.TreeNode) As String
        Try
            Dim eTYpe As enmNodeType = GetNodeType(nd)
            Select Case eTYpe
                Case enmNodeType.Card
                    Return nd.Parent.Text
                Case enmNodeType.Channel
                    Return nd.Parent.Parent.Text.ToUpper
                Case enmNodeType.Root
                    Return ""
                Case enmNodeType.Server
                    Return nd.Text.ToUpper
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so the result is an Object. The card number is the card node's
    ''' text, upper-cased, with "CARD" removed, e.g. "Card3" gives "3"; any other characters,
    ''' including spaces, are kept.
    ''' </summary>
    Public Function GetNodeCardNumber(ByRef nd As System.Windows.Forms.TreeNode)
        Try
            Dim eTYpe As enmNodeType = GetNodeType(nd)
            Select Case eTYpe
                Case enmNodeType.Card
                    Return nd.Text.ToUpper.Replace("CARD", "")
                Case enmNodeType.Channel
                    Return nd.Parent.Text.ToUpper.Replace("CARD", "")
                Case enmNodeType.Root
                    Return ""
                Case enmNodeType.Server
                    Return ""
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function GetServerNode(ByVal sServerName As String) As System.Windows.Forms.TreeNode
        Try
            ' The input loses spaces, LF and CR and is upper-cased, e.g. " srv1" + CrLf becomes
            ' "SRV1". The node text is only upper-cased, so a node whose text contains spaces
            ' never matches. Only the children of the first root node are searched.
            sServerName = sServerName.Replace(" ", "").Replace(ControlChars.Lf, "").Replace(ControlChars.Cr, "").ToUpper
            For i As Integer = 0 To Tv.Nodes.Item(0).Nodes.Count - 1
                If Tv.Nodes.Item(0).Nodes.Item(i).Text.ToUpper = sServerName Then Return Tv.Nodes.Item(0).Nodes.Item(i)
            Next
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    Public Function GetCardNode(ByVal sServerName As String, ByVal sCardNum As String) As System.Windows.Forms.TreeNode
        Try
            ' The card number is cleaned of spaces and line breaks, but the server name is cleaned
            ' again inside GetServerNode.
            sCardNum = sCardNum.Replace(" ", "").Replace(ControlChars.Lf, "").Replace(ControlChars.Cr, "")
            Dim ndSERVER As TreeNode = GetServerNode(sServerName)
            Dim card As CCardInfo = Nothing
            If ndSERVER Is Nothing Then Return Nothing
            Dim j As Integer = 0
            For j = 0 To ndSERVER.Nodes.Count - 1
                ' Matching uses the CCardInfo in each node's Tag, not the node text. A Tag of
                ' another type, or a missing Tag, throws, and the search returns Nothing even if a
                ' later node would match.
                card = CType(ndSERVER.Nodes.Item(j).Tag, CCardInfo)
                If card.m_nCardNum = sCardNum Then Return ndSERVER.Nodes.Item(j)
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Function GetChannelNode(ByVal sServerName As String, ByVal sCardNum As String, ByVal sChannelNum As String) As System.Windows.Forms.TreeNode
        Try
            Dim ndCard As TreeNode = GetCardNode(sServerName, sCardNum)
            If ndCard Is Nothing Then Return Nothing
            Dim channel As CChannelInfo = Nothing
            ' The channel number is compared exactly as passed, with no trimming, against the
            ' CChannelInfo stored in each channel node's Tag.
            For j As Integer = 0 To ndCard.Nodes.Count - 1
                channel = CType(ndCard.Nodes.Item(j).Tag, CChannelInfo)
                If channel.m_sChannelNum = sChannelNum Then Return ndCard.Nodes.Item(j)
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Function GetNodeChannelNum(ByRef nd As System.Windows.Forms.TreeNode)
        Try
            Dim ChannelInfo As CChannelInfo = CType(nd.Tag, CChannelInfo)
            ' E1 channels report their stored number; the four listed types map to fixed codes.
            ' Any other type, or a Tag that is not a CChannelInfo, falls through to the node's
            ' position among its siblings, e.g. the third child gives "2".
            Select Case ChannelInfo.m_type
                Case enmChannelType.E1
                    Return ChannelInfo.m_sChannelNum.ToString
                Case enmChannelType.E1FourW
                    Return "16001"
                Case enmChannelType.SLIP2WFSK
                    Return "1001"
                Case enmChannelType.FSK6W2W4W
                    Return "16002"
                Case enmChannelType.FSK6W2W
                    Return "1002"
            End Select
        Catch ex As Exception
        End Try
        Return nd.Index.ToString
    End Function

    Private Sub FPGALPToolStripMenuItem_Click(ByVal sender As Object, ByVal Eventargs As EventArgs) Handles FPGALPToolStripMenuItem.Click
        Try
            Dim ServerName As String = GetNodeServerName(Tv.SelectedNode)
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim sState As String = "FALSE"
            ' The check mark shows the state read when the menu opened, so clicking an unchecked
            ' item sends TRUE and a checked one FALSE, e.g. "SRV1:FPGALOOPBACK(3,TRUE)!".
            If Me.FPGALPToolStripMenuItem.Checked = False Then sState = "TRUE"
            UcObneTorClient1.SendCommand(ServerName & ":FPGALOOPBACK(" & sCardNum & "," & sState & ")!")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub WatchdogtimestateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WatchdogtimestateToolStripMenuItem.Click
        Try
            Dim ServerName As String = GetNodeServerName(Tv.SelectedNode)
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim sState As String = "FALSE"
            ' Toggles the same way as FPGA loopback: the new state is the inverse of the current
            ' check mark.
            If Me.WatchdogtimestateToolStripMenuItem.Checked = False Then sState = "TRUE"
            UcObneTorClient1.SendCommand(ServerName & ":WATCHDOGTIMERSTATE(" & sCardNum & "," & sState & ")!")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub AddStateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddStateToolStripMenuItem.Click
        Try
            Dim ServerName As String = GetNodeServerName(Tv.SelectedNode)
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim sState As String = "FALSE"
            ' Toggles the same way: the new state is the inverse of the current check mark set by
            ' the drop-down handler.
            If Me.AddStateToolStripMenuItem.Checked = False Then sState = "TRUE"
            UcObneTorClient1.SendCommand(ServerName & ":ADDSTATE(" & sCardNum & "," & sState & ")!")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StartSaveCardDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartSaveCardDataToolStripMenuItem.Click
        Try
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim ServerName As String = GetNodeServerName(Tv.SelectedNode)
            ' Unlike the toggle commands, the save commands send LF then CR after the "!", with a
            ' fixed TRUE.
            UcObneTorClient1.SendCommand(ServerName & ":SAVECARDDATA(" & sCardNum & ",TRUE)!" & ControlChars.Lf & ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StopSaveCardDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopSaveCardDataToolStripMenuItem.Click
        Try
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim ServerName As String = GetNodeServerName(Tv.SelectedNode)
            ' Same command as the start handler, with FALSE, to end saving for the card.
            UcObneTorClient1.SendCommand(ServerName & ":SAVECARDDATA(" & sCardNum & ",FALSE)!" & ControlChars.Lf & ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CardE1LoopBackNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CardE1LoopBackNone.Click, CardE1LoopBackLocal.Click, CardE1LoopBackRemote.Click
        Try
            ' One handler serves all three loopback items; the menu text is sent verbatim as the
            ' level, so renaming an item changes the command and also how the drop-down handler
            ' matches its check state.
            Dim sLVL As String = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) & ":E1LOOPBACK(" & GetNodeCardNumber(Tv.SelectedNode) & "," & sLVL & ")!" & ControlChars.Lf & ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuChannelE1LoopBackLocal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuChannelE1LoopBackLocal.Click, mnuChannelE1LoopBackRemote.Click, mnuChannelE1LoopBackNone.Click
        Try
            Dim sLVL As String = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
            ' The channel menu sends the same card-level E1LOOPBACK command; no channel number is
            ' included, only the card derived from the selected node.
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) & ":E1LOOPBACK(" & GetNodeCardNumber(Tv.SelectedNode) & "," & sLVL & ")!" & ControlChars.Lf & ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ReadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReadToolStripMenuItem.Click, WriteToolStripMenuItem.Click, ReadWriteToolStripMenuItem.Click
        Dim sMode As String = ""
        Dim sCardNum As String = ""
        Try
            ' "&" mnemonic markers are stripped from the menu text, e.g. "&Read" becomes "Read";
            ' any spaces in the text are kept.
            sMode = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text.Replace("&", "")
            sCardNum = GetNodeCardNumber(Tv.SelectedNode)
            UcObneTorClient1.SendCommand(GetNodeServerName(Tv.SelectedNode) & ":READWRITEMODE(" & sCardNum & "," & sMode & ")!")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CardHWToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles CardHWToolStripMenuItem.DropDownOpening
        Try
            ' The card's settings are fetched each time the menu opens, so the check marks reflect
            ' the server and not the last click.
            Dim sDATA As String = UcObneTorClient1.CardSetting(GetNodeServerName(Tv.SelectedNode), GetNodeCardNumber(Tv.SelectedNode))
            ' Fields are read by fixed line position (2, 3, 6, 7, 8), taking the text after the
            ' first colon. If the reply has fewer lines or a line has no colon, the exception
            ' aborts here and the previous check marks stay unchanged.
            Dim lines() As String = sDATA.Split(ControlChars.Cr)
            Dim sFPGA As String = lines(2).Split(":")(1)
            Dim sReadWriteMode As String = lines(3).Split(":")(1)
            Dim sLoop As String = lines(6).Split(":")(1)
            Dim sAddState As String = lines(7).Split(":")(1)
            Dim sWatchdog As String = lines(8).Split(":")(1)
            FPGALPToolStripMenuItem.Checked = sFPGA.ToUpper.Contains("TRUE")
            AddStateToolStripMenuItem.Checked = sAddState.ToUpper.Contains("TRUE")
            WatchdogtimestateToolStripMenuItem.Checked = sWatchdog.ToUpper.Contains("TRUE")

            ' Spaces and line breaks are removed and the text upper-cased, so "local" compares
            ' equal to a menu text such as "Local".
            sLoop = sLoop.Replace(" ", "").Replace(ControlChars.NewLine, "").Replace(ControlChars.Cr, "").ToUpper
            sReadWriteMode = sReadWriteMode.Replace(" ", "").Replace(ControlChars.NewLine, "").Replace(ControlChars.Cr, "").ToUpper
            ' All three are cleared first, so a value that matches no menu text leaves no loopback
            ' item checked.
            CardE1LoopBackNone.Checked = False
            CardE1LoopBackRemote.Checked = False
            CardE1LoopBackLocal.Checked = False

            Select Case sLoop
                Case CardE1LoopBackNone.Text.ToUpper
                    CardE1LoopBackNone.Checked = True
                Case CardE1LoopBackRemote.Text.ToUpper
                    CardE1LoopBackRemote.Checked = True
                Case CardE1LoopBackLocal.Text.ToUpper
                    CardE1LoopBackLocal.Checked = True
            End Select
            ReadToolStripMenuItem.Checked = False
            WriteToolStripMenuItem.Checked = False
            ReadWriteToolStripMenuItem.Checked = False
            ' ReadWrite is tested first and has spaces removed from its menu text as well, so a
            ' reply of "READWRITE" matches an item labelled "Read Write".
            Select Case sReadWriteMode
                Case ReadWriteToolStripMenuItem.Text.ToUpper.Replace(" ", "").Replace("&", "")
                    ReadWriteToolStripMenuItem.Checked = True
                Case ReadToolStripMenuItem.Text.ToUpper.Replace("&", "")
                    ReadToolStripMenuItem.Checked = True
                Case WriteToolStripMenuItem.Text.ToUpper.Replace("&", "")
                    WriteToolStripMenuItem.Checked = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SlienceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SlienceToolStripMenuItem.Click, IncrementalToolStripMenuItem.Click, FileOneToolStripMenuItem.Click, FileForEvetToolStripMenuItem.Click
        Try
            Dim sServer As String = GetNodeServerName(Tv.SelectedNode)
            Dim sCardNum As String = GetNodeCardNumber(Tv.SelectedNode)
            Dim sChannel As String = GetNodeChannelNum(Tv.SelectedNode)

            Dim sSendMode As String = ""
            Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' The mode is chosen by the item's Name, not its Text, so menu labels can change
            ' without changing the token that is sent.
            Select Case mnu.Name
                Case SlienceToolStripMenuItem.Name
                    sSendMode = "SLIENCE"
                Case IncrementalToolStripMenuItem.Name
                    sSendMode = "INC"
                Case FileOneToolStripMenuItem.Name
                    sSendMode = "FILEONCE"
                Case FileForEvetToolStripMenuItem.Name
                    sSendMode = "FILEFOREVER"
            End Select
            ' The channel number may be one of the fixed codes from GetNodeChannelNum, e.g.
            ' "SRV1:SENDMODE(3,1001,INC,0,0)!" followed by LF and CR; the two trailing zeros are
            ' always sent.
            UcObneTorClient1.SendCommand(sServer & ":SENDMODE(" & sCardNum & "," & sChannel & "," & sSendMode & ",0,0)!" & ControlChars.Lf & ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

End Class
