Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports Xunit

''' <summary>The page total in the footers of the call-center list's and address book's printing.</summary>
Public Class ClsPrintFooterMends57b

    ''' <summary>Prints doc page by page on 1800 x 450 bitmaps; asserts the last one shows "n of n".</summary>
    Friend Shared Sub AssertLastPageTotal(ByVal doc As PrintDocument, ByVal font As Font)
        Dim margin As New Rectangle(50, 50, 1600, 300)
        Dim t As Type = GetType(PrintDocument)
        t.GetMethod("OnBeginPrint", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {New PrintEventArgs()})
        Dim n As Integer = 0, bMore As Boolean = True
        Dim page As Bitmap = Nothing
        While bMore AndAlso n < 30
            n += 1
            page = New Bitmap(1800, 450)
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
                Dim e As New PrintPageEventArgs(g, margin, New Rectangle(0, 0, 1800, 450), Nothing)
                t.GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {e})
                bMore = e.HasMorePages
            End Using
        End While
        Assert.True(n > 2 AndAlso n < 23, n & " pages")
        ' the page number as the footer centres it, 31 below the bottom margin
        Dim sPageNo As String = n & " of " & n
        Using want As New Bitmap(1800, 450), g As Graphics = Graphics.FromImage(want)
            g.Clear(Color.White)
            g.DrawString(sPageNo, font, Brushes.Black, margin.Left + (margin.Width - g.MeasureString(sPageNo, font, margin.Width).Width) / 2, margin.Bottom + 31)
            For x As Integer = 450 To 1170
                For y As Integer = margin.Bottom + 31 To margin.Bottom + 60
                    Assert.True(want.GetPixel(x, y) = page.GetPixel(x, y), "the last page's number is not """ & sPageNo & """ at " & x & "," & y)
                Next
            Next
        End Using
    End Sub

    ''' <summary>23 call-center records, each with a one-line message row: the last page shows "n of n".</summary>
    <Fact>
    Public Sub CCPrint_MessageRows_LastPageShowsThePageTotal()
        MainWindow.Run(
            Sub(main)
                Dim cells() As String = Enumerable.Repeat("x", 25).Concat({"message"}).ToArray
                Dim dgv As DataGridView = ClsCCPrintPrintMends.Grid(Enumerable.Repeat(cells, 23).ToArray)
                Dim p As New CydeTec.clsCCPrint With {.DataGridView = dgv, .m_tab = CydeTec.EnumMdl.enmRecordListTabs.CartablesCallCenter}
                AssertLastPageTotal(p.PrintDocument, dgv.Font)
            End Sub)
    End Sub

    ''' <summary>23 address book rows over pages of about 11: the short last page shows "n of n".</summary>
    <Fact>
    Public Sub ABPrint_ShortLastPage_ShowsThePageTotal()
        MainWindow.Run(
            Sub(main)
                Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
                dgv.Columns.Add("a", "a") : dgv.Columns.Add("b", "b")
                ' Mono's column InheritedStyle has no font from the grid; the columns carry their own
                dgv.Columns(0).DefaultCellStyle.Font = dgv.Font : dgv.Columns(1).DefaultCellStyle.Font = dgv.Font
                For i As Integer = 1 To 23
                    dgv.Rows.Add(i.ToString, "x")
                Next
                Dim p As New CydeTec.clsABPrint With {.DataGridView = dgv}
                AssertLastPageTotal(p.PrintDocument, dgv.Font)
            End Sub)
    End Sub

End Class
