Imports System.Net
Imports System.Net.Sockets
Imports Xunit

''' <summary>A channel's views: live listening, the signal scope, the DC view and the HDLC viewer.</summary>
Public Class ChannelViewTests
    Implements IDisposable

    Private ReadOnly m_sServer As String = Unique("Z16V")
    Private ReadOnly m_nServer As Integer
    Private ReadOnly m_ch As Integer

    Public Sub New()
        EnsureTables()
        m_nServer = AddRecorder(m_sServer, 2)
        m_ch = AddChannel(m_nServer, AddCard(m_nServer, 3), 1, m_sServer & "-1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRecorder(m_nServer)
    End Sub

    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean)) As Boolean
        Dim t0 = Now
        Do Until cond()
            If (Now - t0).TotalSeconds > 15 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>A recorder's data port for the channel (on this machine): accepts one client and sends it bytes.</summary>
    Private Shared Function DataPort(ByVal data() As Byte, ByRef listener As TcpListener) As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        listener = l
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Using c = l.AcceptTcpClient()
                                                  c.GetStream.Write(data, 0, data.Length)
                                                  Threading.Thread.Sleep(3000)
                                              End Using
                                          Catch
                                          End Try
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Return CType(l.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Function SelectChannel(ByVal f As ZalroLix.frmMain) As ZalroLix.Channel
        Dim ch = FindChannel(f, m_sServer, 3, m_ch)
        GetPrivate(ch.Card.Recorder, "txtServerName").Text = "127.0.0.1"
        f.OnSelect(ch.Card)
        f.OnSelect(ch)
        Return ch
    End Function

    <Fact>
    Public Sub LiveListeningStartsAndStopsTheChannelsPlayer()
        Using f = LoadMain()
            Dim ch = SelectChannel(f)
            Dim player = GetPrivate(f, "UcOnlinePlayer1")
            CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
            Assert.True(ch._Onlineplay)
            Assert.True(player.Playing)
            Assert.Equal("127.0.0.1", player.m_Client.m_sServer)
            CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
            Assert.False(ch._Onlineplay)
            Assert.False(player.Playing)
        End Using
    End Sub

    <Fact>
    Public Sub SignalScopeReadsTheChannelsSamplesAndLetsThemGoWhenClosed()
        Dim l As TcpListener = Nothing
        ' 16-bit samples 1000, -1000, ...
        Dim data(1023) As Byte
        For i As Integer = 0 To data.Length - 2 Step 4
            BitConverter.GetBytes(CShort(1000)).CopyTo(data, i)
            BitConverter.GetBytes(CShort(-1000)).CopyTo(data, i + 2)
        Next
        Using f = LoadMain()
            Dim ch = SelectChannel(f)
            ch.Port = DataPort(data, l)
            Dim btn = GetPrivate(f, "btnShowSignal")
            f.btnShowSignal_Click(btn, EventArgs.Empty)
            Assert.True(f.SignalForm.Visible, "signal form shown")
            Assert.Contains(ch, f.chShowSignalingmgr)
            ' the channel's reader fills the samples on its own thread
            Dim t0 = Now
            Do Until ch.ChannelClient.m_arS(0) = 1000S OrElse (Now - t0).TotalSeconds > 15
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(1000S, ch.ChannelClient.m_arS(0))
            Assert.Equal(-1000S, ch.ChannelClient.m_arS(1))

            f.SignalForm.Close()
            Assert.Empty(f.chShowSignalingmgr)
            Assert.Equal(0, f.SignalForm.m_Purechannels.Count)
            Assert.Equal(GetPrivate(f, "btnCommentSave").BackColor, btn.BackColor)
            Assert.False(ch.ChannelClient.m_bShow)
        End Using
        l.Stop()
    End Sub

    <Fact>
    Public Sub DcViewTakesTheChannelAndItsCardsSignallingChannel()
        Using f = LoadMain()
            Dim ch = SelectChannel(f)
            ' the card's signalling channel (channel 16) shown first gives it its client
            Dim ch16 = ch.Card.InitShowDC
            f.OnSelect(ch16)
            f.btnShowSignal_Click(Nothing, Nothing)
            f.OnSelect(ch)
            CallPrivate(f, "btnShowDC_Click", Nothing, EventArgs.Empty)
            Assert.True(f.DCForm.Visible)
            Assert.Contains(ch.ChannelClient, f.DCForm.m_Purechannels.Cast(Of Object))
            Assert.True(f.DCForm.m_Ch16channels.Contains(ch16.ChannelClient))
            Assert.True(ch16.ChannelClient.m_bShowDC)
            Dim btn = GetPrivate(f, "btnShowDC")
            Assert.Equal(ch.ChannelClient.m_color, btn.BackColor)

            f.DCForm.Close()
            Assert.False(f.DCForm.Visible)
            Assert.Equal(0, f.DCForm.m_Ch16channels.Count)
            Assert.Equal(GetPrivate(f, "btnCommentSave").BackColor, btn.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub HdlcViewerListsTheFramesOfTheCardsHdlcPort()
        Dim l As TcpListener = Nothing
        Dim frame() As Byte = {&H7E, &H1, &H41, &H42, &H7E}
        Using f = LoadMain()
            f._dlgOnHDLC = New ZalroLix.frmMain.dlgOnHDLC(AddressOf f.OnHDLC)
            Dim port = DataPort(frame, l)
            f.ViewHDLCForm.InitHDLC(port, "127.0.0.1")
            Dim lv = GetPrivate(f.ViewHDLCForm, "lvAll")
            Assert.True(WaitFor(Function() lv.Items.Count > 0))
            Dim got() As Byte = lv.Items(0).Tag
            Assert.Equal(frame, got.Take(frame.Length).ToArray)
            f.ViewHDLCForm.CloseHDLC()
        End Using
        l.Stop()
    End Sub
End Class
