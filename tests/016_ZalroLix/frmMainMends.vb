Imports Xunit

''' <summary>frmMain: the channel colours and live listening across two channels.</summary>
Public Class frmMainMends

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
        EnsureTables()
        Dim sServer As String = Unique("Z16M")
        Dim nServer As Integer = AddRecorder(sServer, 2)
        Try
            Dim nCard As Integer = AddCard(nServer, 3)
            Dim nCh1 As Integer = AddChannel(nServer, nCard, 1, sServer & "-1")
            Dim nCh2 As Integer = AddChannel(nServer, nCard, 2, sServer & "-2")
            Using f = LoadMain()
                Dim ch1 = FindChannel(f, sServer, 3, nCh1)
                Dim ch2 = FindChannel(f, sServer, 3, nCh2)
                GetPrivate(ch1.Card.Recorder, "txtServerName").Text = "127.0.0.1"
                f.OnSelect(ch1.Card)
                f.OnSelect(ch1)
                CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
                f.OnSelect(ch2)
                CallPrivate(f, "picOnlinePlay_Click", Nothing, EventArgs.Empty)
                Assert.True(ch2._Onlineplay)
                Assert.False(ch1._Onlineplay)
            End Using
        Finally
            DeleteRecorder(nServer)
        End Try
    End Sub
End Class
