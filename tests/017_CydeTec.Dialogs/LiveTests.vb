Imports System.Reflection
Imports System.Threading
Imports Xunit

''' <summary>
''' A call on the recorder stand-in, relayed by 024 to the main client's centralizer client, pops up
''' the main client's window for the channel with the caller id; its live-listening item sends a
''' StartOnlinePlay message to the pop-up manager, which asks the centralizer (024, started here as its service starts, relaying to the recorder
''' stand-in on 2001, registered as 127.0.0.1) for the channel's online info, connects to the data port it names and plays
''' the channel's audio through clsOnlinePlay into the sound device (the DirectSound stand-in).
''' </summary>
<Collection("CydeTec main client")>
Public Class LiveTests
    ''' <summary>The record server the test registers in OfflineRecordServers, which 024 dials.</summary>
    Private Const Recorder As String = "127.0.0.1"

    Private Shared Function InUse(ByVal nPort As Integer) As Boolean
        Try
            Using c As New Net.Sockets.TcpClient()
                c.Connect("127.0.0.1", nPort)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), ByVal iSeconds As Integer) As Boolean
        Dim until As Date = Now.AddSeconds(iSeconds)
        Do
            If cond() Then Return True
            Thread.Sleep(200)
        Loop While Now < until
        Return False
    End Function

    ''' <summary>Whether a 200-byte stretch of the sound device's buffer is a stretch of the channel's audio.</summary>
    Private Shared Function DeviceHoldsAudio(ByVal iCard As Integer, ByVal iChannel As Integer) As Boolean
        Dim buf As Object = TestApp.Main.m_Play.m_Player.playbackBuffer
        Dim dev() As Byte = CType(buf.GetType.GetField("_data", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(buf), Byte())
        Dim sTone As String = BitConverter.ToString(RecorderStandIn.Recorder.Tone(iCard, iChannel, 4000))
        For k As Integer = 0 To dev.Length - 200 Step 7
            If dev(k) <> 0 AndAlso sTone.Contains(BitConverter.ToString(dev, k, 200)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The main client's pop-up for the channel (004's frmIconwindow, which clsMainManager keeps), once it shows the number.</summary>
    Private Shared Function PopUp(ByVal sServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sNumber As String) As Form
        Try
            For Each w As Form In TestApp.Main.m_MainMgr.ToArray()
                Dim icw As Object = w
                If icw.m_sServer = sServer AndAlso icw.m_sCardId = sCard AndAlso icw.m_sChannelid = sChannel AndAlso
                   CStr(w.Invoke(Function() w.Controls.Find("lblPhone", True)(0).Text)) = sNumber Then Return w
            Next
        Catch ex As InvalidOperationException
        End Try
        Return Nothing
    End Function

    <Fact>
    Public Sub CallPopsUpAndItsLiveListeningPlaysTheChannel()
        Dim main As CydeTec.frmClock = TestApp.Main
        ' another run's centralizer or recorder would take this run's connections
        WaitFor(Function() Not InUse(2022) AndAlso Not InUse(2001), 300)
        Dim rec As New RecorderStandIn.Recorder() With {.Audio = True}
        Dim svc As New TestService
        rec.Start(2001)
        TestApp.Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0 OR ServerID = 917002", Recorder)
        TestApp.Exec("INSERT INTO OfflineRecordServers (ServerID, ServerName, UserName, OfflineProcessShare, IsActive) VALUES (917002, @p0, 'live', 0, 1)", Recorder)
        ' The test user (level 2 in [User]) signed in with the right to pop-ups; they are on in the settings.
        Assert.True(main.m_SimpleSecurityManager.m_UserInfo.bAccessToIconWindows AndAlso main.Setting.bEnableIconWindows)
        Try
            svc.Start()
            Assert.True(WaitFor(Function() rec.LoggedInCount > 0, 60), "024 did not log in to the recorder")
            Assert.True(WaitFor(Function() main.m_TCentralizer.State = ObneTorClient.ConnectionStateType.Connected, 30), "the client did not reach 024")
            rec.Call(0, 1, "02188776655", 60000)
            Dim w As Form = Nothing
            Assert.True(WaitFor(Function()
                                    w = PopUp(Recorder, "0", "1", "02188776655")
                                    Return w IsNot Nothing
                                End Function, 30), "no pop-up showed the caller id of card 0 channel 1")
            Assert.True(CBool(w.Invoke(Function() w.Visible)))
            w.Invoke(Sub() w.Controls.Find("lblRing", True)(0).ContextMenuStrip.Items("StartStopOnlinePlayToolStripMenuItem").PerformClick())
            Assert.True(WaitFor(Function() DeviceHoldsAudio(0, 1), 30), "card 0 channel 1's audio did not reach the sound device")
            Assert.True(main.m_Play.m_bOn)
            Assert.True(CType(w, Object).m_bOnline)
        Finally
            Call New CydeTec.clsEventManager().AddMessage(CydeTec.MsgType.StopOnlinePlay, Recorder, "0", "1")
            TestApp.Exec("DELETE FROM OfflineRecordServers WHERE ServerName = @p0", Recorder)
            svc.Stop()
            rec.Stop()
        End Try
    End Sub
End Class
