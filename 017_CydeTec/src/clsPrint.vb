' Prints the rows of an assigned DataGridView as a paginated table through PrintDocument events.
' BeginPrint sums the widths of the columns to be printed and resets the paging state. Each
' PrintPage call then scales those columns to the page's margin width, draws a title, a shaded
' header row and as many rows as fit, and sets HasMorePages until nRowPos reaches RowCount. The
' fields nPageNo, nRowPos, NewPage and nTotalWidth, plus the static column lists inside each page
' handler, carry state from one page event to the next, so BeginPrint must run before the first
' page. The layout wired to m_printDoc leaves out the column at index 25 and prints its text as a
' full-width notes line under the row, while the m_customprintdoc handlers print every visible
' column. Option Compare Text makes the header-text comparisons case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports CydeTec.clsConstants
Imports CydeTec.clsUtil
Imports CydeTec.EnumMdl
Imports PELRAVELNorvivexCoDBMng
Imports Newtonsoft.Json

Public Class clsPrint

    Private m_sServer As String
    Dim m_dgv As DataGridView
    Public m_tab As enmRecordListTabs = enmRecordListTabs.AllRecords
    Private WithEvents m_printDoc As System.Drawing.Printing.PrintDocument
    Private WithEvents m_customprintdoc As System.Drawing.Printing.PrintDocument
    Dim oStringFormat As StringFormat
    ''' <summary>
    ''' Sum of the widths of the columns the active layout prints, set in BeginPrint; each page
    ''' divides by it to scale widths to the margin.
    ''' </summary>
    Dim nTotalWidth As Int16
    ''' <summary>
    ''' Index of the next grid row to print; it persists between PrintPage calls so each page
    ''' resumes where the last one stopped.
    ''' </summary>
    Dim nRowPos As Int16
    Dim NewPage As Boolean
    Dim nPageNo As Int16
    ''' <summary>
    ''' Rows finished on page 1, recorded by DrawFooter and used for the page total.
    ''' </summary>
    Dim nFirstPageRows As Int16
    Dim sHeader As String = "Records List On "
    Dim sUserName As String = " NorvivexContactManager"

    ''' <summary>
    ''' Width of the printed table, recomputed on page 1 of the main layout and used as the width of
    ''' notes lines.
    ''' </summary>
    Dim nTotalPageWidth As Int16 = 600

    Public Property DataGridView()
        Get
            Return m_dgv
        End Get
        Set(ByVal value)
            m_dgv = value
        End Set
    End Property

    Public ReadOnly Property PrintDocument() As System.Drawing.Printing.PrintDocument
        Get
            Return m_printDoc
        End Get
    End Property

    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares a print job on m_printDoc: text is right-aligned unless the language setting is
    ''' English_US, and nTotalWidth sums the visible text-box columns whose header differs from
    ''' column 25's.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

        oStringFormat = New StringFormat
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            oStringFormat.Alignment = StringAlignment.Near
        Else
            oStringFormat.Alignment = StringAlignment.Far
        End If


        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter
        nTotalWidth = 0

        Try

            For Each oColumn As DataGridViewColumn In m_dgv.Columns

                ' PrintPage applies the same filter; if the two differ, the scaled widths no
                ' longer add up to the margin width.
                If oColumn.Visible AndAlso oColumn.GetType Is GetType(DataGridViewTextBoxColumn) AndAlso
                    (m_dgv.Columns.Count <= 25 OrElse oColumn.HeaderText <> m_dgv.Columns(25).HeaderText) Then

                    nTotalWidth += oColumn.Width
                End If
            Next
        Catch ex As Exception

        End Try


        ' Resetting these lets the same document be printed again from row 0.
        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub

    ''' <summary>
    ''' Draws one page of the main layout; column positions are computed only on page 1 and kept in
    ''' Static lists, so later pages reuse them.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        If m_dgv Is Nothing Then Exit Sub

        ' Print each page of the report until we come to the last page.

        If m_dgv.Rows.Count > 0 Then

            ' arrColumnLefts and arrColumnWidths hold one entry per printed column in print order,
            ' while arrColumnType holds one entry per grid column by grid position, printed or
            ' not.
            Static arrColumnLefts As New ArrayList
            Static arrColumnWidths As New ArrayList
            Static arrColumnType As New ArrayList
            Static iCellHeight As Int16
            Dim iCount As Int16
            Dim iTopMargin As Int16
            Dim iLeftMargin As Int16
            Dim iTmpWidth As Int16
            Dim iIndex As Integer
            Dim sTmp As String
            Dim intFlag As Integer = 0
            Dim RowsPerPage As Int16

            'get top margin of page
            iTopMargin = e.MarginBounds.Top
            iLeftMargin = e.MarginBounds.Left

            iIndex = -1


            If nPageNo = 1 Then
                arrColumnLefts.Clear()
                arrColumnWidths.Clear()
                arrColumnType.Clear()

                For Each oColumn As DataGridViewColumn In m_dgv.Columns

                    If oColumn.Visible AndAlso oColumn.GetType Is GetType(DataGridViewTextBoxColumn) AndAlso
                        (m_dgv.Columns.Count <= 25 OrElse oColumn.HeaderText <> m_dgv.Columns(25).HeaderText) Then

                        ' This reduces to Width × MarginWidth / nTotalWidth; for example, a
                        ' 150-wide column out of 600 on a 650-wide margin gets Floor(162.5) = 162.
                        iTmpWidth = CType((Math.Floor(oColumn.Width / nTotalWidth * nTotalWidth * _
                                                (e.MarginBounds.Width / nTotalWidth))), Int16)

                        ' iCellHeight ends as the measured header height of the last printed
                        ' column at its scaled width, plus 11 of padding.
                        If m_dgv.Columns.Count > 25 AndAlso oColumn.HeaderText = m_dgv.Columns(25).HeaderText Then
                            iCellHeight = CType((e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, iTmpWidth).Height + 11), Int16)
                            iIndex = arrColumnWidths.Count
                        Else
                            iCellHeight = CType((e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, iTmpWidth).Height + 11), Int16)
                        End If

                        arrColumnLefts.Add(iLeftMargin)
                        arrColumnWidths.Add(iTmpWidth)
                        iLeftMargin = CType(iLeftMargin + iTmpWidth, Int16)
                    End If
                    arrColumnType.Add(oColumn.GetType)
                Next
                ' Subtracting the starting left margin leaves the total width of the printed
                ' table.
                iLeftMargin = CType(iLeftMargin - e.MarginBounds.Left, Int16)
                nTotalPageWidth = iLeftMargin
            End If

            Dim OldCellHeight As Integer
            ' The header row is re-measured and can differ from the data row height, so the page-1
            ' height is kept here and restored after the header.
            OldCellHeight = iCellHeight


            Dim cnt As Long

            Dim NotesHeight As Int16
            Dim iColIndex As Int16
            'get start for values 
            iCount = 0
            cnt = 0


            ' drCurrent is always row 0 and only supplies column indexes for the cell loop; the
            ' values printed come from drRow.
            Dim drCurrent As DataGridViewRow = m_dgv.Rows(0)

            ' Continues while rows remain and another line of the current height still ends above
            ' the bottom margin.
            While nRowPos < m_dgv.RowCount AndAlso iTopMargin + iCellHeight < e.MarginBounds.Height + e.MarginBounds.Top


                If NewPage Then
                    ' The title sits above the top margin, raised by its own measured height plus
                    ' 13.
                    e.Graphics.DrawString(sHeader + m_sServer, New Font(m_dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, _
                            e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, New Font(m_dgv.Font, FontStyle.Bold), _
                                e.MarginBounds.Width).Height - 13)

                    'reset top margin
                    iTopMargin = e.MarginBounds.Top


                    'set start for headers
                    iColIndex = 0

                    For Each oColumn As DataGridViewColumn In m_dgv.Columns

                        If oColumn.Visible AndAlso oColumn.GetType Is GetType(DataGridViewTextBoxColumn) AndAlso
                          (m_dgv.Columns.Count <= 25 OrElse oColumn.HeaderText <> m_dgv.Columns(25).HeaderText) Then

                            ' iTmpWidth is local to this call, so it holds the last scaled width
                            ' on page 1 and 0 on later pages.
                            iCellHeight = CType((e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, iTmpWidth).Height + 11), Int16)

                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(arrColumnLefts(iColIndex), iTopMargin, arrColumnWidths(iColIndex), iCellHeight))

                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(iColIndex), iTopMargin, arrColumnWidths(iColIndex), iCellHeight))

                            e.Graphics.DrawString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, New SolidBrush(Inherited(oColumn.InheritedStyle, m_dgv).ForeColor), New RectangleF(arrColumnLefts(iColIndex), iTopMargin, arrColumnWidths(iColIndex), iCellHeight), oStringFormat)

                            iColIndex += 1
                        End If

                    Next

                    NewPage = False

                End If
                ' Moves below the header or the previous line before the data row height is
                ' restored.
                iTopMargin = CType(iTopMargin + iCellHeight, Int16)

                iCellHeight = CType(OldCellHeight, Int16)


                'set start for values 
                iCount = 0
                cnt = 0

                Dim drRow As DataGridViewRow = m_dgv.Rows(nRowPos)

                Dim sNotes As String = ""

                ' Column 25, when present and visible, holds the row's notes; a non-empty value
                ' sets intFlag to 1 so the row is printed in two passes.
                If m_dgv.Columns.Count > 25 AndAlso drRow.Cells(25).DataGridView.Columns(25).Visible Then

                    sNotes = IIf(IsDBNull(drRow.Cells(25).Value), "", drRow.Cells(25).Value)
                    If sNotes.Length > 0 Then

                        If intFlag = 0 Then

                            intFlag = 1
                        End If

                    End If

                End If


                ' Second pass for the same row: the notes span the table width, and because
                ' iTopMargin already advanced by one cell height, only NotesHeight minus
                ' iCellHeight is added.
                If intFlag = 2 Then
                    sNotes = IIf(IsDBNull(drRow.Cells(25).Value), "", drRow.Cells(25).Value)

                    NotesHeight = CType((e.Graphics.MeasureString(sNotes, Inherited(drCurrent.InheritedStyle, m_dgv).Font,
                        e.MarginBounds.Width - 4).Height + 11), Int16)

                    e.Graphics.DrawString(sNotes, m_dgv.Font, New SolidBrush(m_dgv.ForeColor), New RectangleF(e.MarginBounds.Left, iTopMargin, nTotalPageWidth, NotesHeight), oStringFormat)

                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.MarginBounds.Left, iTopMargin, nTotalPageWidth, NotesHeight))

                    iTopMargin += NotesHeight - iCellHeight
                    intFlag = 0
                Else

                    ' iCount follows grid position to index arrColumnType and drRow, while cnt
                    ' follows print order into the layout lists.
                    For Each oCell As DataGridViewCell In drCurrent.Cells

                        If m_dgv.Columns(oCell.ColumnIndex).Visible AndAlso
                                (m_dgv.Columns.Count <= 25 OrElse m_dgv.Columns(oCell.ColumnIndex).HeaderText <> m_dgv.Columns(25).HeaderText) Then

                            If arrColumnType(iCount) Is GetType(DataGridViewTextBoxColumn) Then

                                If Not (intFlag <> 0 AndAlso iCount = 25) Then

                                    ' DBNull values print as empty text.
                                    sTmp = IIf(IsDBNull(drRow.Cells(iCount).Value), "", drRow.Cells(iCount).Value)

                                    e.Graphics.DrawString(sTmp, m_dgv.Font,
                                             New SolidBrush(m_dgv.ForeColor), New RectangleF(arrColumnLefts(cnt), iTopMargin,
                                             arrColumnWidths(cnt), iCellHeight), oStringFormat)

                                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(cnt), iTopMargin,
                                        arrColumnWidths(cnt), iCellHeight))

                                    cnt += 1

                                End If

                            End If

                        End If

                        iCount += 1

                    Next

                End If
                ' A row with notes keeps its nRowPos and sets intFlag to 2, so the next turn
                ' prints its notes before the row advances; intFlag is local, so if the page fills
                ' between the two passes, the next page starts with that row's cells again.
                If intFlag = 0 Then
                    nRowPos += 1

                Else
                    intFlag = 2

                End If


                ' Counts the lines drawn on this page, notes lines included.
                RowsPerPage += 1
            End While

            Call DrawFooter(m_dgv, e, RowsPerPage)

            ' Another page is requested while rows remain, and NewPage makes that page redraw the
            ' title and headers.
            If (nRowPos < m_dgv.RowCount) Then
                NewPage = True
                nPageNo += 1
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        End If


    End Sub
    ''' <summary>
    ''' Draws below the bottom margin: the date and time at the left, sUserName 200 left of where
    ''' the page label would sit right-aligned, and the page label centered 11 lower.
    ''' </summary>
    Private Sub DrawFooter(ByRef dgv As DataGridView, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal RowsPerPage As Int32)
        ' The total is RowCount divided by the rows finished on page 1, rounded up. For example,
        ' 95 rows with 40 finished on page 1 gives "1 of 3".
        If nPageNo = 1 Then nFirstPageRows = nRowPos
        Dim sPageNo As String = nPageNo.ToString + " of " + Math.Ceiling(dgv.RowCount / nFirstPageRows).ToString

        ' Add page info to the report footer.
        e.Graphics.DrawString(sUserName, dgv.Font, Brushes.Black, e.MarginBounds.Left - 200 + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, dgv.Font, _
               e.MarginBounds.Width).Width), e.MarginBounds.Top + e.MarginBounds.Height + 20)

        e.Graphics.DrawString(Now.ToLongDateString + " " + Now.ToShortTimeString, dgv.Font, Brushes.Black, e.MarginBounds.Left, _
                            e.MarginBounds.Top + e.MarginBounds.Height + 20)

        e.Graphics.DrawString(sPageNo, dgv.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, dgv.Font, _
            e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + e.MarginBounds.Height + 31)

    End Sub
    ''' <summary>
    ''' Only m_printDoc is created and wired here, to the main layout; the m_customprintdoc handlers
    ''' run only for a document assigned to that WithEvents field.
    ''' </summary>
    Public Sub New()
        m_printDoc = New System.Drawing.Printing.PrintDocument()
        AddHandler m_printDoc.BeginPrint, AddressOf PrintDocument1_BeginPrint
        AddHandler m_printDoc.PrintPage, AddressOf PrintDocument1_PrintPage
    End Sub
    ''' <summary>
    ''' Prepares the custom layout: text is always left-aligned, and nTotalWidth sums every visible
    ''' column whatever its type.
    ''' </summary>
    Private Sub m_customprintdoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_customprintdoc.BeginPrint
        oStringFormat = New StringFormat
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter
        nTotalWidth = 0

        For Each oColumn As DataGridViewColumn In m_dgv.Columns
            If oColumn.Visible Then nTotalWidth += oColumn.Width
        Next
        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub

    ''' <summary>
    ''' Uses the same paging fields as the main layout, but has no notes pass and no column filter
    ''' beyond visibility.
    ''' </summary>
    Private Sub m_customprintdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_customprintdoc.PrintPage
        If m_dgv Is Nothing Then Exit Sub

        If m_dgv.Rows.Count > 0 Then

            Static arrColumnLefts As New ArrayList
            Static arrColumnWidths As New ArrayList
            Static arrColumnType As New ArrayList
            Static iCellHeight As Int16
            Dim iCount As Int16
            Dim iTopMargin As Int16
            Dim iLeftMargin As Int16
            Dim iTmpWidth As Int16
            Dim sTmp As String
            Dim RowsPerPage As Int16
            iTopMargin = e.MarginBounds.Top
            iLeftMargin = e.MarginBounds.Left


            ' Widths scale the same way as in the main layout, and arrColumnType again gets an
            ' entry for every grid column.
            If nPageNo = 1 Then
                arrColumnLefts.Clear()
                arrColumnWidths.Clear()
                arrColumnType.Clear()

                For Each oColumn As DataGridViewColumn In m_dgv.Columns

                    If oColumn.Visible Then

                        iTmpWidth = CType((Math.Floor(oColumn.Width / nTotalWidth * nTotalWidth * _
                                                (e.MarginBounds.Width / nTotalWidth))), Int16)


                        iCellHeight = CType((e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, iTmpWidth).Height + 11), Int16)

                        arrColumnLefts.Add(iLeftMargin)
                        arrColumnWidths.Add(iTmpWidth)
                        iLeftMargin = CType(iLeftMargin + iTmpWidth, Int16)
                    End If
                    arrColumnType.Add(oColumn.GetType)
                Next
            End If

            Dim cnt As Long

            iCount = 0
            cnt = 0

            Dim drCurrent As DataGridViewRow = m_dgv.Rows(0)

            While nRowPos < m_dgv.RowCount AndAlso iTopMargin + iCellHeight < e.MarginBounds.Height + e.MarginBounds.Top


                If NewPage Then
                    e.Graphics.DrawString(sHeader + m_sServer, New Font(m_dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, _
                            e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, New Font(m_dgv.Font, FontStyle.Bold), _
                                e.MarginBounds.Width).Height - 13)


                    iTopMargin = e.MarginBounds.Top

                    ' Here iCount indexes the layout lists for the header cells; it is reset to 0
                    ' before the data cells.
                    For Each oColumn As DataGridViewColumn In m_dgv.Columns

                        If oColumn.Visible Then


                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(arrColumnLefts(iCount), iTopMargin, arrColumnWidths(iCount), iCellHeight))

                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(iCount), iTopMargin, arrColumnWidths(iCount), iCellHeight))

                            e.Graphics.DrawString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, New SolidBrush(Inherited(oColumn.InheritedStyle, m_dgv).ForeColor), New RectangleF(arrColumnLefts(iCount), iTopMargin, arrColumnWidths(iCount), iCellHeight), oStringFormat)

                            iCount += 1
                        End If

                    Next

                    NewPage = False

                End If
                iTopMargin = CType(iTopMargin + iCellHeight, Int16)

                iCount = 0
                cnt = 0

                Dim drRow As DataGridViewRow = m_dgv.Rows(nRowPos)
                Dim sNotes As String = ""

                For Each oCell As DataGridViewCell In drCurrent.Cells

                    If m_dgv.Columns(oCell.ColumnIndex).Visible Then


                        ' Only text-box and link cells print text, each in its own inherited font
                        ' and color; every visible column still gets a border and advances cnt,
                        ' keeping it aligned with the layout lists.
                        If arrColumnType(iCount) Is GetType(DataGridViewTextBoxColumn) OrElse arrColumnType(iCount) Is GetType(DataGridViewLinkColumn) Then

                            sTmp = IIf(IsDBNull(drRow.Cells(iCount).Value), "", drRow.Cells(iCount).Value)

                            e.Graphics.DrawString(sTmp, oCell.InheritedStyle.Font, _
                                New SolidBrush(oCell.InheritedStyle.ForeColor), New RectangleF(arrColumnLefts(cnt), iTopMargin, _
                                    arrColumnWidths(cnt), iCellHeight), oStringFormat)

                        End If


                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(cnt), iTopMargin, _
                            arrColumnWidths(cnt), iCellHeight))

                        cnt += 1

                    End If

                    iCount += 1

                Next

                ' Each turn prints exactly one row, so nRowPos always advances.
                nRowPos += 1

                RowsPerPage += 1
            End While

            Call DrawFooter(m_dgv, e, RowsPerPage)

            If (nRowPos < m_dgv.RowCount) Then
                NewPage = True
                nPageNo += 1
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        End If

    End Sub
End Class
