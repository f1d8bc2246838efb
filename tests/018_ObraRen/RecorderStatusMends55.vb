Imports System.Reflection
Imports Xunit

Partial Public Class PlugInTests

    <Fact>
    Public Sub CardResetCommandsReachTheRecorderWhole()
        Dim nd As TreeNode = PlugInFixture.WaitFor(Function() m_fx.ChannelNode("TestLine1"), 30)
        Dim card As TreeNode = m_fx.OnUi(Function() nd.Parent)
        Dim sUser As String = m_fx.Status.m_sUserName
        Try
            m_fx.Status.m_sUserName = "HWUSER1"
            SentToRecorder(Sub() m_fx.ClickMenu(card, "CardResetE1"), "RESETE1(0)!")
            SentToRecorder(Sub() m_fx.ClickMenu(card, "CardResetMSP"), "RESETMSP(0)!")
        Finally
            m_fx.Status.m_sUserName = sUser
        End Try
    End Sub

    ' The recorder's channel status (bwOpenCards' progress 4) applied to a card's channel nodes, on a second
    ' control made on the plug-in's UI thread.
    Private Shared Function CardOf(ByVal st As ObraRen.ucRecorderStatus, ByVal ParamArray nums() As Integer) As TreeNode
        Dim tv As TreeView = st.Controls.Find("Tv", True).OfType(Of TreeView)().First()
        Dim card As TreeNode = tv.Nodes(0).Nodes.Add("SRV").Nodes.Add("Card0")
        card.Tag = New ObraRen.CCardInfo
        For Each n As Integer In nums
            card.Nodes.Add("Line" & n).Tag = New ObraRen.CChannelInfo(0, n.ToString, "")
        Next
        Return card
    End Function

    Private Shared Sub Refresh(ByVal st As ObraRen.ucRecorderStatus, ByVal sInfo As String)
        GetType(ObraRen.ucRecorderStatus).GetMethod("RefreshCards", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(st, New Object() {sInfo, "SRV", "0"})
    End Sub

    <Fact>
    Public Sub ChannelInTheCardsLastNodeIsNotAddedAgain()
        Assert.Equal(2, m_fx.OnUi(Function()
                                      Using st As New ObraRen.ucRecorderStatus()
                                          Dim card As TreeNode = CardOf(st, 1, 2)
                                          Refresh(st, "2,0,2,0,0,90,0")
                                          Return card.Nodes.Count
                                      End Using
                                  End Function))
    End Sub

    <Fact>
    Public Sub StatusGoesToTheChannelsOwnNode()
        ' channel 1 is not on the card (no access), the signalling node follows the data channels
        Assert.Equal("Channel-Recording.png|", m_fx.OnUi(Function()
                                                            Using st As New ObraRen.ucRecorderStatus()
                                                                Dim card As TreeNode = CardOf(st, 2, 3, 16001)
                                                                Refresh(st, "3,1,2,0,0,90,0")
                                                                Return card.Nodes(1).ImageKey & "|" & card.Nodes(2).ImageKey
                                                            End Using
                                                        End Function))
    End Sub
End Class
