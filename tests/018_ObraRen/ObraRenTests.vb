Imports System.Data.SqlClient
Imports System.Threading
Imports Xunit

''' <summary>
''' Loads 018 as the login client loads a plug-in (clsObraRen.Main with the connection string,
''' user and password) on its own UI thread, with a recorder on 127.0.0.2 (the recorder stand-in on
''' 2001, card 0 with channels 1 to 3) in OfflineRecordServers and the centralizer (024) running.
''' </summary>
Public Class PlugInFixture
    Implements IDisposable

    Public Const Server As String = "127.0.0.2"
    Public ReadOnly ConnectionString As String
    Public ReadOnly Recorder As New RecorderStandIn.Recorder()
    Private m_service As TestService
    Private m_ui As Thread
    Public Form As ObraRen.frmMain
    Public ServerId, CardId, Channel1Id As Integer

    Public Function Exec(ByVal sql As String, ParamArray args() As Object) As Object
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function PortOpen(ByVal port As Integer) As Boolean
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub New()
        Dim err As String = ""
        ConnectionString = New NorvivexSqlConfig.clsNorvivexSQlConfig(AppDomain.CurrentDomain.BaseDirectory).GetConnectionString(err)
        Recorder.Start(2001)
        If Not PortOpen(2022) Then
            m_service = New TestService
            m_service.Start()
        End If
        Cleanup()
        ServerId = CInt(Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'test', 0, 1); SELECT SCOPE_IDENTITY()", Server))
        CardId = CInt(Exec("INSERT INTO OfflineCard (RecordServerID, CardNum, iActive, Name) VALUES (@p0, 0, 1, 'Card0'); SELECT SCOPE_IDENTITY()", ServerId))
        For ch As Integer = 1 To 3
            Dim id As Integer = CInt(Exec("INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, @p2, @p3, 0, 0, 0, 0, 0, 0); SELECT SCOPE_IDENTITY()", ServerId, CardId, ch, "TestLine" & ch))
            If ch = 1 Then Channel1Id = id
        Next
        m_ui = New Thread(Sub() Call New ObraRen.clsObraRen().Main(ConnectionString, 1, ""))
        m_ui.SetApartmentState(ApartmentState.STA)
        m_ui.IsBackground = True
        m_ui.Start()
        Form = WaitFor(Function() Application.OpenForms.OfType(Of ObraRen.frmMain)().FirstOrDefault(), 30)
    End Sub

    Public Shared Function WaitFor(Of T)(ByVal f As Func(Of T), ByVal seconds As Integer) As T
        Dim t0 = Now
        Do
            Dim r As T = Nothing
            Try
                r = f()
            Catch ex As Exception
            End Try
            If r IsNot Nothing AndAlso Not r.Equals(False) Then Return r
            If (Now - t0).TotalSeconds > seconds Then Return r
            Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>Runs f on the form's UI thread.</summary>
    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public ReadOnly Property Status As ObraRen.ucRecorderStatus
        Get
            Return Form.Controls.OfType(Of ObraRen.ucRecorderStatus)().First()
        End Get
    End Property

    Public Function Tree() As TreeView
        Return FindControl(Of TreeView)(Status)
    End Function

    Private Shared Function FindControl(Of T As Control)(ByVal c As Control) As T
        For Each ch As Control In c.Controls
            If TypeOf ch Is T Then Return CType(ch, T)
            Dim r As T = FindControl(Of T)(ch)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>The channel node of the test recorder's card 0 named sName, or Nothing.</summary>
    Public Function ChannelNode(ByVal sName As String) As TreeNode
        Return OnUi(Function()
                        For Each srv As TreeNode In Tree().Nodes(0).Nodes
                            If srv.Text.ToUpper <> Server.ToUpper Then Continue For
                            For Each card As TreeNode In srv.Nodes
                                For Each ch As TreeNode In card.Nodes
                                    If ch.Text = sName Then Return ch
                                Next
                            Next
                        Next
                        Return Nothing
                    End Function)
    End Function

    ''' <summary>Selects the node and clicks the named item of the tree's menu, as the user does.</summary>
    Public Sub ClickMenu(ByVal nd As TreeNode, ByVal sItem As String, Optional ByVal afterOpening As Action = Nothing)
        OnUi(Function()
                 Dim tv As TreeView = Tree()
                 tv.SelectedNode = nd
                 Dim cms As ContextMenuStrip = tv.ContextMenuStrip
                 cms.Show(tv, New Point(10, 10))
                 If afterOpening IsNot Nothing Then afterOpening()
                 Dim item As ToolStripItem = FindItem(cms.Items, sItem)
                 If item IsNot Nothing Then
                     item.PerformClick()
                     cms.Close()
                 End If
                 Return True
             End Function)
    End Sub

    Public Function MenuItem(ByVal sName As String) As ToolStripItem
        Return FindItem(Tree().ContextMenuStrip.Items, sName)
    End Function

    Private Shared Function FindItem(ByVal items As ToolStripItemCollection, ByVal sName As String) As ToolStripItem
        For Each it As ToolStripItem In items
            If it.Name = sName Then Return it
            If TypeOf it Is ToolStripMenuItem Then
                Dim r As ToolStripItem = FindItem(CType(it, ToolStripMenuItem).DropDownItems, sName)
                If r IsNot Nothing Then Return r
            End If
        Next
        Return Nothing
    End Function

    Private Sub Cleanup()
        Exec("DELETE FROM OfflineChannel WHERE RecordServerID IN (SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0)", Server)
        Exec("DELETE FROM OfflineCard WHERE RecordServerID IN (SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0)", Server)
        Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", Server)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Form.Invoke(New Action(AddressOf Form.Close))
        Catch ex As Exception
        End Try
        Try
            Cleanup()
        Catch ex As Exception
        End Try
        If m_service IsNot Nothing Then m_service.Stop()
        Recorder.Stop()
    End Sub
End Class

Public Class PlugInTests
    Implements IClassFixture(Of PlugInFixture)

    Private ReadOnly m_fx As PlugInFixture

    Public Sub New(ByVal fx As PlugInFixture)
        m_fx = fx
    End Sub

    <Fact>
    Public Sub MainShowsTheTreeFromTheDatabase()
        Assert.NotNull(m_fx.Form)
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine2"), 30)
        Assert.NotNull(nd)
        Assert.Equal("Card0", m_fx.OnUi(Function() nd.Parent.Text))
        Assert.NotNull(m_fx.ChannelNode("TestLine1"))
    End Sub

    ''' <summary>The recorder's own answer on card 0 channel 1, asked through 024 by the control's client.</summary>
    Private Function RecorderSays(ByVal sExpect As String) As Boolean
        Dim s As String = ""
        PlugInFixture.WaitFor(Function()
                                  s = m_fx.Status.Client.OnlineInfo(PlugInFixture.Server.ToUpper, "0", "1")
                                  Return s.Contains(sExpect)
                              End Function, 30)
        Assert.Contains(sExpect, s)
        Return True
    End Function

    <Fact>
    Public Sub StartAndStopSaveReachTheRecorder()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        Assert.NotNull(nd)
        ' 024 picks the new recorder up from OfflineRecordServers within its finder's round
        Assert.True(RecorderSays("Saving False"))
        m_fx.ClickMenu(nd, "ChannelStartSave")
        Assert.True(RecorderSays("Saving True"))
        ' the recorder's STARTSAVE event comes back through 024: the channel shows as recording
        Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() nd.ForeColor = Color.Red), 20))
        m_fx.ClickMenu(nd, "ChannelStopSave")
        Assert.True(RecorderSays("Saving False"))
        Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() nd.ForeColor <> Color.Red), 20))
    End Sub

    <Fact>
    Public Sub SaveModeReachesTheRecorder()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        m_fx.ClickMenu(nd, "HoxToolStripMenuItem")
        Assert.True(RecorderSays("SaveMode HOX"))
        m_fx.ClickMenu(nd, "HookToolStripMenuItem")
        Assert.True(RecorderSays("SaveMode HOOK"))
    End Sub

    <Fact>
    Public Sub SpecialChannelsAreAddressedByTheirFixedNumbers()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("Ch-Signalling_1"), 30)
        Assert.Equal("16001", m_fx.OnUi(Function() CStr(m_fx.Status.GetNodeChannelNum(nd))))
        Assert.Equal("1001", m_fx.OnUi(Function() CStr(m_fx.Status.GetNodeChannelNum(nd.PrevNode))))
        Assert.Equal("3", m_fx.OnUi(Function() CStr(m_fx.Status.GetNodeChannelNum(nd.PrevNode.PrevNode))))
    End Sub

    <Fact>
    Public Sub CommentDialogSavesNameAndComment()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine2"), 30)
        m_fx.Form.BeginInvoke(New Action(Sub() m_fx.ClickMenu(nd, "ChannelComment")))
        Dim dlg As ObraRen.frmChannelComment = PlugInFixture.WaitFor(Function() Application.OpenForms.OfType(Of ObraRen.frmChannelComment)().FirstOrDefault(Function(f) f.Visible), 20)
        Assert.NotNull(dlg)
        m_fx.OnUi(Function()
                      dlg.Controls.Find("txtName", True)(0).Text = "TestLine2b"
                      dlg.Controls.Find("txtComment", True)(0).Text = "the boss"
                      CType(dlg.Controls.Find("btnOk", True)(0), Button).PerformClick()
                      Return True
                  End Function)
        Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() nd.Text = "TestLine2b"), 10))
        Dim id As Integer = CType(m_fx.OnUi(Function() nd.Tag), ObraRen.CChannelInfo).m_iChannelId
        Assert.Equal("TestLine2b", CStr(m_fx.Exec("SELECT Name FROM OfflineChannel WHERE ChannelID = @p0", id)))
        Assert.Equal("the boss", CStr(m_fx.Exec("SELECT chComment FROM OfflineChannel WHERE ChannelID = @p0", id)))
        ' a rename (label edit) to another channel's name is refused as a duplicate
        Assert.Equal("DUP", m_fx.Status.m_sql.UpdateOfflineChannels(id, "TestLine1", True))
        Assert.Equal("TestLine2b", CStr(m_fx.Exec("SELECT Name FROM OfflineChannel WHERE ChannelID = @p0", id)))
        m_fx.Exec("UPDATE OfflineChannel SET Name = 'TestLine2' WHERE ChannelID = @p0", id)
        m_fx.OnUi(Function()
                      nd.Text = "TestLine2"
                      Return True
                  End Function)
    End Sub

    <Fact>
    Public Sub CardVisibilityIsStoredForTheCard()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        Dim card As TreeNode = m_fx.OnUi(Function() nd.Parent)
        m_fx.ClickMenu(card, "AlwayesHideToolStripMenuItem")
        Assert.Equal(0, CInt(m_fx.Exec("SELECT iActive FROM OfflineCard WHERE CardID = @p0", m_fx.CardId)))
        ' the tree is rebuilt from the database afterwards
        Dim nd2 As TreeNode = PlugInFixture.WaitFor(Function() If(m_fx.ChannelNode("TestLine1") IsNot nd, m_fx.ChannelNode("TestLine1"), Nothing), 30)
        Assert.NotNull(nd2)
        m_fx.ClickMenu(m_fx.OnUi(Function() nd2.Parent), "AlwaysShowToolStripMenuItem")
        Assert.Equal(1, CInt(m_fx.Exec("SELECT iActive FROM OfflineCard WHERE CardID = @p0", m_fx.CardId)))
        PlugInFixture.WaitFor(Function() If(m_fx.ChannelNode("TestLine1") IsNot nd2, m_fx.ChannelNode("TestLine1"), Nothing), 30)
    End Sub

    ''' <summary>Runs act and returns the line 024's console shows for the command it sends the recorder.</summary>
    Private Function SentToRecorder(ByVal act As Action, ByVal sCommand As String) As String
        RecorderSays("Saving")
        Using c As New ConsoleSession(2022)
            c.WaitFor("WellCome To ObneTor Service")
            Thread.Sleep(500)
            ' a second console from a machine already logged in (the control's client) is let in at once
            If c.Text.Contains("Please Enter your UserName") Then
                c.Send("NORVIVEX")
                c.WaitFor("Please Enter your Password")
                c.Send("CHANGE_ME")
                c.WaitFor("Type ? And Press Enter for Help")
            End If
            Dim n As Integer = c.Text.Length
            act()
            Dim s As String = c.WaitFor("#" & sCommand, n)
            c.Send("LOGOUT!")
            ' "recorder<-id#command": the line 024 logs for what it writes to the recorder
            Assert.Matches("127\$0\$0\$2<-\d+#" & Text.RegularExpressions.Regex.Escape(sCommand), s)
            Return s
        End Using
    End Function

    <Fact>
    Public Sub DisconnectWatcherReachesTheRecorder()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        SentToRecorder(Sub() m_fx.ClickMenu(nd, "ChannelDisConnectWatcher"), "DISWATCHER(0,1,")
    End Sub

    <Fact>
    Public Sub SendModeReachesTheRecorder()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        SentToRecorder(Sub() m_fx.ClickMenu(nd, "FileOneToolStripMenuItem"), "SENDMODE(0,1,FILEONCE,0,0)!")
    End Sub

    <Fact>
    Public Sub HardwareCommandsAreForTheHardwareUsersOnly()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        ' the test's user (ADMIN) is no hardware user: the channel's hardware menu stays hidden
        m_fx.ClickMenu(nd, "")
        Assert.False(m_fx.OnUi(Function() m_fx.MenuItem("ChannelHWToolStripMenuItem").Visible))
        Assert.True(m_fx.OnUi(Function() m_fx.MenuItem("ChannelStartSave").Visible OrElse m_fx.MenuItem("ChannelStopSave").Visible))
        Dim sUser As String = m_fx.Status.m_sUserName
        Try
            ' a hardware user (HWUSER1) has it, and its LED command reaches the recorder
            m_fx.Status.m_sUserName = "HWUSER1"
            SentToRecorder(Sub()
                               m_fx.ClickMenu(nd, "")
                               m_fx.OnUi(Function()
                                             Assert.True(m_fx.MenuItem("ChannelHWToolStripMenuItem").Visible)
                                             CType(m_fx.MenuItem("ChannelHWToolStripMenuItem"), ToolStripMenuItem).ShowDropDown()
                                             CType(m_fx.MenuItem("ChannelSetLedState"), ToolStripMenuItem).ShowDropDown()
                                             m_fx.MenuItem("GREENToolStripMenuItem").PerformClick()
                                             Return True
                                         End Function)
                           End Sub, "LED(0,1,GREEN)!")
        Finally
            m_fx.Status.m_sUserName = sUser
            m_fx.OnUi(Function()
                          m_fx.Tree().ContextMenuStrip.Close()
                          Return True
                      End Function)
        End Try
    End Sub

    <Fact>
    Public Sub LiveSignalShowsTheChannelsSamples()
        Dim pcm(4095) As Byte
        For i As Integer = 0 To pcm.Length - 1 Step 2
            pcm(i) = 100 ' little-endian 16-bit samples of 100
        Next
        ' the channel's data port is the one the recorder's online info names ("Data Port: n")
        RecorderSays("Data Port")
        Dim sInfo As String = m_fx.Status.Client.OnlineInfo(PlugInFixture.Server, "0", "1")
        Dim nPort As Integer = CInt(Text.RegularExpressions.Regex.Match(sInfo, "Data Port:\s*(\d+)").Groups(1).Value)
        Using srv As New DataServer(pcm, 200, nPort)
            Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
            Dim info As ObraRen.CChannelInfo = m_fx.OnUi(Function() CType(nd.Tag, ObraRen.CChannelInfo))
            m_fx.ClickMenu(nd, "ChannelShowSignal")
            Try
                Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() info.m_SignalForm IsNot Nothing AndAlso info.m_SignalForm.Visible AndAlso nd.Checked), 10))
                Dim ch As ObraRen.clsChannelClient = info.m_SignalForm.m_Purechannels(srv.Port.ToString)
                Assert.True(PlugInFixture.WaitFor(Function() ch.m_arS(0) = 100 AndAlso ch.m_arS(1) = 100, 20))
            Finally
                ' unchecking the channel closes its signal view
                m_fx.OnUi(Function()
                              nd.Checked = False
                              Return True
                          End Function)
            End Try
            Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() info.m_SignalForm.IsDisposed OrElse Not info.m_SignalForm.Visible), 10))
        End Using
    End Sub

    <Fact>
    Public Sub DcViewDecodesTheSignallingFrames()
        ' the card's signalling port sends frames of a 255 sync byte and the 4 channels' codes
        Dim frames As New List(Of Byte)
        For i As Integer = 0 To 299
            frames.AddRange(New Byte() {255, 10, 20, 30, 40})
        Next
        Using srv As New DataServer(frames.ToArray(), 5)
            Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
            ' the channel's signalling port as the recorder's online info names it
            m_fx.ClickMenu(nd, "ChannelShowDC", Sub()
                                                    CType(CType(nd.Tag, ObraRen.CChannelInfo).m_ch16.Tag, ObraRen.CChannelInfo).m_sPort = srv.Port.ToString
                                                    CType(nd.Parent.Tag, ObraRen.CCardInfo).m_nChannelNum = 4
                                                End Sub)
            Dim dc As ObraRen.frmDC = ObraRen.ucRecorderStatus.DCForm
            Try
                Assert.True(m_fx.OnUi(Function() dc.Visible))
                Dim ch As ObraRen.clsChannelClient = dc.m_Ch16channels(srv.Port.ToString)
                Assert.True(PlugInFixture.WaitFor(Function() ch.m_arS(0) = 10 AndAlso ch.m_arS(1) = 20 AndAlso ch.m_arS(3) = 40 AndAlso ch.m_arS(4) = 10, 20))
            Finally
                m_fx.OnUi(Function()
                              dc.Close()
                              Return True
                          End Function)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DcLevelLineOfAPositiveCodeLiesInTheView()
        ' the DC views draw a channel's hook level (a mu-law code, here one of the positive half) as a line
        Assert.InRange(ObraRen.frmDC.ComputePCMPoint(200, 102), 2, 102)
    End Sub

    <Fact>
    Public Sub LiveListeningPlaysTheChannelsAudio()
        Dim pcm(47999) As Byte
        For i As Integer = 0 To pcm.Length - 1
            pcm(i) = CByte(i Mod 251)
        Next
        Using srv As New DataServer(pcm, 0)
            Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine3"), 30)
            Dim info As ObraRen.CChannelInfo = m_fx.OnUi(Function() CType(nd.Tag, ObraRen.CChannelInfo))
            ' the channel's data port as the recorder's online info names it
            m_fx.ClickMenu(nd, "ChannelStartOnlinePlay", Sub() info.m_sPort = srv.Port.ToString)
            Try
                Dim play As ObraRen.clsOnlinePlay = ObraRen.ucRecorderStatus.m_play
                Assert.NotNull(play)
                ' the audio is queued as it comes and handed to the player once a second's worth is in
                Assert.True(PlugInFixture.WaitFor(Function() CType(play.m_Player.playbackBuffer, Microsoft.DirectX.DirectSound.Buffer).Status.Playing AndAlso play.m_Q.Count = 0 AndAlso info.m_Client.nRead = 0, 30))
            Finally
                m_fx.ClickMenu(nd, "ChannelStopOnlinePlay")
            End Try
            Assert.False(info.m_Client.m_bOnlinePlay)
        End Using
    End Sub

    <Fact>
    Public Sub CardInfoShowsTheRecordersCardDetails()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        RecorderSays("Saving")
        m_fx.ClickMenu(m_fx.OnUi(Function() nd.Parent), "CardGetCardInfo")
        Dim frm As Form = ObraRen.ucRecorderStatus.CardInfoForm
        Try
            Assert.True(m_fx.OnUi(Function() frm.Visible))
            Assert.Equal("NORDAREX-E1", m_fx.OnUi(Function() frm.Controls.Find("lblModel", True)(0).Text))
        Finally
            m_fx.OnUi(Function()
                          frm.Close()
                          Return True
                      End Function)
        End Try
    End Sub

    <Fact>
    Public Sub RecorderSettingShowsTheRecordersSetting()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        RecorderSays("Saving")
        m_fx.ClickMenu(m_fx.OnUi(Function() nd.Parent.Parent), "ServerRecorderSetting")
        Dim frm As ObraRen.frmRecorderSetting = ObraRen.ucRecorderStatus.RecorderSettingForm
        Try
            Assert.Equal("127.0.0.2", frm.m_sRecorderName)
            Assert.Contains("Cards 2", m_fx.OnUi(Function() frm.Controls.Find("txtSettings", True)(0).Text))
        Finally
            m_fx.OnUi(Function()
                          frm.Close()
                          Return True
                      End Function)
        End Try
    End Sub

    <Fact>
    Public Sub VoxSettingReachesTheRecorder()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        RecorderSays("Vox Sensitivity")
        m_fx.ClickMenu(nd, "AdvancedVoxSettingToolStripMenuItem")
        Dim frm As ObraRen.frmVoxSetting = ObraRen.ucRecorderStatus.VoxSettingForm
        Try
            m_fx.OnUi(Function()
                          CType(frm.Controls.Find("nudVariance", True)(0), NumericUpDown).Value = 250
                          CType(frm.Controls.Find("nudAverage", True)(0), NumericUpDown).Value = 150
                          CType(frm.Controls.Find("nudSlienceTimeOut", True)(0), NumericUpDown).Value = 9
                          CType(frm.Controls.Find("btnOk", True)(0), Button).PerformClick()
                          Return True
                      End Function)
            RecorderSays("Vox Sensitivity: 250,150")
            RecorderSays("Silence TimeOut: 9")
        Finally
            m_fx.OnUi(Function()
                          frm.Close()
                          Return True
                      End Function)
        End Try
    End Sub

    <Fact>
    Public Sub OnlineInfoShowsTheChannelsState()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        RecorderSays("Saving")
        Dim n As Integer = Application.OpenForms.Count
        m_fx.Form.BeginInvoke(New Action(Sub() m_fx.ClickMenu(nd, "ChannelGetOnlineInfo")))
        ' the recorder's answer is shown in a message box
        Dim box As Form = PlugInFixture.WaitFor(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"), 20)
        Assert.NotNull(box)
        m_fx.OnUi(Function()
                      box.Close()
                      Return True
                  End Function)
        ' and read into the channel's state: the recorder reports it off hook ("HookState: 1")
        Assert.Equal("OffHook", m_fx.OnUi(Function() ObraRen.ucRecorderStatus.ChannelInfoForm.Controls.Find("lblHookState", True)(0).Text))
    End Sub


    <Fact>
    Public Sub HdlcBlocksOfTheCardsPortAreListed()
        Using srv As New DataServer(Text.Encoding.ASCII.GetBytes("HDLC-FRAME-7E"), 0)
            Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
            Dim frm As ObraRen.frmViewHDLC = m_fx.OnUi(Function()
                                                            Dim f = ObraRen.ucRecorderStatus.ViewHDLCForm
                                                            f.InitHDLC(srv.Port, "Card0", m_fx.Status, nd.Parent)
                                                            f.Show()
                                                            Return f
                                                        End Function)
            Dim lst As ListBox = CType(frm.Controls(0), ListBox)
            Assert.True(PlugInFixture.WaitFor(Function() m_fx.OnUi(Function() lst.Items.Cast(Of Object).Any(Function(o) o.ToString.Contains("HDLC-FRAME-7E"))), 20))
            m_fx.OnUi(Function()
                          frm.Close()
                          Return True
                      End Function)
        End Using
    End Sub

End Class

''' <summary>A TCP port that sends each connection the data (repeated nRepeat more times) and then closes it.</summary>
Public Class DataServer
    Implements IDisposable
    Private ReadOnly m_l As Net.Sockets.TcpListener
    Private m_stop As Boolean

    Public ReadOnly Property Port As Integer
        Get
            Return CType(m_l.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Public Sub New(ByVal data() As Byte, ByVal nRepeat As Integer, Optional ByVal nPort As Integer = 0)
        m_l = New Net.Sockets.TcpListener(Net.IPAddress.Any, nPort)
        m_l.Start()
        Dim t As New Thread(Sub()
                                While Not m_stop
                                    Try
                                        Using c = m_l.AcceptTcpClient()
                                            For i As Integer = 0 To nRepeat
                                                c.GetStream().Write(data, 0, data.Length)
                                            Next
                                            Thread.Sleep(300)
                                        End Using
                                    Catch ex As Exception
                                    End Try
                                End While
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_stop = True
        m_l.Stop()
    End Sub
End Class
