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
End Class
