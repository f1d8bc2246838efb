Imports Xunit
Imports ObneTorClient

''' <summary>The centralizer client control against a running 024 and the recorder stand-in behind it.</summary>
<Collection("Centralizer")>
Public Class ClientTests
    Private ReadOnly m_fx As Centralizer

    Public Sub New(ByVal fx As Centralizer)
        m_fx = fx
    End Sub

    Private Class Seen
        Public ReadOnly States As New List(Of ConnectionStateType)
        Public ReadOnly Events As New List(Of Object())
    End Class

    ''' <summary>A control as its callers make it: server from its setting, then IsConnected.</summary>
    Private Shared Function Connect(ByVal seen As Seen) As ucObneTorClient
        Dim uc As New ucObneTorClient()
        AddHandler uc.OnConntionStateChanged, Sub(st, n)
                                                  SyncLock seen
                                                      seen.States.Add(st)
                                                  End SyncLock
                                              End Sub
        AddHandler uc.OnEvent, Sub(t, srv, c, ch, chn, info, add, oth)
                                   SyncLock seen
                                       seen.Events.Add(New Object() {t, srv, c, ch, info, add})
                                   End SyncLock
                               End Sub
        uc.IsConnected = True
        Assert.True(WaitFor(Function() uc.State = ConnectionStateType.Connected, 20), "not logged in to 024")
        Return uc
    End Function

    Private Shared Function WaitFor(ByVal f As Func(Of Boolean), ByVal iSeconds As Integer) As Boolean
        Dim t As DateTime = Now.AddSeconds(iSeconds)
        Do Until f()
            If Now > t Then Return False
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Private Shared Function FindEvent(ByVal seen As Seen, ByVal t As EventType, ByVal iCard As Short, ByVal iChannel As Short) As Object()
        SyncLock seen
            Return seen.Events.FirstOrDefault(Function(e) CType(e(0), EventType) = t AndAlso CShort(e(2)) = iCard AndAlso CShort(e(3)) = iChannel)
        End SyncLock
    End Function

    <Fact>
    Public Sub LogsInAndAsks024ForTheServersStatus()
        Dim seen As New Seen
        Using uc = Connect(seen)
            Assert.Contains(ConnectionStateType.Connected, seen.States)
            Dim s As String = uc.ServersStatus()
            Assert.Contains("SERVERS STATUS", s)
            Assert.Contains("127$0$0$1", s)
        End Using
    End Sub

    <Fact>
    Public Sub QuestionsForARecorderGetTheRecordersAnswer()
        Using uc = Connect(New Seen)
            Assert.StartsWith("CARDS:2", uc.CardsList(Centralizer.Server))
            Assert.StartsWith("ONLINEINFO(0,1):SaveMode", uc.OnlineInfo(Centralizer.Server, "0", "1"))
            ' 024 answers for a recorder it does not know, and the question ends with that answer.
            Dim t0 As DateTime = Now
            Assert.Contains("UNKNOWN HOST: NOSUCHREC", uc.CardInfo("NOSUCHREC", "0"))
            Assert.True((Now - t0).TotalMilliseconds < 2500)
        End Using
    End Sub

    <Fact>
    Public Sub CallOnAChannelRaisesTheCallAndTheContactEvents()
        Dim seen As New Seen
        Using uc = Connect(seen)
            m_fx.Recorder.Call(0, 3, "44556677")
            Assert.True(WaitFor(Function() FindEvent(seen, EventType.CID, 0, 3) IsNot Nothing, 20), "no CID event")
            Dim e = FindEvent(seen, EventType.CID, 0, 3)
            Assert.Equal(Centralizer.Server, CStr(e(1)))
            Assert.Equal("44556677", CStr(e(5)))
            ' 024 finds the caller in the phone book and says so.
            Assert.True(WaitFor(Function() FindEvent(seen, EventType.ExchgeInfoWithArchive, 0, 3) IsNot Nothing, 30), "no contact event")
            e = FindEvent(seen, EventType.ExchgeInfoWithArchive, 0, 3)
            Assert.Equal(Centralizer.Server, CStr(e(1)))
            Assert.Equal(Centralizer.ContactId.ToString, CStr(e(4)))
            Assert.StartsWith("Karimi Nasrin", CStr(e(5)))
        End Using
    End Sub

    ''' <summary>016's live channel states: the card list it asks for comes back as the recorder's status, and a
    ''' call's hook (save mode HOOK) starts and stops the channel's recording.</summary>
    <Fact>
    Public Sub CardListAndACallReachTheControlAsTheStatusAndRecordEvents()
        Dim seen As New Seen
        Using uc = Connect(seen)
            uc.SendCommand(Centralizer.Server & ":Cards?" & vbLf & vbCr)
            Assert.True(WaitFor(Function() FindEvent(seen, EventType.ServerStatus, -1, -1) IsNot Nothing, 20), "no status event for the card list")
            Dim e = FindEvent(seen, EventType.ServerStatus, -1, -1)
            Assert.Equal(Centralizer.Server, CStr(e(1)))
            Assert.Contains("Card 1, Usb Index 1, Channels 4, NORDAREX-E1, DataChannel=4", CStr(e(4)))
            m_fx.Recorder.Call(1, 1, "5550101", 300)
            Assert.True(WaitFor(Function() FindEvent(seen, EventType.RecordStopped, 1, 1) IsNot Nothing, 20), "the call's hook did not stop the recording")
            Dim types As List(Of EventType)
            SyncLock seen
                types = seen.Events.Where(Function(x) CShort(x(2)) = 1 AndAlso CShort(x(3)) = 1).Select(Function(x) CType(x(0), EventType)).ToList()
            End SyncLock
            Assert.Equal({EventType.CID, EventType.RING, EventType.OffHook, EventType.RecordStarted, EventType.OnHook, EventType.RecordStopped}, types.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SentCommandReachesTheRecorder()
        Dim seen As New Seen
        Using uc = Connect(seen)
            uc.SendCommand(Centralizer.Server & ":STARTSAVE(1,2)!" & vbLf & vbCr)
            Assert.True(WaitFor(Function() FindEvent(seen, EventType.RecordStarted, 1, 2) IsNot Nothing, 20), "the recorder did not start saving")
            Assert.Contains("Saving True", uc.OnlineInfo(Centralizer.Server, "1", "2"))
        End Using
    End Sub
End Class
