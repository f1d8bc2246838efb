' Prints the rows of a DataGridView through PrintDocument events, with a bold title above the top
' margin, a gray header row on each page, bordered cells and a footer. BeginPrint resets the
' shared paging state (row position, page number, new-page flag) and sums the widths of the
' printable columns. PrintPage scales those widths to the page margin on page 1, keeps them in
' Static lists for later pages, and draws bands until the next one would pass the bottom margin,
' setting HasMorePages so the framework calls it again. On tabs other than CallCenter and
' CallCentersSearchResult, a non-empty column-25 value is printed as an extra full-width band
' under its row. A second handler pair does the same work for m_customprintdoc, using every
' visible column and no extra band, and Option Compare Text makes the HeaderText comparisons
' case-insensitive.
Option Compare Text
Imports System.Drawing.Printing
Imports System.ComponentModel
Public Class clsCCPrint
    ''' <summary>
    ''' Appended to the title text at the top of every page and set through the Server property.
    ''' </summary>
    Private m_sServer As String
    ''' <summary>
    ''' For Viewings purpose
    ''' </summary>
    Dim m_dgv As DataGridView

    ''' <summary>
    ''' Picks the layout: only on tabs other than CallCenter and CallCentersSearchResult is the
    ''' column-25 content moved out of the cell row into its own band.
    ''' </summary>
    Public m_tab As EnumMdl.enmRecordListTabs = EnumMdl.enmRecordListTabs.AllRecords
    ''' <summary>
    ''' Created in New and wired there with AddHandler, because no Handles clause binds its events.
    ''' </summary>
    Dim WithEvents m_printDoc As PrintDocument
    Dim WithEvents m_customprintdoc As PrintDocument

    ' The PrintDocument control will perform the actual printing.
    ' PrintPage event occurs for each page to be printed.
    Private oStringFormat As StringFormat ' Holds formatting hints
    Private nTotalWidth As Int16          ' Width required for the DGV columns (as set in their DefaultCellStyle)
    Private nRowPos As Int16 ' Holds which Row we are currently printing
    Private NewPage As Boolean ' Indicates if a new page is reached
    Private nPageNo As Int16            ' Track the pages printed
    ''' <summary>
    ''' Title prefix; the server name is appended when the title is drawn.
    ''' </summary>
    Private sHeader As String = "Records List On "
    ''' <summary>
    ''' Footer text drawn to the left of the page number.
    ''' </summary>
    Private sUserName As String = " NorvivexContactManager"
    ''' <summary>
    ''' Overwritten on page 1 of the main document with the sum of the scaled column widths, so
    ''' message bands span exactly the printed columns.
    ''' </summary>
    Private nTotalPageWidth As Int16 = 600
    ''' <summary>
    ''' Set by DrawFooter on page 1 and reused as the divisor of the page total on every later page.
    ''' </summary>
    Private nFirstPageRows As Int32

    ''' <summary>
    ''' Callers hand this document to a print dialog or preview; its handlers are already attached
    ''' by New.
    ''' </summary>
    Public ReadOnly Property PrintDocument() As PrintDocument
        Get
            Return m_printDoc
        End Get

    End Property
    ''' <summary>
    ''' Declared As Object; the setter converts Value to DataGridView when it stores it, and a grid
    ''' must be set before printing because BeginPrint reads m_dgv.Columns.
    ''' </summary>
    Public Property DataGridView()
        Get
            Return m_dgv
        End Get
        Set(ByVal Value)
            m_dgv = Value
        End Set
    End Property
    Public Property Server As String
        Get
            Return m_sServer
        End Get
        Set(value As String)
            m_sServer = value
        End Set
    End Property
    ''' <summary>
    ''' Runs once per job before the first PrintPage. The page number has to go back to 1 because
    ''' PrintPage rebuilds its column layout only on page 1, and nRowPos has to go back to 0 because
    ''' printing resumes from it.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, _
  ByVal e As System.Drawing.Printing.PrintEventArgs)

        oStringFormat = New StringFormat
        ' Languages other than English_US align text to the far edge of each cell.
        If EnumMdl.g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US Then
            oStringFormat.Alignment = StringAlignment.Near
        Else
            oStringFormat.Alignment = StringAlignment.Far
        End If


        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        ' nTotalWidth must count exactly the columns that PrintPage lays out, because it is the
        ' denominator of every scaled width.
        nTotalWidth = 0
        For Each oColumn As DataGridViewColumn In m_dgv.Columns
            If oColumn.Visible Then
                If oColumn.GetType Is GetType(DataGridViewTextBoxColumn) Then
                    ' On tabs other than CallCenter and CallCentersSearchResult, any column whose
                    ' header matches column 25 is left out, since it prints as its own row.
                    If Not (m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                        m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult) OrElse m_dgv.Columns.Count <= 25 OrElse Not oColumn.HeaderText = m_dgv.Columns(25).HeaderText Then
                        nTotalWidth += oColumn.Width
                    End If
                End If
            End If
        Next
        nPageNo = 1

        NewPage = True
        nRowPos = 0

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, _
     ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Returning without setting HasMorePages ends the job after this page.
        If m_dgv Is Nothing Then
            Exit Sub
        End If
        If m_dgv.Rows.Count <= 0 Then
            Exit Sub
        End If

        ' Static locals carry the page-1 layout over to the later pages of the same job and are
        ' cleared only when nPageNo is 1.
        Static oColumnLefts As New ArrayList
        Static oColumnWidths As New ArrayList
        Static oColumnTypes As New ArrayList
        ' Height of the band drawn last. It starts as the header height measured on page 1, and a
        ' message band can enlarge it.
        Static nHeight As Int16

        Dim nBandsOnPage As Int16
        Dim nTop As Int16 = e.MarginBounds.Top
        Dim nLeft As Int16 = e.MarginBounds.Left
        Dim rowIndexArray As Int32 = -1

        If nPageNo = 1 Then
            oColumnLefts.Clear()
            oColumnWidths.Clear()
            oColumnTypes.Clear()

            Dim newWidth As Int16
            For Each oColumn As DataGridViewColumn In m_dgv.Columns
                If oColumn.Visible Then
                    If oColumn.GetType Is GetType(DataGridViewTextBoxColumn) Then
                        If Not (m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                            m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult) OrElse m_dgv.Columns.Count <= 25 OrElse Not oColumn.HeaderText = m_dgv.Columns(25).HeaderText Then

                            ' The expression reduces to column width times margin width divided by
                            ' nTotalWidth. A 100-wide column with nTotalWidth 400 on a 600-wide
                            ' margin gets 150. Int truncates, so the columns can end a few units
                            ' short of the right margin.
                            newWidth = Int(oColumn.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth))
                            If m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                                m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult AndAlso m_dgv.Columns.Count > 25 AndAlso oColumn.HeaderText = m_dgv.Columns(25).HeaderText Then
                                nHeight = e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, newWidth).Height + 11
                                rowIndexArray = oColumnWidths.Count
                            Else
                                ' Each included column overwrites nHeight, so the header height
                                ' ends up as that of the last included column, plus 11 units of
                                ' padding.
                                nHeight = e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, newWidth).Height + 11
                            End If

                            oColumnLefts.Add(nLeft)
                            oColumnWidths.Add(newWidth)
                            nLeft += newWidth
                        End If
                    End If
                End If

                ' Added for every column, visible or not, so the cell loop can index oColumnTypes
                ' by column index.
                oColumnTypes.Add(oColumn.GetType())
            Next
            ' nLeft ends at the right edge of the last column, so removing the left margin leaves
            ' the total printed width.
            nLeft -= e.MarginBounds.Left
            nTotalPageWidth = nLeft
        End If

        Dim nRowIndex As Int64 = 0
        ' Standard band height for data rows, equal to the header height.
        Dim NRowHeight As Int32 = nHeight
        ' Steps through 0 (the row has no message), 1 (the row has a column-25 message and its
        ' cells are being drawn) and 2 (the message band for that same row comes next). It is
        ' reset only on page 1, so a pending message carries across a page break.
        Static bFlag As Int32
        If nPageNo = 1 Then bFlag = 0

        ' Row 0 is used only to visit the cells in column order; the printed values come from
        ' workingRow.
        Dim oRow As DataGridViewRow = m_dgv.Rows(0)
        While nRowPos < m_dgv.RowCount

            ' Print Top margin and Headers if New page. The next band must end above the bottom
            ' margin; a message still pending in bFlag is carried over to the next page.
            Dim nNext As Int32 = NRowHeight
            ' A message band that is still pending on the same page is measured in advance,
            ' wrapped to the margin width minus 4, so the test below reserves its real height.
            If bFlag = 2 AndAlso Not NewPage Then nNext = e.Graphics.MeasureString(CStr(IIf(IsDBNull(m_dgv.Rows(nRowPos).Cells(25).Value), "", m_dgv.Rows(nRowPos).Cells(25).Value)), Inherited(oRow.InheritedStyle, m_dgv).Font, e.MarginBounds.Width - 4).Height + 11
            ' nTop + nHeight is the bottom of the last band drawn (on a fresh page, of the header
            ' row). For example, with a bottom margin at 1000, nTop 960, nHeight 25 and nNext 25,
            ' the sum of 1010 ends the page.
            If nTop + nHeight + nNext > e.MarginBounds.Height + e.MarginBounds.Top Then
                DrawFooter(m_dgv, e, nBandsOnPage)
                NewPage = True
                nPageNo = nPageNo + 1
                e.HasMorePages = True
                ' Resets the height so that the next page's header row uses the standard height
                ' and not a message band's height.
                nHeight = NRowHeight
                Exit Sub
            Else
                If NewPage Then
                    ' Draw Header
                    Using oBoldFont As New Font(m_dgv.Font, FontStyle.Bold)
                        ' Raised above the top margin by the title's measured height plus 13.
                        e.Graphics.DrawString(sHeader & m_sServer, oBoldFont, _
                                              Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - _
                                              e.Graphics.MeasureString(sHeader, oBoldFont, e.MarginBounds.Width).Height - 13)
                    End Using

                    ' Draw Columns
                    nTop = e.MarginBounds.Top
                    ' Indexes the page-1 lists, which hold only the included columns and in the
                    ' same order this loop meets them.
                    Dim nColumnCount As Int16 = 0
                    For Each oColumn As DataGridViewColumn In m_dgv.Columns
                        If oColumn.Visible AndAlso oColumn.GetType Is GetType(DataGridViewTextBoxColumn) Then

                            If m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                                 m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult AndAlso m_dgv.Columns.Count > 25 AndAlso oColumn.HeaderText = m_dgv.Columns(25).HeaderText Then
                            Else
                                e.Graphics.FillRectangle(Brushes.LightGray, _
                                          New Rectangle(oColumnLefts(nColumnCount), nTop, _
                                          oColumnWidths(nColumnCount), nHeight))
                                e.Graphics.DrawRectangle(Pens.Black, _
                                          New Rectangle(oColumnLefts(nColumnCount), nTop, _
                                          oColumnWidths(nColumnCount), nHeight))

                                Using oBrush As New SolidBrush(Inherited(oColumn.InheritedStyle, m_dgv).ForeColor)
                                    e.Graphics.DrawString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, _
                                         oBrush, _
                                         New RectangleF(oColumnLefts(nColumnCount), nTop, _
                                         oColumnWidths(nColumnCount), nHeight), oStringFormat)
                                End Using
                                nColumnCount += 1
                            End If
                        End If
                    Next

                    NewPage = False
                End If
            End If

            ' Moves below the header row on a new page, or below the previous band.
            nTop += nHeight
            Dim nCellCount As Int16 = 0
            Dim nColIndex As Int64 = 0
            Dim workingRow = m_dgv.Rows(nRowPos)
            Dim strval As String = ""

            ' Data rows use the standard height; only a message band changes nHeight further down.
            nHeight = NRowHeight

            If (m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                        m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult) Then
                If m_dgv.Columns.Count > 25 AndAlso workingRow.Cells(25).DataGridView.Columns(25).Visible = True Then
                    NRowHeight = nHeight
                    strval = IIf(IsDBNull(workingRow.Cells(25).Value), "", workingRow.Cells(25).Value)
                    If (strval).Length > 0 Then
                        ' bFlag is raised only from 0, so while the message band for this row is
                        ' pending it stays at 2.
                        If bFlag = 0 Then
                            bFlag = 1
                        End If
                    End If

                End If
            End If

            ' The message band starts at the left margin and is nTotalPageWidth wide. Its height
            ' is measured from the wrapped text plus 11, and that height is then used by the
            ' page-break test.
            If bFlag = 2 Then
                strval = IIf(IsDBNull(workingRow.Cells(25).Value), "", workingRow.Cells(25).Value)
                nHeight = e.Graphics.MeasureString(strval, Inherited(oRow.InheritedStyle, m_dgv).Font, _
                         e.MarginBounds.Width - 4).Height + 11


                Using oBrush As New SolidBrush(m_dgv.ForeColor)
                    e.Graphics.DrawString(strval, m_dgv.Font, _
                                                    oBrush, _
                                                    New RectangleF(e.MarginBounds.Left, nTop, nTotalPageWidth, nHeight), oStringFormat)
                End Using

                e.Graphics.DrawRectangle(Pens.Black, _
                  New Rectangle(e.MarginBounds.Left, nTop, _
                   nTotalPageWidth, nHeight))


                ' Back to 0 so that the row counter advances below and the next row starts clean.
                bFlag = 0
            Else
                ' nCellCount follows the column index of every cell, visible or not. nColIndex
                ' counts only the printed columns and indexes the layout lists.
                For Each oCell As DataGridViewCell In oRow.Cells

                    If m_dgv.Columns(oCell.ColumnIndex).Visible = False Then
                    ElseIf (m_tab <> EnumMdl.enmRecordListTabs.CallCenter AndAlso _
                            m_tab <> EnumMdl.enmRecordListTabs.CallCentersSearchResult) AndAlso m_dgv.Columns.Count > 25 AndAlso (m_dgv.Columns(oCell.ColumnIndex).HeaderText = m_dgv.Columns(25).HeaderText) Then
                    ElseIf oColumnTypes.Item(nCellCount) Is GetType(DataGridViewTextBoxColumn) Then

                        ' While the row carries a message, column 25 is left out of the cell band.
                        If bFlag <> 0 AndAlso nCellCount = 25 Then
                        Else
                            strval = IIf(IsDBNull(workingRow.Cells(nCellCount).Value), "", workingRow.Cells(nCellCount).Value)

                            Using oBrush As New SolidBrush(m_dgv.ForeColor)
                                e.Graphics.DrawString(strval, m_dgv.Font, _
                                                    oBrush, _
                                                    New RectangleF(oColumnLefts(nColIndex), nTop, _
                                                    oColumnWidths(nColIndex), nHeight), oStringFormat)
                            End Using
                            e.Graphics.DrawRectangle(Pens.Black, _
                              New Rectangle(oColumnLefts(nColIndex), nTop, _
                               oColumnWidths(nColIndex), nHeight))

                            nColIndex += 1
                        End If
                    End If
                    nCellCount += 1
                Next

            End If
            ' A row with a message is not advanced on its cell band. bFlag 2 makes the next pass
            ' draw its message band, and only after that does nRowPos move on, so such a row takes
            ' two bands.
            If bFlag = 0 Then
                nRowPos += 1
            Else
                bFlag = 2
            End If

            System.Diagnostics.Debug.WriteLine("cccccccccccccc " & nRowPos.ToString)
            ' nBandsOnPage counts the bands drawn on this page, message rows included.
            nBandsOnPage += 1
        End While

        ' Reached only once every row has been printed; HasMorePages False ends the job.
        DrawFooter(m_dgv, e, nBandsOnPage)
        e.HasMorePages = False
    End Sub

    Private Sub DrawFooter(ByRef dgv As System.Windows.Forms.DataGridView, _
                ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal RowsPerPage As Int32)

        ' The total is RowCount divided by the rows finished on page 1, rounded up. For example,
        ' 95 rows with 40 finished on page 1 gives "1 of 3".
        If nPageNo = 1 Then nFirstPageRows = nRowPos
        ' When all rows fit on page 1, nFirstPageRows equals RowCount and the text reads "1 of 1".
        ' A row still waiting for its message band at the break is not counted in nRowPos.
        Dim sPageNo As String = nPageNo.ToString + " of " + Math.Ceiling(dgv.RowCount / nFirstPageRows).ToString

        ' Right Align - User Name
        e.Graphics.DrawString(sUserName, dgv.Font, Brushes.Black, _
                  e.MarginBounds.Left - 200 + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, dgv.Font, _
                  e.MarginBounds.Width).Width), e.MarginBounds.Top + _
                  e.MarginBounds.Height + 20)

        ' Left Align - Date/Time
        e.Graphics.DrawString(Now.ToLongDateString + " " + Now.ToShortTimeString, dgv.Font, _
                  Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + _
                  e.MarginBounds.Height + 20)

        ' Center  - Page No. Info
        e.Graphics.DrawString(sPageNo, dgv.Font, Brushes.Black, e.MarginBounds.Left + _
                    (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, _
                    dgv.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + _
                    e.MarginBounds.Height + 31)
    End Sub

    ''' <summary>
    ''' Only m_printDoc is created here.
    ''' </summary>
    Public Sub New()
        m_printDoc = New PrintDocument
        AddHandler m_printDoc.BeginPrint, AddressOf PrintDocument1_BeginPrint
        AddHandler m_printDoc.PrintPage, AddressOf PrintDocument1_PrintPage
    End Sub




    ''' <summary>
    ''' Same reset as the main BeginPrint, but text is always near-aligned and every visible column
    ''' counts, whatever its type.
    ''' </summary>
    Private Sub m_customprintdoc_BeginPrint(ByVal sender As System.Object, _
 ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_customprintdoc.BeginPrint
        oStringFormat = New StringFormat
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        nTotalWidth = 0
        For Each oColumn As DataGridViewColumn In m_dgv.Columns
            If oColumn.Visible Then
                nTotalWidth += oColumn.Width
            End If
        Next
        nPageNo = 1
        NewPage = True
        nRowPos = 0

    End Sub

    Private Sub m_customprintdoc_PrintPage(ByVal sender As Object, _
      ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_customprintdoc.PrintPage
        If m_dgv Is Nothing Then
            Exit Sub
        End If
        If m_dgv.Rows.Count <= 0 Then
            Exit Sub
        End If

        ' As in the main handler, the layout survives between pages through Static locals.
        Static oColumnLefts As New ArrayList
        Static oColumnWidths As New ArrayList
        Static oColumnTypes As New ArrayList
        Static nHeight As Int16

        Dim nWidth As Int16
        Dim nBandsOnPage As Int16
        Dim nTop As Int16 = e.MarginBounds.Top
        Dim nLeft As Int16 = e.MarginBounds.Left

        If nPageNo = 1 Then
            oColumnLefts.Clear()
            oColumnWidths.Clear()
            oColumnTypes.Clear()
            For Each oColumn As DataGridViewColumn In m_dgv.Columns
                If oColumn.Visible Then
                    ' Same scaling as the main handler, but every visible column gets a slot,
                    ' including non-text columns.
                    nWidth = Int(oColumn.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth))
                    ' The header height is left at that of the last visible column.
                    nHeight = e.Graphics.MeasureString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, nWidth).Height + 11
                    oColumnLefts.Add(nLeft)
                    oColumnWidths.Add(nWidth)
                    nLeft += nWidth
                End If
                oColumnTypes.Add(oColumn.GetType())
            Next
        End If

        Dim nRowIndex As Int64 = 0

        Dim oRow As DataGridViewRow = m_dgv.Rows(0)
        ' Each row here is a single band at the header height, because nHeight never changes after
        ' page 1.
        While nRowPos < m_dgv.RowCount

            ' Print Top margin And Headers if New page
            If nTop + nHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                ' The page ends as soon as the previous band's bottom reaches the bottom margin.
                DrawFooter(m_dgv, e, nBandsOnPage)
                NewPage = True
                nPageNo = nPageNo + 1
                e.HasMorePages = True
                Exit Sub
            Else
                If NewPage Then
                    ' Draw Header
                    e.Graphics.DrawString(sHeader & Me.Server, New Font(m_dgv.Font, FontStyle.Bold), _
                                          Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - _
                                          e.Graphics.MeasureString(sHeader, New Font(m_dgv.Font, _
                                          FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                    ' Draw Columns
                    nTop = e.MarginBounds.Top
                    Dim nColumnCount As Int16 = 0
                    For Each oColumn As DataGridViewColumn In m_dgv.Columns
                        If oColumn.Visible Then

                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), _
                                      New Rectangle(oColumnLefts(nColumnCount), nTop, _
                                      oColumnWidths(nColumnCount), nHeight))
                            e.Graphics.DrawRectangle(Pens.Black, _
                                      New Rectangle(oColumnLefts(nColumnCount), nTop, _
                                      oColumnWidths(nColumnCount), nHeight))

                            e.Graphics.DrawString(oColumn.HeaderText, Inherited(oColumn.InheritedStyle, m_dgv).Font, _
                                 New SolidBrush(Inherited(oColumn.InheritedStyle, m_dgv).ForeColor), _
                                 New RectangleF(oColumnLefts(nColumnCount), nTop, _
                                 oColumnWidths(nColumnCount), nHeight), oStringFormat)
                            nColumnCount += 1
                        End If
                    Next
                    NewPage = False
                End If
            End If

            nTop += nHeight
            Dim nCellCount As Int16 = 0
            Dim nColIndex As Int64 = 0
            Dim workingRow = m_dgv.Rows(nRowPos)
            Dim strval As String = ""

            ' Text and link columns print workingRow's value, using the font and color of row 0's
            ' cell in that column.
            For Each oCell As DataGridViewCell In oRow.Cells
                If Not m_dgv.Columns(oCell.ColumnIndex).Visible Then
                Else

                    If (oColumnTypes.Item(nCellCount) Is GetType(DataGridViewTextBoxColumn)) OrElse (oColumnTypes.Item(nCellCount) Is GetType(DataGridViewLinkColumn)) Then
                        strval = IIf(IsDBNull(workingRow.Cells(nCellCount).Value), "", workingRow.Cells(nCellCount).Value)

                        e.Graphics.DrawString(strval, oCell.InheritedStyle.Font, _
                             New SolidBrush(oCell.InheritedStyle.ForeColor), _
                             New RectangleF(oColumnLefts(nColIndex), nTop, _
                             oColumnWidths(nColIndex), nHeight), oStringFormat)
                    End If
                    ' Every visible column gets a bordered box, including those whose content is
                    ' not printed.
                    e.Graphics.DrawRectangle(Pens.Black, _
                         New Rectangle(oColumnLefts(nColIndex), nTop, _
                         oColumnWidths(nColIndex), nHeight))
                    nColIndex += 1
                End If
                nCellCount += 1

            Next

            ' With no message bands, the row always advances after one band.
            nRowPos += 1
            nBandsOnPage += 1
        End While
        DrawFooter(m_dgv, e, nBandsOnPage)
        e.HasMorePages = False

    End Sub

End Class
