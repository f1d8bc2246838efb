Imports System.Drawing
Imports Xunit

''' <summary>The records list's printing (clsPrint), its pages drawn on a bitmap.</summary>
Public Class ClsPrintPrintMends

    ''' <summary>A grid with a link column between two text columns prints its page.</summary>
    <Fact>
    Public Sub LinkColumn_ThePagePrints()
        MainWindow.Run(
            Sub(main)
                Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
                dgv.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "a"})
                dgv.Columns.Add(New DataGridViewLinkColumn With {.HeaderText = "l"})
                dgv.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "b"})
                dgv.Rows.Add("1", "link", "2")
                Dim p As New CydeTec.clsPrint With {.DataGridView = dgv}
                Assert.Equal(1, ClsCCPrintPrintMends.PrintPages(p.PrintDocument, New Rectangle(50, 50, 1000, 1000)))
            End Sub)
    End Sub

End Class
