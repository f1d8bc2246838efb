Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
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
                Dim margin As New Rectangle(50, 50, 1600, 300)
                Dim t As Type = GetType(PrintDocument)
                t.GetMethod("OnBeginPrint", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(p.PrintDocument, {New PrintEventArgs()})
                Dim n As Integer = 0, bMore As Boolean = True
                Dim page As Bitmap = Nothing
                While bMore AndAlso n < 30
                    n += 1
                    page = New Bitmap(1800, 450)
                    Using g As Graphics = Graphics.FromImage(page)
                        g.Clear(Color.White)
                        Dim e As New PrintPageEventArgs(g, margin, New Rectangle(0, 0, 1800, 450), Nothing)
                        t.GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(p.PrintDocument, {e})
                        bMore = e.HasMorePages
                    End Using
                End While
                Assert.True(n > 1 AndAlso n < 23, n & " pages")
                ' the page number as the footer centres it, 31 below the bottom margin
                Dim sPageNo As String = n & " of " & n
                Using want As New Bitmap(1800, 450), g As Graphics = Graphics.FromImage(want)
                    g.Clear(Color.White)
                    g.DrawString(sPageNo, dgv.Font, Brushes.Black, margin.Left + (margin.Width - g.MeasureString(sPageNo, dgv.Font, margin.Width).Width) / 2, margin.Bottom + 31)
                    For x As Integer = 450 To 1170
                        For y As Integer = margin.Bottom + 31 To margin.Bottom + 60
                            Assert.True(want.GetPixel(x, y) = page.GetPixel(x, y), "the last page's number is not """ & sPageNo & """ at " & x & "," & y)
                        Next
                    Next
                End Using
            End Sub)
    End Sub
End Class
