Imports System.Drawing.Printing

''' <summary>
''' Prints the grid held in DataGridView as a bordered table, page by page, through PrintDocument.
''' State kept in fields lets each PrintPage call resume where the last page stopped.
''' </summary>
Public Class clsCustomPrint
#Region "Member"
    Private m_sServer As String
    Private m_dgv As DataGridView
    Private WithEvents m_printDoc As PrintDocument
    Private WithEvents m_customprintdoc As PrintDocument
#End Region

#Region "PrintGridView"
    ''' <summary>
    ''' Shared by BeginPrint and PrintPage. nRowPos is the next grid row to print and survives
    ''' between page calls.
    ''' </summary>
    Private oStringFormat As StringFormat
    ''' <summary>
    ''' Int16, so the sum of visible column widths, and the row and left positions, are limited to
    ''' 32767. VB's checked arithmetic throws past that.
    ''' </summary>
    Private nTotalWidth As Int16
    Private nRowPos As Int16
    Private NewPage As Boolean
    Private nPageNo As Int16
    Private sHeader As String
    Private sUserName As String
    Private nFirstPageRows As Integer
#End Region

#Region "Properties"
    ''' <summary>
    ''' BeginPrint reads m_dgv.Columns with no Nothing check, so a grid must be set here before
    ''' printing starts.
    ''' </summary>
    Public Property DataGridView()
        Get
            Return m_dgv
        End Get
        Set(ByVal value)
            m_dgv = value
        End Set
    End Property

    ''' <summary>
    ''' Its BeginPrint and PrintPage handlers are attached in New.
    ''' </summary>
    Public ReadOnly Property PrintDocument() As PrintDocument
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
#End Region

#Region "PrintDataGridView"
    ''' <summary>
    ''' Runs once per print job before the first page. It resets paging so that a preview followed
    ''' by a print starts again from row 0, page 1.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        'To declare the grid header cell string format
        oStringFormat = New StringFormat
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter
        'To get the window width of the printout page from the grid columns collection
        nTotalWidth = 0
        For Each oColumn As DataGridViewColumn In m_dgv.Columns
            If oColumn.Visible = True Then
                nTotalWidth += oColumn.Width
            End If
        Next
        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub


    ''' <summary>
    ''' Called once per page. It returns early with HasMorePages = True when the page is full. An
    ''' empty grid or no grid exits without setting it, which ends the job.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        If m_dgv Is Nothing Then Exit Sub

        If m_dgv.Rows.Count <= 0 Then Exit Sub

        '==========Below Lines Added To Make Resizable Columns===========
        Static ColPositions As New ArrayList
        Static ColWidths As New ArrayList
        Static ColTypes As New ArrayList
        Static nRowHeight As Int16
        '===============================================================

        Dim nCalcWidth As Int16, nCurrCellCount As Int16
        Dim nTopMargin As Int16, nLeftMargin As Int16
        Dim lTotalRows As Int64
        Dim oCurrentDataGridRow As DataGridViewRow
        Dim l_CurrentPrintGridRow As Int64, oCurrentPrintGridRow As DataGridViewRow
        Dim strValue As String

        'TOP AND LEFT MARGIN
        nTopMargin = e.MarginBounds.Top
        nLeftMargin = e.MarginBounds.Left

        'TOTAL ROWS INITIALIZATION
        lTotalRows = 0

        If nPageNo = 1 Then
            ColPositions.Clear()
            ColWidths.Clear()
            ColTypes.Clear()
            'COLUMN WIDTH AND HEIGHT
            For Each oColumn As DataGridViewColumn In m_dgv.Columns
                If oColumn.Visible = True Then
                    ' The expression reduces to Width * MarginBounds.Width / nTotalWidth. Example:
                    ' a 100 wide column, visible columns totalling 400 and a 650 margin width give
                    ' Floor(162.5) = 162.
                    nCalcWidth = CShort(Math.Floor(oColumn.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth)))
                    ' Overwritten for every visible column, so the last visible header's height
                    ' plus 11 becomes the height of every header and data row.
                    nRowHeight = CShort(e.Graphics.MeasureString(oColumn.HeaderText, oColumn.InheritedStyle.Font, nCalcWidth).Height + 11)

                    ' ColPositions and ColWidths hold visible columns only and are indexed by
                    ' visible position.
                    ColPositions.Add(nLeftMargin)
                    ColWidths.Add(nCalcWidth)

                    nLeftMargin = nLeftMargin + nCalcWidth 'Shift Position For Next Column
                End If
                ' Outside the Visible test, so ColTypes has one entry per grid column, hidden ones
                ' included. It is indexed by cell index.
                ColTypes.Add(oColumn.[GetType]()) 'Added Column Types To A Collection
            Next
        End If

        '===================INITIALIZE CURRENT PAGE ROW=================
        l_CurrentPrintGridRow = 0

        '===================INITIALIZE i=================
        Dim i As Int16

        '===================INITIALIZE FIRST ROW OF CURRENT GRID=================
        oCurrentDataGridRow = m_dgv.Rows(0)

        '===================LOOP TILL REACH LAST ROW OF GRID=================
        While nRowPos < m_dgv.RowCount
            'IF PRINTING REACHES LIMIT OF PAGE
            If nTopMargin + 2 * nRowHeight > e.MarginBounds.Height + e.MarginBounds.Top Then
                'DRAW FOOTER
                DrawFooter(m_dgv, e, i)
                NewPage = True
                'SET EVENT'S HASMOREPAGES PROPERTY TRUE 
                nPageNo += 1
                ' nRowPos is not advanced here, so the row that did not fit is printed first on
                ' the next page. i counts only the rows drawn on this page.
                e.HasMorePages = True
                Exit Sub
            Else
                'IF PAGE IS NEW THEN DRAW HEADERS
                If NewPage Then
                    'DRAW HEADER
                    Using oHeaderFont As New Font(m_dgv.Font, FontStyle.Bold)
                        e.Graphics.DrawString(sHeader & m_sServer, oHeaderFont, _
                                            Brushes.Black, e.MarginBounds.Left, _
                                            e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, oHeaderFont, e.MarginBounds.Width).Height - 13)
                    End Using
                    'DRAW COLUMNS
                    nTopMargin = e.MarginBounds.Top
                    ' Counts visible headers, which gives the index into ColPositions and
                    ' ColWidths.
                    nCurrCellCount = 0
                    For Each oColumnHeader As DataGridViewColumn In m_dgv.Columns
                        If oColumnHeader.Visible Then

                            ' The fill goes first so the black border drawn next stays visible on
                            ' top of it.
                            e.Graphics.FillRectangle(Brushes.LightGray, _
                                New Rectangle(CType(ColPositions(nCurrCellCount), Integer), nTopMargin, CType(ColWidths(nCurrCellCount), Integer), nRowHeight))

                            e.Graphics.DrawRectangle(Pens.Black, _
                                New Rectangle(CType(ColPositions(nCurrCellCount), Integer), nTopMargin, CType(ColWidths(nCurrCellCount), Integer), nRowHeight))

                            Using oHeaderBrush As New SolidBrush(oColumnHeader.InheritedStyle.ForeColor)
                                e.Graphics.DrawString(oColumnHeader.HeaderText, oColumnHeader.InheritedStyle.Font, _
                                    oHeaderBrush, _
                                    New RectangleF(ColPositions(nCurrCellCount), nTopMargin, ColWidths(nCurrCellCount), nRowHeight), oStringFormat)
                            End Using

                            nCurrCellCount += 1 'Increment Horizontal Cell Count

                        End If
                    Next
                    ' Headers are drawn once per page. The page-break branch sets NewPage back to
                    ' True.
                    NewPage = False
                End If

                ' Moving down before drawing puts the first data row directly under the header
                ' row.
                nTopMargin += nRowHeight 'Shift Position To Next Line (Adding RowHeight from Previous Line)
                ' Two counters: nCurrCellCount steps over every cell and indexes ColTypes and the
                ' row's cells, while lTotalRows steps over visible cells only and indexes
                ' ColPositions and ColWidths.
                nCurrCellCount = 0 'Set Horizontal Cell Count To Zero (Reset Horizontal)
                lTotalRows = 0 'Set Printing Column Count To Zero

                'Loop Each Column In A Row (Grid Row)
                oCurrentPrintGridRow = m_dgv.Rows(nRowPos)
                strValue = ""

                ' Loops over the cells of row 0 for column index, font and fore color. The printed
                ' value comes from oCurrentPrintGridRow.
                For Each o_currentCell As DataGridViewCell In oCurrentDataGridRow.Cells
                    If m_dgv.Columns(o_currentCell.ColumnIndex).Visible Then 'Skip Not Visible
                        ' Only text box and link columns get text. Cells of other column types get
                        ' just a border.
                        If ColTypes(nCurrCellCount) Is GetType(DataGridViewTextBoxColumn) OrElse ColTypes(nCurrCellCount) Is GetType(DataGridViewLinkColumn) Then
                            ' DBNull prints as an empty string.
                            strValue = CStr(IIf(IsDBNull(oCurrentPrintGridRow.Cells(nCurrCellCount).Value), "", oCurrentPrintGridRow.Cells(nCurrCellCount).Value))
                            Using oCellBrush As New SolidBrush(o_currentCell.InheritedStyle.ForeColor)
                                e.Graphics.DrawString(strValue, o_currentCell.InheritedStyle.Font, _
                                                oCellBrush, _
                                                 New RectangleF(ColPositions(lTotalRows), nTopMargin, ColWidths(lTotalRows), nRowHeight), oStringFormat)
                            End Using
                        End If
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(ColPositions(lTotalRows), Integer), nTopMargin, CType(ColWidths(lTotalRows), Integer), nRowHeight))
                        lTotalRows = lTotalRows + 1
                    End If

                    nCurrCellCount += 1 'Increment Horizontal Cell Count
                Next
                ' Advanced only after every cell of the row is drawn.
                nRowPos += 1
                i += 1 'Increment Vertical Row Count
            End If

        End While

        DrawFooter(m_dgv, e, i)
        ' False here ends the print job after this page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Total pages = Ceiling(RowCount / rows on page 1). Example: 95 rows with 40 drawn on the first
    ''' page gives "1 of 3". RowsPerPage is the count of rows drawn on the current page; the count
    ''' from page 1 is kept in nFirstPageRows and used for every page.
    ''' </summary>
    Private Sub DrawFooter(ByRef dgv As DataGridView, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal RowsPerPage As Integer)
        If nPageNo = 1 Then nFirstPageRows = RowsPerPage
        Dim sPageNo As String = nPageNo.ToString + " of " + Math.Ceiling(dgv.RowCount / nFirstPageRows).ToString
        ' Right Align - User Name
        e.Graphics.DrawString(sUserName, dgv.Font, Brushes.Black, e.MarginBounds.Left - 200 + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, dgv.Font, e.MarginBounds.Width).Width), _
                    e.MarginBounds.Top + e.MarginBounds.Height + 20)
        'Left Align - Date/Time
        e.Graphics.DrawString(Now.ToLongDateString + " " + Now.ToShortTimeString, dgv.Font, Brushes.Black, e.MarginBounds.Left, _
                    e.MarginBounds.Top + e.MarginBounds.Height + 20)
        ' Center  - Page No. Info
        e.Graphics.DrawString(sPageNo, dgv.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sPageNo, dgv.Font, e.MarginBounds.Width).Width) / 2, _
                    e.MarginBounds.Top + e.MarginBounds.Height + 31)
    End Sub


    ''' <summary>
    ''' Handlers are attached here rather than by Handles because m_printDoc is created in this
    ''' constructor.
    ''' </summary>
    Public Sub New()
        sHeader = "Records List On "
        sUserName = " NorvivexContactManager"
        m_printDoc = New PrintDocument
        AddHandler m_printDoc.BeginPrint, AddressOf PrintDocument1_BeginPrint
        AddHandler m_printDoc.PrintPage, AddressOf PrintDocument1_PrintPage
    End Sub
#End Region


#Region "PrintCustomDataGridView"
    ''' <summary>
    ''' Same reset as PrintDocument1_BeginPrint, for m_customprintdoc.
    ''' </summary>
    Private Sub m_customprintdoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_customprintdoc.BeginPrint
        'To declare the grid header cell string format
        oStringFormat = New StringFormat
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter
        'To get the window width of the printout page from the grid columns collection
        nTotalWidth = 0
        For Each oColumn As DataGridViewColumn In m_dgv.Columns
            If oColumn.Visible = True Then
                nTotalWidth += oColumn.Width
            End If
        Next
        nPageNo = 1
        NewPage = True
        nRowPos = 0
    End Sub


    ''' <summary>
    ''' Same logic as PrintDocument1_PrintPage. Its Static layout lists are separate from that
    ''' method's.
    ''' </summary>
    Private Sub m_customprintdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_customprintdoc.PrintPage
        If m_dgv Is Nothing Then Exit Sub

        If m_dgv.Rows.Count <= 0 Then Exit Sub

        '==========Below Lines Added To Make Resizable Columns===========
        Static ColPositions As New ArrayList
        Static ColWidths As New ArrayList
        Static ColTypes As New ArrayList
        Static nRowHeight As Int16
        '===============================================================

        Dim nCalcWidth As Int16, nCurrCellCount As Int16
        Dim nTopMargin As Int16, nLeftMargin As Int16
        Dim lTotalRows As Int64
        Dim oCurrentDataGridRow As DataGridViewRow
        Dim l_CurrentPrintGridRow As Int64, oCurrentPrintGridRow As DataGridViewRow
        Dim strValue As String

        'TOP AND LEFT MARGIN
        nTopMargin = e.MarginBounds.Top
        nLeftMargin = e.MarginBounds.Left

        'TOTAL ROWS INITIALIZATION
        lTotalRows = 0

        If nPageNo = 1 Then
            'COLUMN WIDTH AND HEIGHT
            For Each oColumn As DataGridViewColumn In m_dgv.Columns
                If oColumn.Visible = True Then
                    nCalcWidth = CShort(Math.Floor(oColumn.Width / nTotalWidth * nTotalWidth * (e.MarginBounds.Width / nTotalWidth)))
                    nRowHeight = CShort(e.Graphics.MeasureString(oColumn.HeaderText, oColumn.InheritedStyle.Font, nCalcWidth).Height + 11)

                    ColPositions.Add(nLeftMargin)
                    ColWidths.Add(nCalcWidth)

                    nLeftMargin = nLeftMargin + nCalcWidth 'Shift Position For Next Column
                End If
                ColTypes.Add(oColumn.[GetType]()) 'Added Column Types To A Collection
            Next
        End If

        '===================INITIALIZE CURRENT PAGE ROW=================
        l_CurrentPrintGridRow = 0

        '===================INITIALIZE i=================
        Dim i As Int16

        '===================INITIALIZE FIRST ROW OF CURRENT GRID=================
        oCurrentDataGridRow = m_dgv.Rows(0)

        '===================LOOP TILL REACH LAST ROW OF GRID=================
        While nRowPos < m_dgv.RowCount
            'IF PRINTING REACHES LIMIT OF PAGE
            If nTopMargin + nRowHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                'DRAW FOOTER
                DrawFooter(m_dgv, e, i)
                NewPage = True
                'SET EVENT'S HASMOREPAGES PROPERTY TRUE 
                nPageNo += 1
                e.HasMorePages = True
                Exit Sub
            Else
                'IF PAGE IS NEW THEN DRAW HEADERS
                If NewPage Then
                    'DRAW HEADER
                    e.Graphics.DrawString(sHeader & m_sServer, New Font(m_dgv.Font, FontStyle.Bold), _
                                            Brushes.Black, e.MarginBounds.Left, _
                                            e.MarginBounds.Top - e.Graphics.MeasureString(sHeader, New Font(m_dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                    'DRAW COLUMNS
                    nTopMargin = e.MarginBounds.Top
                    nCurrCellCount = 0
                    For Each oColumnHeader As DataGridViewColumn In m_dgv.Columns
                        If oColumnHeader.Visible Then

                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), _
                                New Rectangle(CType(ColPositions(nCurrCellCount), Integer), nTopMargin, CType(ColWidths(nCurrCellCount), Integer), nRowHeight))

                            e.Graphics.DrawRectangle(Pens.Black, _
                                New Rectangle(CType(ColPositions(nCurrCellCount), Integer), nTopMargin, CType(ColWidths(nCurrCellCount), Integer), nRowHeight))

                            e.Graphics.DrawString(oColumnHeader.HeaderText, oColumnHeader.InheritedStyle.Font, _
                                    New SolidBrush(oColumnHeader.InheritedStyle.ForeColor), _
                                    New RectangleF(ColPositions(nCurrCellCount), nTopMargin, ColWidths(nCurrCellCount), nRowHeight), oStringFormat)

                            nCurrCellCount += 1 'Increment Horizontal Cell Count

                        End If
                    Next
                    NewPage = False
                End If

                nTopMargin += nRowHeight 'Shift Position To Next Line (Adding RowHeight from Previous Line)
                nCurrCellCount = 0 'Set Horizontal Cell Count To Zero (Reset Horizontal)
                lTotalRows = 0 'Set Printing Column Count To Zero

                'Loop Each Column In A Row (Grid Row)
                oCurrentPrintGridRow = m_dgv.Rows(nRowPos)
                strValue = ""

                For Each o_currentCell As DataGridViewCell In oCurrentDataGridRow.Cells
                    If m_dgv.Columns(o_currentCell.ColumnIndex).Visible Then 'Skip Not Visible
                        If ColTypes(nCurrCellCount) Is GetType(DataGridViewTextBoxColumn) OrElse ColTypes(nCurrCellCount) Is GetType(DataGridViewLinkColumn) Then
                            strValue = CStr(IIf(IsDBNull(oCurrentPrintGridRow.Cells(nCurrCellCount).Value), "", oCurrentPrintGridRow.Cells(nCurrCellCount).Value))
                            e.Graphics.DrawString(strValue, o_currentCell.InheritedStyle.Font, _
                                                New SolidBrush(o_currentCell.InheritedStyle.ForeColor), _
                                                 New RectangleF(ColPositions(lTotalRows), nTopMargin, ColWidths(lTotalRows), nRowHeight), oStringFormat)
                        End If
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(ColPositions(lTotalRows), Integer), nTopMargin, CType(ColWidths(lTotalRows), Integer), nRowHeight))
                        lTotalRows = lTotalRows + 1
                    End If

                    nCurrCellCount += 1 'Increment Horizontal Cell Count
                Next
                nRowPos += 1
                i += 1 'Increment Vertical Row Count
            End If

        End While

        DrawFooter(m_dgv, e, i)
        e.HasMorePages = False
    End Sub

#End Region


End Class
