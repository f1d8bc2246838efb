Imports Xunit

''' <summary>The centralizer (024, started as its service starts) and the recorder stand-in, with the
''' recorder 127.0.0.1 (card 0, channel 1) in the database.</summary>
Public Class CentralizerFixture
    Implements IDisposable

    Public ReadOnly Recorder As New RecorderStandIn.Recorder()
    Public ReadOnly ServerId As Integer
    Public ReadOnly ChannelId As Integer
    Private ReadOnly m_service As New TestService

    Public Sub New()
        EnsureTables()
        Recorder.Start(2001)
        Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", "127.0.0.1")
        ServerId = AddRecorder("127.0.0.1", 1)
        ChannelId = AddChannel(ServerId, AddCard(ServerId, 0), 1, "Z16 live channel")
        m_service.Start()
        Dim t0 = Now
        Do Until Recorder.LoggedInCount > 0 OrElse (Now - t0).TotalSeconds > 60
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRecorder(ServerId)
        m_service.Stop()
        Recorder.Stop()
    End Sub
End Class

Public Class LiveTests
    Implements IClassFixture(Of CentralizerFixture)

    Private ReadOnly m_fx As CentralizerFixture

    Public Sub New(ByVal fx As CentralizerFixture)
        m_fx = fx
    End Sub

    ''' <summary>Runs the form's messages (the control's events arrive through them) until cond or 20 s.</summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean)) As Boolean
        Dim t0 = Now
        Do Until cond()
            If (Now - t0).TotalSeconds > 20 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>The main form connected to the centralizer, which reports the recorder's status.</summary>
    Private Function ConnectedMain() As ZalroLix.frmMain
        Dim f = LoadMain()
        Dim client = GetPrivate(f, "UcObneTorClient1")
        Assert.True(WaitFor(Function() client.State = ObneTorClient.ConnectionStateType.Connected), "connected to the centralizer")
        ObneTorClient.modMain.g_nAnswerTimeOut = 3000
        ' the recorder's status as the centralizer reports it (its cards, one a line): the card
        ' then asks the recorder for its channels' states
        CallPrivate(f, "UcObneTorClient1_OnEvent", ObneTorClient.EventType.ServerStatus, "127.0.0.1", 0S, -1S, "",
                    "Card0, Usb Index 0, Channels 4, NORDAREX, DataChannel=1", "", "")
        Return f
    End Function

    Private Function LiveChannel(ByVal f As ZalroLix.frmMain) As ZalroLix.Channel
        Return FindChannel(f, "127.0.0.1", 0, m_fx.ChannelId)
    End Function

    <Fact>
    Public Sub StartAndStopSaveChangeTheChannelsLiveState()
        Using f = ConnectedMain()
            ' the card asked the recorder for its channels' states
            Assert.Equal(ZalroLix.enmNORDAREXObjects.ChannelOnline, LiveChannel(f).State)
            f.OnSelect(LiveChannel(f).Card)
            f.OnSelect(LiveChannel(f))
            CallPrivate(f, "btnchStartsave_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() LiveChannel(f).State.ToString.EndsWith("Recording")), "recording: " & LiveChannel(f).State.ToString)
            CallPrivate(f, "btnchStopSave_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() Not LiveChannel(f).State.ToString.EndsWith("Recording")), "stopped: " & LiveChannel(f).State.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub ChannelStatesAreShownWhenTheCardHasMoreChannelsThanTheDatabase()
        Using f = ConnectedMain()
            Dim client = GetPrivate(f, "UcObneTorClient1")
            ' the recorder's first channel (the tree's channel) records
            client.SendCommand("127.0.0.1:Startsave(0,0)!" & vbLf & vbCr)
            Try
                Assert.True(WaitFor(Function() CStr(client.AllChannelsStatus("127.0.0.1", 0)).Contains(vbCr & "0,1,")))
                ' the card reports four channels, the database holds one of them
                CallPrivate(f, "UcObneTorClient1_OnEvent", ObneTorClient.EventType.ServerStatus, "127.0.0.1", 0S, -1S, "",
                            "Card0, Usb Index 0, Channels 4, NORDAREX, DataChannel=4", "", "")
                Assert.Equal(ZalroLix.enmNORDAREXObjects.ChannelRecording, LiveChannel(f).State)
            Finally
                client.SendCommand("127.0.0.1:Stopsave(0,0)!" & vbLf & vbCr)
                WaitFor(Function() CStr(client.AllChannelsStatus("127.0.0.1", 0)).Contains(vbCr & "0,0,"))
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ChannelSelectionShowsItsOnlineInfo()
        Using f = ConnectedMain()
            f.OnSelect(LiveChannel(f).Card)
            f.OnSelect(LiveChannel(f))
            ' the recorder's online info: the channel's data port and its hook state
            Assert.Equal(5001, LiveChannel(f).Port)
            Assert.Equal(ZalroLix.enmNORDAREXObjects.ChannelOnHookBig, LiveChannel(f).State)
        End Using
    End Sub

    <Fact>
    Public Sub CardInfoShowsTheRecordersCardDetails()
        Using f = ConnectedMain()
            Dim card = LiveChannel(f).Card
            CallPrivate(card, "picInfo_Click", Nothing, EventArgs.Empty)
            Assert.True(card.CardInfoForm.Visible)
            Assert.Equal("NORDAREX-E1", GetPrivate(card.CardInfoForm, "lblModel").Text)
            Assert.Equal("VOX" & vbCrLf & "DTMF" & vbCrLf & "CID", GetPrivate(card.CardInfoForm, "lblFeatures").Text)
            card.CardInfoForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VoxSettingsAreReadAndAppliedOnTheRecorder()
        Using f = ConnectedMain()
            f.AdvanceVoxSetting(LiveChannel(f))
            Dim vox = f.VoxSettingform
            Assert.True(vox.Visible)
            Assert.Equal(160D, GetPrivate(vox, "nudVariance").Value)
            GetPrivate(vox, "nudVariance").Value = 300D
            GetPrivate(vox, "nudAverage").Value = 200D
            GetPrivate(vox, "nudSlienceTimeOut").Value = 7D
            CallPrivate(vox, "btnApply_Click", Nothing, EventArgs.Empty)
            Assert.True(vox.IsDisposed OrElse Not vox.Visible)
            Dim info As String = GetPrivate(f, "UcObneTorClient1").OnlineInfo("127.0.0.1", "0", "1")
            Assert.Contains("Vox Sensitivity: 300,200", info)
            Assert.Contains("Silence TimeOut: 7", info)
        End Using
    End Sub

    <Fact>
    Public Sub RecorderSettingShowsTheRecordersSettings()
        Using f = ConnectedMain()
            Using r As New ZalroLix.frmRecorderSetting
                r.m_sRecorderName = "127.0.0.1"
                r.btnRefresh_Click(Nothing, EventArgs.Empty)
                Assert.Contains("Cards 2" & vbCrLf & "Channels 4", GetPrivate(r, "txtSettings").Text)
            End Using
        End Using
    End Sub
End Class
