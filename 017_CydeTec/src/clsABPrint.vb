' Prints the rows of a DataGridView as a ruled table across as many pages as needed, driven by
' PrintDocument events. BeginPrint sums the widths of the printable columns and resets the page,
' row and new-page state. Each PrintPage call then scales the columns to the margin width on page
' 1, draws a title and a gray header row at the top of the page, draws rows until the next one
' would reach the bottom margin, and finishes with DrawFooter. Page number, row position and
' several Static locals carry over between PrintPage calls, so BeginPrint must run before the
' first page. The default document leaves column 25 out of the table and prints its text as a
' full-width notes line under the record, while the m_customprintdoc handlers print every visible
' column as one line; under Option Compare Text the header comparisons against column 25 ignore
' case.
Option Compare Text

Imports System.Drawing.Printing

Public Class clsABPrint
    Private m_sServer As String
    Private m_dgv As DataGridView
    Public m_tab As enmRecordListTabs = enmRecordListTabs.AllRecords
    ''' <summary>
    ''' m_printDoc is wired by hand in the constructor; m_customprintdoc relies on Handles clauses,
    ''' so its handlers run only once a document is assigned to that field.
    ''' </summary>
    Private WithEvents m_printDoc, m_customprintdoc As PrintDocument
    Private oStringFormat As StringFormat
    ''' <summary>
    ''' Sum of the grid widths of the columns being printed, set in BeginPrint; PrintPage divides by
    ''' it to scale each column, so it must be nonzero before page 1.
    ''' </summary>
    Private nTotalWidth As Short '
    ''' <summary>
    ''' Index of the next grid row to print; it survives across pages and is reset only in
    ''' BeginPrint.
    ''' </summary>
    Private nRowPos As Short '
    ''' <summary>
    ''' True when the next row drawn is the first on a page, so the title and column header are
    ''' drawn before it.
    ''' </summary>
    Private NewPage As Boolean  '
    ''' <summary>
    ''' 1-based page being printed; page 1 triggers the column layout pass in PrintPage and the
    ''' nFirstPageRows capture in DrawFooter.
    ''' </summary>
    Private nPageNo As Short '
    ''' <summary>
    ''' Records finished on page 1, later used as rows per page for the total-page estimate.
    ''' </summary>
    Private nFirstPageRows As Short
    ''' <summary>
    ''' Title text placed before the server name; the default PrintPage replaces it on each new
    ''' page, and the custom document prints whatever value it holds at that time.
    ''' </summary>
    Private sHeader As String = "Records List On "
    Private sUserName As String = " NorvivexContactManager"
    ''' <summary>
    ''' Replaced on page 1 by the sum of the scaled column widths, which is also the width of each
    ''' notes box.
    ''' </summary>
    Private nTotalPageWidth As Short = 600
    ''' <summary>
    ''' Handlers are attached here rather than with Handles; callers print through the PrintDocument
    ''' property, which returns this document.
    ''' </summary>
    Public Sub New()
        m_printDoc = New PrintDocument
        AddHandler m_printDoc.BeginPrint, AddressOf PrintDocument1_BeginPrint
        AddHandler m_printDoc.PrintPage, AddressOf PrintDocument1_PrintPage
    End Sub

    ''' <summary>
    ''' Typed as Object, but the setter converts the value to DataGridView at run time, so any other
    ''' type fails on assignment; PrintPage prints nothing while it is Nothing.
    ''' </summary>
    Public Property DataGridView() As Object
        Get
            Return m_dgv
        End Get
        Set(ByVal value As Object)
            m_dgv = value
        End Set
    End Property

    Public ReadOnly Property PrintDocument() As PrintDocument
        Get
            Return m_printDoc
        End Get
    End Property

    ''' <summary>
    ''' Appended to the title text drawn above the top margin of each page.
    ''' </summary>
    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set
    End Property

#Region "event handlers to print"
    ''' <summary>
    ''' Runs once per print job before the first page; text aligns left for US English and right for
    ''' any other language setting, is centred vertically, and is cut with an ellipsis when it does
    ''' not fit.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs)
        oStringFormat = New StringFormat
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            oStringFormat.Alignment = StringAlignment.Near
        Else
            oStringFormat.Alignment = StringAlignment.Far
        End If
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        'Calculate the total column width
        nTotalWidth = 0
        Try
            ' Only visible text-box columns count, and with more than 25 columns any column whose
            ' header matches column 25's is left out because that text prints as a notes line;
            ' PrintPage repeats the same filter so the positions line up.
            For Each DataGridViewGridHeader As DataGridViewColumn In m_dgv.Columns
                If DataGridViewGridHeader.Visible AndAlso DataGridViewGridHeader.GetType() Is GetType(DataGridViewTextBoxColumn) Then
                    If m_dgv.Columns.Count > 25 AndAlso DataGridViewGridHeader.HeaderText = m_dgv.Columns(25).HeaderText Then
                    Else
                        nTotalWidth += DataGridViewGridHeader.Width
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub

    ''' <summary>
    ''' Called once per page until HasMorePages is left False; each call draws from nRowPos onward
    ''' and returns early with HasMorePages True when the next row would pass the bottom margin.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        If m_dgv Is Nothing OrElse m_dgv.Rows.Count <= 0 Then Exit Sub

        ' Statics persist between calls: the column lists are built on page 1 and reused on later
        ' pages, and bMultiRow carries a pending notes line across a page break.
        Static rowheight As Short
        Static arrColPos As New ArrayList
        Static arrColWidth As New ArrayList
        Static arrColType As New ArrayList
        Static headerheight As Short

        Dim nTunedWidth As Short
        Dim colcount As Short
        Dim h As Integer
        Static bMultiRow As Integer

        Dim nTop As Short = e.MarginBounds.Top
        Dim nLeft As Short = e.MarginBounds.Left
        Dim pagecount As Short, nRowsOnPage As Short
        Dim dgvr As DataGridViewRow
        Dim cellValue As String, icol As Long = 0, irow As Long, longest As Integer = -1
        Dim row As DataGridViewRow, scell As String, maxWidth As Short, cell As DataGridViewCell, i As Integer
        Dim sNotes As String, nNotesHeight As Integer

        If nPageNo = 1 Then headerheight = 0
        If nPageNo = 1 Then
            arrColPos.Clear()
            arrColWidth.Clear()
            arrColType.Clear()
        End If

        'Before printing the first page
        'Calculate the height of the grid header and determine the longest column
        If nPageNo = 1 Then
            For Each dc As DataGridViewColumn In m_dgv.Columns
                If dc.Visible AndAlso dc.GetType() Is GetType(DataGridViewTextBoxColumn) Then
                    If m_dgv.Columns.Count <= 25 OrElse dc.HeaderText <> m_dgv.Columns(25).HeaderText Then
                        ' The expression reduces to Floor(dc.Width * MarginBounds.Width /
                        ' nTotalWidth); for example, a 100-wide column out of 400 total on a
                        ' 650-wide margin gets Floor(162.5) = 162, so the columns together fill
                        ' the margin width less rounding.
                        nTunedWidth = Math.Floor(dc.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth))
                        If m_dgv.Columns.Count > 25 AndAlso dc.HeaderText = m_dgv.Columns(25).HeaderText Then
                            headerheight = Math.Max(e.Graphics.MeasureString(dc.HeaderText, dc.InheritedStyle.Font, nTunedWidth).Height + 11, headerheight)
                            longest = arrColWidth.Count
                        Else
                            headerheight = Math.Max(e.Graphics.MeasureString(dc.HeaderText, dc.InheritedStyle.Font, nTunedWidth).Height + 11, headerheight)
                        End If

                        ' arrColPos and arrColWidth hold one entry per printed column, indexed by
                        ' print order (icol).
                        arrColPos.Add(nLeft)
                        arrColWidth.Add(nTunedWidth)

                        nLeft += nTunedWidth
                    End If
                End If
                ' arrColType gets an entry for every grid column, printed or not, so it is indexed
                ' by grid column index (colcount) rather than by print order.
                arrColType.Add(dc.GetType)
            Next
            ' After subtracting the left margin, nLeft is the summed scaled width, which becomes
            ' the width of the notes box.
            nLeft -= e.MarginBounds.Left
            nTotalPageWidth = nLeft
        End If
        irow = 0

        ' h keeps the header height from before this page's header measurement, so data rows can
        ' be restored to it.
        h = headerheight
        If nPageNo = 1 Then bMultiRow = 0
        ' Row 0 supplies only the cell enumeration and the font used to measure notes; cell values
        ' are read from the current row dgvr.
        row = m_dgv.Rows(0)

        'Draw rows
        While nRowPos < m_dgv.RowCount
            'Check whether there's need to draw a new page
            nNotesHeight = 0
            ' While a notes line is pending and the page has already started, its measured height
            ' joins the fit test so the notes box must also fit; at the start of a page it is not
            ' added.
            If bMultiRow = 2 AndAlso Not NewPage Then nNotesHeight = e.Graphics.MeasureString(CStr(IIf(IsDBNull(m_dgv.Rows(nRowPos).Cells(25).Value), "", m_dgv.Rows(nRowPos).Cells(25).Value)), row.InheritedStyle.Font, e.MarginBounds.Width - 4).Height + 11
            ' nTop is the top of the previous row or of the header, so nTop + headerheight is
            ' where the next row would start; once that reaches the bottom margin, the page is
            ' closed.
            If nTop + headerheight + nNotesHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                ' nRowsOnPage counts the rows drawn on this page, notes lines included, and is
                ' passed to DrawFooter as rows per page.
                DrawFooter(m_dgv, e, nRowsOnPage)
                NewPage = True
                nPageNo += 1
                e.HasMorePages = True
                Exit Sub
            Else
                If NewPage Then
                    'set header
                    sHeader = "Address book on "

                    'Draw Header
                    Using oBoldFont As New Font(m_dgv.Font, FontStyle.Bold)
                        ' The title sits above the top margin: the measured title height plus 13
                        ' is subtracted from the top.
                        e.Graphics.DrawString(sHeader & m_sServer, oBoldFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, oBoldFont, e.MarginBounds.Width).Height - 13)
                    End Using

                    'Draw Column Header
                    nTop = CShort(e.MarginBounds.Top)

                    colcount = 0
                    ' Header height is re-measured at each new page and can only grow from its
                    ' current value, taking the tallest printed header.
                    For Each dc As DataGridViewColumn In m_dgv.Columns
                        If dc.Visible AndAlso dc.GetType() Is GetType(DataGridViewTextBoxColumn) Then
                            If m_dgv.Columns.Count <= 25 OrElse dc.HeaderText <> m_dgv.Columns(25).HeaderText Then
                                headerheight = Math.Max(e.Graphics.MeasureString(dc.HeaderText, dc.InheritedStyle.Font, nTunedWidth).Height + 11, headerheight)
                            End If
                        End If
                    Next

                    For Each dc As DataGridViewColumn In m_dgv.Columns
                        If dc.Visible AndAlso dc.GetType() Is GetType(DataGridViewTextBoxColumn) Then
                            If m_dgv.Columns.Count <= 25 OrElse dc.HeaderText <> m_dgv.Columns(25).HeaderText Then
                                headerheight = Math.Max(e.Graphics.MeasureString(dc.HeaderText, dc.InheritedStyle.Font, nTunedWidth).Height + 11, headerheight)
                                ' Header cells use the page-1 positions in print order; here
                                ' colcount counts printed columns, not grid columns.
                                e.Graphics.FillRectangle(Brushes.LightGray, New Rectangle(CInt(arrColPos.Item(colcount)), CInt(nTop), CInt(arrColWidth.Item(colcount)), CInt(headerheight)))
                                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CInt(arrColPos.Item(colcount)), CInt(nTop), CInt(arrColWidth.Item(colcount)), CInt(headerheight)))
                                Using oBrush As New SolidBrush(dc.InheritedStyle.ForeColor)
                                    e.Graphics.DrawString(dc.HeaderText, dc.InheritedStyle.Font, oBrush, New RectangleF(CSng(arrColPos.Item(colcount)), CSng(nTop), CSng(arrColWidth.Item(colcount)), CSng(headerheight)), oStringFormat)
                                End Using
                                colcount += 1
                            End If
                        End If
                    Next

                    NewPage = False
                End If

                'Draw Columns Contents
                nTop += headerheight
                ' Restoring from h keeps data rows at the saved height even if this page's header
                ' measured taller.
                headerheight = h

                colcount = 0

                icol = 0

                dgvr = m_dgv.Rows(nRowPos)

                sNotes = ""
                ' Column 25 holds the notes text; a non-empty value in a visible column 25 marks
                ' the record for a second pass, with bMultiRow set to 1 here and to 2 at the end
                ' of this iteration.
                If m_dgv.Columns.Count > 25 Then
                    If dgvr.Cells(25).DataGridView.Columns(25).Visible Then
                        sNotes = IIf(IsDBNull(dgvr.Cells(25).Value), "", dgvr.Cells(25).Value)
                        If sNotes.Length > 0 Then
                            If bMultiRow = 0 Then
                                bMultiRow = 1
                            End If
                        End If
                    End If
                End If

                ' Second pass for the same record: the notes span the full printed width, with a
                ' height measured against the margin width minus 4, plus 11.
                If bMultiRow = 2 Then
                    sNotes = IIf(IsDBNull(dgvr.Cells(25).Value), "", dgvr.Cells(25).Value)
                    rowheight = e.Graphics.MeasureString(sNotes, row.InheritedStyle.Font, e.MarginBounds.Width - 4).Height + 11
                    Using oBrush As New SolidBrush(m_dgv.ForeColor)
                        e.Graphics.DrawString(sNotes, m_dgv.Font, oBrush, New RectangleF(CSng(e.MarginBounds.Left), CSng(nTop), CSng(nTotalPageWidth), CSng(rowheight)), oStringFormat)
                    End Using
                    e.Graphics.DrawRectangle(Drawing.Pens.Black, New Rectangle(e.MarginBounds.Left, CInt(nTop), CInt(nTotalPageWidth), CInt(rowheight)))

                    ' Subtracting headerheight means the next iteration's nTop += headerheight
                    ' lands directly below the notes box.
                    nTop += rowheight - headerheight
                    bMultiRow = 0
                Else
                    ' colcount tracks the grid column index for arrColType and the value lookup,
                    ' while icol tracks the printed slot.
                    For Each cell In row.Cells
                        ' Empty branch: the notes column is not drawn in the table, yet colcount
                        ' still advances at the label below.
                        If m_dgv.Columns.Count > 25 AndAlso m_dgv.Columns(cell.ColumnIndex).HeaderText = m_dgv.Columns(25).HeaderText Then
                        ElseIf m_dgv.Columns(cell.ColumnIndex).Visible Then
                            ' Only text-box columns are drawn, matching the page-1 filter that
                            ' built arrColPos, so icol stays in step with the printed slots.
                            If arrColType.Item(CInt(colcount)) Is GetType(DataGridViewTextBoxColumn) Then

                                If bMultiRow <> 0 Then
                                    If colcount = 25 Then
                                        GoTo SkipProcessingRemainCells
                                    End If
                                End If

                                ' A DBNull value prints as an empty string; each cell is drawn at
                                ' the data-row height headerheight and boxed.
                                cellValue = IIf(IsDBNull(dgvr.Cells(colcount).Value), "", dgvr.Cells(colcount).Value)
                                Using oBrush As New SolidBrush(m_dgv.ForeColor)
                                    e.Graphics.DrawString(cellValue, m_dgv.Font, oBrush, New RectangleF(CSng(arrColPos.Item(CInt(icol))), CSng(nTop), CSng(arrColWidth.Item(CInt(icol))), CSng(headerheight)), oStringFormat)
                                End Using
                                e.Graphics.DrawRectangle(Drawing.Pens.Black, New Rectangle(CInt(arrColPos.Item(CInt(icol))), CInt(nTop), CInt(arrColWidth.Item(CInt(icol))), CInt(headerheight)))

                                icol += 1
                            End If
                        End If
SkipProcessingRemainCells:
                        colcount += 1
                    Next
                End If

                ' A record with notes is not advanced until its notes line is drawn, so it takes
                ' two passes and counts twice in nRowsOnPage.
                If bMultiRow = 0 Then
                    nRowPos += 1
                Else
                    bMultiRow = 2
                End If
                nRowsOnPage += 1
            End If
        End While
        ' After the last row the footer is drawn, and HasMorePages False ends the job.
        DrawFooter(m_dgv, e, nRowsOnPage)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws below the bottom margin: the date and time at the left, the page indicator centred,
    ''' and the sUserName label placed ahead of the indicator.
    ''' </summary>
    Private Sub DrawFooter(ByRef dgv As DataGridView, ByVal e As Printing.PrintPageEventArgs, ByVal RowsPerPage As Integer)
        ' The total is estimated from the rows finished on page 1. For example, 95 rows with 40
        ' finished on page 1 gives Ceiling(2.375) = 3.
        If nPageNo = 1 Then nFirstPageRows = nRowPos
        Dim sPageInd As String = (nPageNo).ToString + " of " + Math.Ceiling(dgv.RowCount / nFirstPageRows).ToString

        ' The label starts 200 units left of where a right-aligned page indicator would begin;
        ' with margin left 100, width 650 and indicator width 50, that gives 100 - 200 + 600 =
        ' 500.
        e.Graphics.DrawString(sUserName, dgv.Font, Brushes.Black, CSng(e.MarginBounds.Left - (200) + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageInd, dgv.Font, e.MarginBounds.Width).Width)), CSng(e.MarginBounds.Top + e.MarginBounds.Height + 20))
        e.Graphics.DrawString(Now.ToLongDateString + " " + Now.ToShortTimeString, dgv.Font, Brushes.Black, CSng(e.MarginBounds.Left), CSng(e.MarginBounds.Top + e.MarginBounds.Height + 20))
        ' Centred and 11 units below the other footer text; with the same numbers, 100 + (650 -
        ' 50) / 2 = 400.
        e.Graphics.DrawString(sPageInd, dgv.Font, Brushes.Black, CSng(e.MarginBounds.Left + ((e.MarginBounds.Width - e.Graphics.MeasureString(sPageInd, dgv.Font, e.MarginBounds.Width).Width) / 2)), e.MarginBounds.Top + e.MarginBounds.Height + 31)
    End Sub
#End Region

#Region "Custom PrintDoc"
    ''' <summary>
    ''' Same setup as the default BeginPrint, except that text always aligns left and every visible
    ''' column counts toward nTotalWidth, whatever its type.
    ''' </summary>
    Private Sub m_customprintdoc_BeginPrint(sender As Object, e As PrintEventArgs) Handles m_customprintdoc.BeginPrint
        oStringFormat = New StringFormat
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        'Calculate the total column width
        nTotalWidth = 0
        For Each DataGridViewGridHeader As DataGridViewColumn In m_dgv.Columns
            If DataGridViewGridHeader.Visible Then
                nTotalWidth += DataGridViewGridHeader.Width
            End If
        Next
        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub

    ''' <summary>
    ''' Prints every visible column as a single-line row with no notes pass, sharing the page-break
    ''' test, footer and page state with the default handler.
    ''' </summary>
    Private Sub m_customprintdoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles m_customprintdoc.PrintPage
        If m_dgv Is Nothing OrElse m_dgv.Rows.Count <= 0 Then Exit Sub

        Static arrColPos As New ArrayList
        Static arrColWidth As New ArrayList
        Static arrColType As New ArrayList
        Static headerheight As Short

        Dim nTunedWidth As Short
        Dim colcount As Short

        Dim nTop As Short = e.MarginBounds.Top
        Dim nLeft As Short = e.MarginBounds.Left
        Dim pagecount As Short, nRowsOnPage As Short
        Dim dgvr As DataGridViewRow, row As DataGridViewRow
        Dim cellValue As String, icol As Long = 0, irow As Long
        Dim scell As String
        Dim maxWidth As Short


        'Before printing the first page
        'Calculate the height of the grid header and determine the longest column


        If nPageNo = 1 Then
            ' On page 1 every visible column gets a scaled slot; headerheight comes from the last
            ' visible column's measured header, not the tallest.
            For Each dc As DataGridViewColumn In m_dgv.Columns
                If dc.Visible Then
                    nTunedWidth = Math.Floor(dc.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth))
                    headerheight = CShort(e.Graphics.MeasureString(dc.HeaderText, dc.InheritedStyle.Font, nTunedWidth).Height + 11)

                    arrColPos.Add(nLeft)
                    arrColWidth.Add(nTunedWidth)

                    nLeft += nTunedWidth
                End If
                ' One type entry per grid column, indexed by colcount, as in the default handler.
                arrColType.Add(dc.GetType)
            Next
        End If

        irow = 0
        row = m_dgv.Rows(0)

        'Draw rows
        While nRowPos < m_dgv.RowCount
            'Check whether there's need to draw a new page
            If nTop + headerheight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                DrawFooter(m_dgv, e, nRowsOnPage)
                NewPage = True
                nPageNo += 1
                e.HasMorePages = True
                Exit Sub
            Else
                If NewPage Then
                    'Draw Header
                    e.Graphics.DrawString(sHeader & m_sServer, New Font(m_dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, New Font(m_dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                    'Draw Column Header
                    nTop = CShort(e.MarginBounds.Top)

                    colcount = 0
                    ' Every visible column gets a header cell, so colcount here equals the printed
                    ' slot index.
                    For Each dc As DataGridViewColumn In m_dgv.Columns
                        If dc.Visible Then
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(CInt(arrColPos.Item(colcount)), CInt(nTop), CInt(arrColWidth.Item(colcount)), CInt(headerheight)))
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CInt(arrColPos.Item(colcount)), CInt(nTop), CInt(arrColWidth.Item(colcount)), CInt(headerheight)))
                            e.Graphics.DrawString(dc.HeaderText, dc.InheritedStyle.Font, New SolidBrush(dc.InheritedStyle.ForeColor), New RectangleF(CSng(arrColPos.Item(colcount)), CSng(nTop), CSng(arrColWidth.Item(colcount)), CSng(headerheight)), oStringFormat)
                            colcount += 1
                        End If
                    Next

                    NewPage = False
                End If

                'Draw Columns Contents
                nTop += headerheight

                colcount = 0
                icol = 0

                dgvr = m_dgv.Rows(nRowPos)

                cellValue = ""

                For Each cell As DataGridViewCell In row.Cells
                    If m_dgv.Columns(cell.ColumnIndex).Visible Then
                        ' Text and link columns print their value; other visible types get only an
                        ' empty box but still take a slot, so icol stays aligned.
                        If arrColType.Item(colcount) Is GetType(DataGridViewTextBoxColumn) OrElse arrColType.Item(colcount) Is GetType(DataGridViewLinkColumn) Then
                            cellValue = IIf(IsDBNull(dgvr.Cells(colcount).Value), "", dgvr.Cells(colcount).Value)
                            ' Font and colour come from row 0's cell in that column, while the
                            ' value comes from the current row.
                            e.Graphics.DrawString(cellValue, cell.InheritedStyle.Font, New SolidBrush(cell.InheritedStyle.ForeColor), New RectangleF(CSng(arrColPos.Item(CInt(icol))), CSng(nTop), CSng(arrColWidth.Item(CInt(icol))), CSng(headerheight)), oStringFormat)
                        End If
                        e.Graphics.DrawRectangle(Drawing.Pens.Black, New Rectangle(CInt(arrColPos.Item(CInt(icol))), CInt(nTop), CInt(arrColWidth.Item(CInt(icol))), CInt(headerheight)))
                        icol += 1
                    End If
                    colcount = colcount + 1
                Next


                ' Each record takes exactly one line here, so nRowPos advances on every pass.
                nRowPos += 1

                nRowsOnPage += 1
            End If
        End While
        DrawFooter(m_dgv, e, nRowsOnPage)
        e.HasMorePages = False
    End Sub
#End Region

End Class
