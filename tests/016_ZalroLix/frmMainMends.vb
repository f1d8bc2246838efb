Imports Xunit

''' <summary>frmMain: the channel colours and live listening across two channels.</summary>
Public Class frmMainMends
    Implements IDisposable

    Private ReadOnly m_sServer As String = Unique("Z16M")
    Private ReadOnly m_nServer As Integer
    Private ReadOnly m_ch1 As Integer
    Private ReadOnly m_ch2 As Integer

    Public Sub New()
        EnsureTables()
        m_nServer = AddRecorder(m_sServer, 2)
        Dim card As Integer = AddCard(m_nServer, 3)
        m_ch1 = AddChannel(m_nServer, card, 1, m_sServer & "-1")
        m_ch2 = AddChannel(m_nServer, card, 2, m_sServer & "-2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRecorder(m_nServer)
    End Sub

    Private Function SelectChannel(ByVal f As ZalroLix.frmMain, ByVal nChannelId As Integer) As ZalroLix.Channel
        Dim ch = FindChannel(f, m_sServer, 3, nChannelId)
        GetPrivate(ch.Card.Recorder, "txtServerName").Text = "127.0.0.1"
        f.OnSelect(ch.Card)
        f.OnSelect(ch)
        Return ch
    End Function

    <Fact>
    Public Sub LastColors_AfterTheStockPens_GivesEachReadItsOwnPen()
        Using f As New ZalroLix.frmMain
            CallPrivate(f, "InitColors")
            Dim pens As New List(Of Drawing.Pen)
            For i As Integer = 1 To 40
                pens.Add(f.LastColors)
            Next
            Assert.Equal(40, pens.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub LiveListening_OnASecondChannel_StopsTheFirst()
        Using f = LoadMain()
            Dim ch1 = SelectChannel(f, m_ch1)
            CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
            Dim ch2 = SelectChannel(f, m_ch2)
            CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
            Assert.True(ch2._Onlineplay)
            Assert.False(ch1._Onlineplay)
        End Using
    End Sub
End Class
