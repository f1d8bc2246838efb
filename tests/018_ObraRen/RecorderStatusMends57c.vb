Imports System.Reflection
Imports Xunit

Partial Public Class PlugInTests

    ' The tree built from the data set (bw's completion), on a second control made on the plug-in's UI thread:
    ' a card with 30 channels gets two DSP/signalling pairs.
    <Fact>
    Public Sub FirstHalfOfALargeCardLinksToTheFirstSignallingNode()
        Assert.Equal("Ch-Signalling_1|Ch-Signalling_2", m_fx.OnUi(Function()
                                                                     Using st As New ObraRen.ucRecorderStatus()
                                                                         Dim ds As DataSet = st.m_Ds
                                                                         ds.Tables.Add("S").Columns.AddRange({New DataColumn("ServerName"), New DataColumn("ServerID", GetType(Integer)), New DataColumn("IsActive", GetType(Integer))})
                                                                         ds.Tables.Add("C").Columns.AddRange({New DataColumn("CardID", GetType(Integer)), New DataColumn("RecordServerID", GetType(Integer)), New DataColumn("CardNum"), New DataColumn("Name"), New DataColumn("iActive", GetType(Integer))})
                                                                         ds.Tables.Add("Ch").Columns.AddRange({New DataColumn("ChannelID", GetType(Integer)), New DataColumn("RecordServerID", GetType(Integer)), New DataColumn("CardID", GetType(Integer)), New DataColumn("ChannelNum"), New DataColumn("Name"), New DataColumn("chComment")})
                                                                         ds.Tables(0).Rows.Add("SRV", 1, 1)
                                                                         ds.Tables(1).Rows.Add(1, 1, "0", "Card0", 1)
                                                                         For n As Integer = 1 To 30
                                                                             ds.Tables(2).Rows.Add(n, 1, 1, n.ToString, "Line" & n, DBNull.Value)
                                                                         Next
                                                                         GetType(ObraRen.ucRecorderStatus).GetMethod("bw_RunWorkerCompleted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(st, New Object() {Nothing, Nothing})
                                                                         Dim card As TreeNode = st.Controls.Find("Tv", True).OfType(Of TreeView)().First().Nodes(0).Nodes(0).Nodes(0)
                                                                         Return CType(card.Nodes(0).Tag, ObraRen.CChannelInfo).m_ch16.Text & "|" & CType(card.Nodes(29).Tag, ObraRen.CChannelInfo).m_ch16.Text
                                                                     End Using
                                                                 End Function))
    End Sub

    <Fact>
    Public Sub ChannelBeyondTheCardsNodesIsAdded()
        Assert.Equal("Line1|Line2|Line3|SRV:Card0Channel9", m_fx.OnUi(Function()
                                                                        Using st As New ObraRen.ucRecorderStatus()
                                                                            Dim card As TreeNode = CardOf(st, 1, 2, 3)
                                                                            Refresh(st, "9,0,2,0,0,90,0")
                                                                            Return String.Join("|", card.Nodes.Cast(Of TreeNode)().Select(Function(nd) nd.Text))
                                                                        End Using
                                                                    End Function))
    End Sub
End Class
