Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports Xunit

''' <summary>The call-center list's printing (clsCCPrint), its pages drawn on a bitmap.</summary>
Public Class ClsCCPrintPrintMends

    ''' <summary>Prints doc on pages of the given margin bounds; returns the page count, at most 10.</summary>
    Friend Shared Function PrintPages(ByVal doc As PrintDocument, ByVal margin As Rectangle) As Integer
        Dim t As Type = GetType(PrintDocument)
        t.GetMethod("OnBeginPrint", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {New PrintEventArgs()})
        Using bmp As New Bitmap(margin.Right + 100, margin.Bottom + 100), g As Graphics = Graphics.FromImage(bmp)
            For n As Integer = 1 To 10
                Dim e As New PrintPageEventArgs(g, margin, New Rectangle(0, 0, bmp.Width, bmp.Height), Nothing)
                t.GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {e})
                If Not e.HasMorePages Then Return n
            Next
        End Using
        Return 11
    End Function

    ''' <summary>A grid of 26 text columns "h0".."h25" and the given rows of cells.</summary>
    Friend Shared Function Grid(ByVal ParamArray rows()() As String) As DataGridView
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        For i As Integer = 0 To 25
            dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "h" & i, .HeaderText = "h" & i})
        Next
        For Each r() As String In rows
            dgv.Rows.Add(r)
        Next
        Return dgv
    End Function

    ''' <summary>
    ''' A page that ends right after a message row: the next page prints the rest with the header
    ''' height, and the printing ends.
    ''' </summary>
    <Fact>
    Public Sub PageBreakAfterMessageRow_TheNextPagePrintsTheRest()
        MainWindow.Run(
            Sub(main)
                Dim sMessage As String = String.Join(vbLf, Enumerable.Repeat("message", 12))
                Dim cells() As String = Enumerable.Repeat("x", 25).Concat({sMessage}).ToArray
                Dim dgv As DataGridView = Grid(cells, cells)
                Dim p As New CydeTec.clsCCPrint With {.DataGridView = dgv, .m_tab = CydeTec.EnumMdl.enmRecordListTabs.CartablesCallCenter}
                ' page height: header, record and message row fit; the next record does not
                Dim b, m As Integer
                Using bmp As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bmp)
                    b = CShort(g.MeasureString("h24", dgv.Font, 40).Height + 11)
                    m = CInt(g.MeasureString(sMessage, dgv.Font, 1000 - 4).Height + 11)
                End Using
                Assert.True(m > 3 * b)
                Assert.Equal(2, PrintPages(p.PrintDocument, New Rectangle(50, 50, 1000, m + 2 * b + b \ 2)))
            End Sub)
    End Sub

    ''' <summary>A call-center grid with a link column among its text columns prints its page.</summary>
    <Fact>
    Public Sub LinkColumn_ThePagePrints()
        MainWindow.Run(
            Sub(main)
                Dim dgv As DataGridView = Grid(Enumerable.Repeat("x", 26).ToArray)
                dgv.Columns.Insert(1, New DataGridViewLinkColumn With {.HeaderText = "l"})
                Dim p As New CydeTec.clsCCPrint With {.DataGridView = dgv, .m_tab = CydeTec.EnumMdl.enmRecordListTabs.CallCenter}
                Assert.Equal(1, PrintPages(p.PrintDocument, New Rectangle(50, 50, 1000, 1000)))
            End Sub)
    End Sub

    ''' <summary>The cartable's call-center grid (19 columns, no message column) prints its page.</summary>
    <Fact>
    Public Sub CartableGridOf19Columns_ThePagePrints()
        MainWindow.Run(
            Sub(main)
                Dim dgv As DataGridView = Grid(Enumerable.Repeat("x", 26).ToArray)
                While dgv.Columns.Count > 19
                    dgv.Columns.RemoveAt(19)
                End While
                Dim p As New CydeTec.clsCCPrint With {.DataGridView = dgv, .m_tab = CydeTec.EnumMdl.enmRecordListTabs.CartablesCallCenter}
                Assert.Equal(1, PrintPages(p.PrintDocument, New Rectangle(50, 50, 1000, 1000)))
            End Sub)
    End Sub

End Class
