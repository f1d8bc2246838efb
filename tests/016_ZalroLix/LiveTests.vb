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

    <Fact>
    Public Sub StartAndStopSaveChangeTheChannelsLiveState()
        Using f = LoadMain()
            Dim client = GetPrivate(f, "UcObneTorClient1")
            CallPrivate(f, "btnShowLogs_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() client.State = ObneTorClient.ConnectionStateType.Connected))
            ObneTorClient.modMain.g_nAnswerTimeOut = 3000
            ' F5 once the centralizer is there: the card asks the recorder for its channels' states
            Reload(f)
            Dim ch = FindChannel(f, "127.0.0.1", 0, m_fx.ChannelId)
            Console.WriteLine("DBG[" & client.AllChannelsStatus("127.0.0.1", "0") & "]")
            For Each it In GetPrivate(f, "lvlLogs").Items
                Console.WriteLine("LOG " & it.Text)
            Next
            Assert.Equal(ZalroLix.enmNORDAREXObjects.ChannelOnline, ch.State)

            f.OnSelect(ch.Card)
            f.OnSelect(ch)
            CallPrivate(f, "btnchStartsave_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() FindChannel(f, "127.0.0.1", 0, m_fx.ChannelId).State = ZalroLix.enmNORDAREXObjects.ChannelRecording))
            CallPrivate(f, "btnchStopSave_Click", Nothing, EventArgs.Empty)
            Assert.True(WaitFor(Function() FindChannel(f, "127.0.0.1", 0, m_fx.ChannelId).State = ZalroLix.enmNORDAREXObjects.ChannelOnline))
        End Using
    End Sub
End Class
