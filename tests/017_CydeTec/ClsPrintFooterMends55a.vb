Imports Xunit

''' <summary>The records list's printing (clsPrint), each page drawn on a bitmap of its own.</summary>
Public Class ClsPrintFooterMends55a
    ''' <summary>23 rows over pages of about 11: the short last page shows "n of n".</summary>
    <Fact>
    Public Sub ShortLastPage_ShowsThePageTotal()
        MainWindow.Run(
            Sub(main)
                Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
                dgv.Columns.Add("a", "a") : dgv.Columns.Add("b", "b")
                For i As Integer = 1 To 23
                    dgv.Rows.Add(i.ToString, "x")
                Next
                Dim p As New CydeTec.clsPrint With {.DataGridView = dgv}
                ClsPrintFooterMends57b.AssertLastPageTotal(p.PrintDocument, dgv.Font)
            End Sub)
    End Sub
End Class
