Imports Xunit

''' <summary>The centralizer (024, started as its service starts) and the recorder stand-in, with the
''' recorder 127.0.0.1 (card 0, channel 1) in the database.</summary>
Public Class CentralizerFixture
    Implements IDisposable

    Public ReadOnly Recorder As New RecorderStandIn.Recorder()
    Public ReadOnly ServerId As Integer
    Public ReadOnly ChannelId As Integer
    Private ReadOnly m_service As New TestService

    Private Class TestService
        Inherits ObneTor.ObneTorService
        Public Sub Start()
            OnStart(Nothing)
        End Sub
        Public Sub [Stop]()
            OnStop()
        End Sub
    End Class

    Public Sub New()
        EnsureTables()
        Recorder.Start(2001)
        Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", "127.0.0.1")
        ServerId = AddRecorder("127.0.0.1", 1)
        Dim cid = AddCard(ServerId, 0)
        ChannelId = AddChannel(ServerId, cid, 1, "Z16 live channel")
        AddChannel(ServerId, cid, 2, "Z16 c2") : AddChannel(ServerId, cid, 3, "Z16 c3") : AddChannel(ServerId, cid, 4, "Z16 c4")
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
    Public Sub RealChainCallChangesLiveState()
        Dim f = LoadMain()
        Dim client = GetPrivate(f, "UcObneTorClient1")
        Assert.True(WaitFor(Function() client.State = ObneTorClient.ConnectionStateType.Connected), "connected")
        Dim rec = Recorders(f)("127.0.0.1")
        rec.picExpand_Click(Nothing, EventArgs.Empty)
        Assert.True(WaitFor(Function() LiveChannel(f).State = ZalroLix.enmNORDAREXObjects.ChannelOnline), "online: " & LiveChannel(f).State.ToString)
        m_fx.Recorder.Call(0, 1, "5550101", 3000)
        Assert.True(WaitFor(Function() LiveChannel(f).State.ToString.EndsWith("Recording")), "recording: " & LiveChannel(f).State.ToString)
        Assert.True(WaitFor(Function() LiveChannel(f).State = ZalroLix.enmNORDAREXObjects.ChannelOnline), "after: " & LiveChannel(f).State.ToString)
        f.Dispose()
    End Sub
End Class
