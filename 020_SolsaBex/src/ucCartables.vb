''' <summary>
''' User control that lists cartables in a grid with a tick column, lets the user create, edit and
''' delete them with a color and comment, and manages each cartable's DTMF phone codes with a
''' percentage condition. InitCartable fills the grid from m_securityCartabls, ticks rows named in
''' m_preDef or stored on the single call matched by clsSolsaBex.m_sQuery, and caches the matching
''' call rows in m_Calldb. Selecting a cartable puts its ID in btnFNewOrEdit.Tag, which the save
''' handler and the DTMF add, edit and refresh handlers read to tell edit mode from create mode.
''' btnNew clears that tag and turns the DTMF grid into a one-column local list. btnOk either
''' gathers DTMF codes of the ticked cartables into clsSolsaBex.m_sDTMFNums or writes the ticked IDs
''' to the queried calls, and OnChange and OnClose report changes and completion to the host.
''' </summary>
Public Class ucCartables
    ''' <summary>
    ''' Cartable IDs to tick when InitCartable runs; each is compared as a string with the ID column
    ''' of the loaded table.
    ''' </summary>
    Public m_preDef As String()
    Private m_bShowEditCartable As Boolean = True

    ''' <summary>
    ''' Shows or hides the create, edit and delete controls (the settings tab shows them).
    ''' </summary>
    Public Property ShowEditCartable() As Boolean
        Get
            Return m_bShowEditCartable
        End Get
        Set(ByVal value As Boolean)
            m_bShowEditCartable = value
            pnlF.Visible = value
            btnNew.Visible = value
            btnFNewOrEdit.Visible = value
            btnFDel.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' m_securityCartabls and the DataTables come from field initializers, so only the call-info
    ''' accessor needs creating here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_db = New SyvaTix.clsOfflineCallInfo
    End Sub

    ''' <summary>
    ''' Rebuilds the cartable grid, where column 0 is the ID, 1 the tick box, 2 the name, 3 a fixed
    ''' text colored by the row, 4 an empty DTMF cell and 5 the comment. Every failure after the
    ''' grid is cleared is swallowed, so a bad row or query leaves the grid partly filled rather
    ''' than raising.
    ''' </summary>
    Public Sub InitCartable()
        dgv.Rows.Clear()
        Dim sError As String
        Dim dt As New DataTable
        sError = m_securityCartabls.GetCardtabls(dt, clsSolsaBex.m_uc)
        Dim Index As Integer
        For Index = 0 To dt.Rows.Count - 1
            ' The name comes from column 1 of the loaded table and passes through GetUTF8 before
            ' display.
            dgv.Rows.Add(dt.Rows(Index)("ID").ToString, False, m_securityCartabls.GetUTF8(dt.Rows(Index)(1)), "███████", "", dt.Rows(Index)("Comment"))
            ' The row Tag keeps the ID so the delete handlers can find the cartable without
            ' reading cells.
            dgv.Rows(Index).Tag = dt.Rows(Index)("ID").ToString
            Try
                ' A null m_preDef skips pre-ticking; only the first matching entry matters because
                ' of Exit For.
                If m_preDef IsNot Nothing Then
                    Dim i As Integer
                    For i = 0 To m_preDef.Length - 1
                        If dt.Rows(Index)("ID").ToString = m_preDef(i).ToString Then
                            dgv.Rows(Index).Cells(1).Value = True
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            Try
                ' The '#' is stripped and the rest parsed as hex into an ARGB value; text that
                ' does not parse leaves the default fore color.
                dgv.Rows(Index).Cells(3).Style.ForeColor = Color.FromArgb(Integer.Parse(dt.Rows(Index)(0).ToString.Replace("#", ""), Globalization.NumberStyles.HexNumber))
            Catch ex As Exception

            End Try
        Next

        ' Delete is enabled only when the reloaded grid already has a selected row.
        If dgv.SelectedRows.Count > 0 Then btnFDel.Enabled = True
        Try
            ' Refreshes m_Cartables for the current user; errors leave the previous table
            ' contents.
            clsSolsaBex.m_sc.GetCartabls(m_Cartables, clsSolsaBex.m_uc)
        Catch ex As Exception

        End Try
        Try
            ' With an empty m_sQuery every call row is read, otherwise m_sQuery is appended as the
            ' WHERE clause; btnOk later walks the same m_Calldb rows.
            m_db.GetData(m_Calldb, "Select SecurityCartablId , CallId From  OfflineCallInfo " + IIf(clsSolsaBex.m_sQuery.Length > 0, "Where " + clsSolsaBex.m_sQuery, ""))

            ' Stored ticks are restored only when exactly one call matches, since several calls
            ' may hold different cartable lists.
            If m_Calldb.Rows.Count = 1 Then
                Dim oSecurityCartablId As Object = m_Calldb.Rows(0)(0)
                If IsDBNull(oSecurityCartablId) = False Then
                    ' Only values containing '|' are split. A stored "|3|7|" splits into "", "3",
                    ' "7", "", so the rows with IDs 3 and 7 are ticked, while a bare "5" with no
                    ' '|' ticks nothing.
                    If oSecurityCartablId.ToString.Replace(" ", "").Contains("|") Then
                        Dim arCartableIds As String() = oSecurityCartablId.ToString.Split(New Char() {"|"})
                        For i As Integer = 0 To arCartableIds.Length - 1
                            If arCartableIds.Length > 0 Then
                                For j As Integer = 0 To dgv.Rows.Count - 1
                                    If dgv.Rows(j).Cells(0).Value.ToString = arCartableIds(i) Then
                                        dgv.Rows(j).Cells(1).Value = True
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgv_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgv.CellBeginEdit
        ' The color column is display only; colors change through btnFChangeColor.
        If e.ColumnIndex = 3 Then e.Cancel = True

    End Sub

    Private Sub ucCartables_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, dgv.KeyDown, btnFNewOrEdit.KeyDown, btnFDel.KeyDown, btnRefresh.KeyDown, btnOk.KeyDown

        ' Enter and Escape do nothing here; F3 starts a new cartable through btnNew_Click.
        If e.KeyData = Keys.Enter Then
            Exit Sub
        ElseIf e.KeyData = Keys.Escape Then
            Exit Sub
        ElseIf e.KeyData = Keys.F3 Then
            btnNew_Click(Me, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Sets the captions of the grids, buttons and labels and turns the DTMF group right-to-left.
    ''' It assumes dgv has at least six columns; a missing one throws and the remaining captions are
    ''' skipped by the Catch.
    ''' </summary>
    Sub changeUI()

        Try

            dgv.Columns(0).HeaderText = "ردیف"
            dgv.Columns(1).HeaderText = "انتخاب "
            dgv.Columns(2).HeaderText = "نام کانال"
            dgv.Columns(3).HeaderText = "رنگ کارتابل"
            dgv.Columns(4).HeaderText = "کد DTMF"
            dgv.Columns(5).HeaderText = "توضیحات"
            Me.Text = "اضافه کردن به کارتابل"
            btnNewDTMF.Text = "جدید"
            btnNew.Text = "جدید"
            btnFNewOrEdit.Text = "ایجاد"
            btnFDel.Text = "حذف"
            btnFChangeColor.Text = "تغییر رنگ"
            lblFCartableName.Text = "نام کارتابل:"
            lblFComment.Text = "توضیحات:"
            lblFColor.Text = "رنگ:"
            btnRefresh.Text = "بازیابی"
            gbDTMFCode.Text = "کدهای DTMF"
            gbDTMFCode.RightToLeft = Windows.Forms.RightToLeft.Yes
            btnAddDTMF.Text = "ذخیره"
            btnDeleteDTMF.Text = "حذف DTMF"
            btnRefreshDTMF.Text = "بازیابی DTMF"
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected cartable into the edit fields and switches the form to edit mode for that
    ''' ID.
    ''' </summary>
    Private Sub dgv_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.SelectionChanged

        Try
            If dgv.SelectedRows.Count > 0 Then
                ' Delete stays disabled until the fields are filled, so a failed lookup leaves it
                ' off.
                btnFDel.Enabled = False
                Dim sc As New SyvaTix.clsSecurityCartabls
                Dim sCartable As String = sc.GetOneCartable(dgv.SelectedRows(0).Cells(0).Value.ToString)
                ' GetOneCartable returns '|'-separated fields, read here as 1 name, 2 color and 3
                ' comment; fewer than four fields throws and the outer Catch stops the load.
                Dim arFields As String() = sCartable.Split(New Char() {"|"})
                Dim sColor As String = arFields(2)
                Try
                    txtFColor.ForeColor = Color.FromArgb(Integer.Parse(sColor.Replace("#", ""), Globalization.NumberStyles.HexNumber))
                Catch ex As Exception
                End Try
                txtFCartableName.Text = arFields(1)
                txtFComment.Text = arFields(3)
                ' Storing the ID in this Tag is what makes later saves update this cartable
                ' instead of creating one.
                btnFNewOrEdit.Tag = dgv.SelectedRows(0).Cells(0).Value.ToString
                btnFDel.Enabled = True
                btnFNewOrEdit.Text = "ویرایش"
                colCondition.HeaderText = "شرایط"
                ' The DTMF list of the selected cartable is loaded first, and then the DTMF entry
                ' box is reset.
                btnRefreshDTMF_Click(Me, Nothing)
                btnNewDTMF_Click(Me, Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the edit panel to create mode by clearing btnFNewOrEdit.Tag, and defaults the color
    ''' to red.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        txtFCartableName.Text = ""
        txtFColor.ForeColor = Color.Red
        txtFComment.Text = ""
        btnFNewOrEdit.Tag = Nothing
        btnFNewOrEdit.Text = "ایجاد"
        btnFDel.Enabled = False
        txtFCartableName.Focus()

        txtDTMFCode.Text = ""
        Try

            dgvDTMF.DataSource = Nothing
            ' The DTMF grid becomes a single unbound column; other handlers check Columns.Count <=
            ' 1 to treat it as a local list not yet in the database.
            dgvDTMF.Columns.Clear()
            dgvDTMF.Columns.Add("DTMF", "شماره تلفن")
            dgvDTMF.Columns(0).Width = dgvDTMF.Width - 20
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enter in a field saves through btnFNewOrEdit_Click and F3 starts a new cartable.
    ''' </summary>
    Private Sub txtFCartableName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFCartableName.KeyDown, txtFColor.KeyDown, txtFComment.KeyDown
        If e.KeyData = Keys.Enter Then
            btnFNewOrEdit_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.F3 Then
            btnNew_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.Escape Then

        End If
    End Sub

    ''' <summary>
    ''' Has no body; the save and delete paths call it after reloading the grid.
    ''' </summary>
    Private Sub RefreshSetting()
    End Sub

    ''' <summary>
    ''' Creates or updates the cartable named in the edit fields, then reloads the grid and
    ''' m_Cartables; OnChange is raised whether or not AddOrEditOneCartable succeeds.
    ''' </summary>
    Private Sub btnFNewOrEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFNewOrEdit.Click
        Try
            Dim sColor As String = "#FFFFF"
            Try
                ' Hex of the ARGB value carries the alpha byte, so an opaque red gives
                ' "#FFFF0000", and removing two characters after '#' leaves "#FF0000".
                sColor = "#" + Hex(txtFColor.ForeColor.ToArgb)
                If sColor.Length > 7 Then sColor = sColor.Remove(1, 2)
            Catch ex As Exception

            End Try

            Dim sc As New SyvaTix.clsSecurityCartabls
            Dim sID As String = ""
            ' An empty or missing Tag means create mode and sends an empty ID to
            ' AddOrEditOneCartable.
            If btnFNewOrEdit.Tag Is Nothing OrElse btnFNewOrEdit.Tag.ToString.Length = 0 Then
                sID = ""
            Else
                sID = btnFNewOrEdit.Tag
            End If

            If sc.AddOrEditOneCartable(sID, txtFCartableName.Text, "", sColor, txtFComment.Text) Then
                Try

                    ' In create mode the phone codes typed into the local one-column DTMF grid are
                    ' sent to AddInBL; an exception in the loop ends it for the remaining rows.
                    If btnFNewOrEdit.Tag Is Nothing OrElse btnFNewOrEdit.Tag.ToString.Length = 0 Then
                        'ادامه پیدا کند
                        Try

                            Dim sDTMF As String = ""
                            Dim nCondi As Integer = 0
                            Dim index As Integer
                            For index = 0 To dgvDTMF.Rows.Count - 1
                                If IsDBNull(dgvDTMF.Rows(index).Cells(0).Value) Then
                                    sDTMF = ""
                                Else
                                    sDTMF = dgvDTMF.Rows(index).Cells(0).Value
                                End If
                                ' nCondi starts at 50 and keeps it when the cell value does not
                                ' convert to Integer.
                                nCondi = 50
                                Try
                                    nCondi = dgvDTMF.Rows(index).Cells(0).Value
                                Catch ex As Exception

                                End Try

                                If sDTMF.Length > 0 Then m_securityCartabls.AddInBL(CInt(sID), sDTMF, "", nCondi, clsSolsaBex.m_uc.m_UserInfo.iId)
                            Next
                        Catch ex As Exception

                        End Try

                    End If
                    InitCartable()
                    ' In edit mode, when the user already holds at least one cartable permission
                    ' entry, an entry for this ID with delete, edit, play and read all set is
                    ' appended to that list.
                    If sID IsNot Nothing AndAlso sID.Length > 0 AndAlso clsSolsaBex.m_uc.m_UserInfo.arCartabls.Count > 0 Then
                        Dim c As New NorvivexSecurityManager.TCartabl
                        c.m_bDelete = True
                        c.m_bEdit = True
                        c.m_bPlay = True
                        c.m_bRead = True
                        c.m_sId = sID
                        clsSolsaBex.m_uc.m_UserInfo.arCartabls.Add(c)
                    End If
                Catch ex As Exception

                End Try
                Try
                    InitCartable()
                Catch ex As Exception

                End Try

                Try
                    clsSolsaBex.m_sc.GetCartabls(m_Cartables, clsSolsaBex.m_uc)
                Catch ex As Exception

                End Try
                RefreshSetting()
            End If
            RaiseEvent OnChange()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnFChangeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFChangeColor.Click
        ' The chosen color is kept only as the text box fore color and is read back when saving.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtFColor.ForeColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected cartable using the ID kept in the row Tag; with no selection it just
    ''' resets the panel to create mode.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFDel.Click
        If dgv.SelectedRows.Count = 0 Then
            btnFDel.Enabled = False
            btnNew_Click(Me, Nothing)
            Exit Sub
        End If

        Dim sc As New SyvaTix.clsSecurityCartabls
        Dim sID As String = dgv.SelectedRows(0).Tag
        ' On success the host is told first, then the grid is rebuilt from the database.
        If sc.DeleteCartable(sID, "OfflineCallInfo") Then
            RaiseEvent OnChange()
            InitCartable()
            RefreshSetting()
        End If
        ' An empty grid after deleting leaves nothing to edit, so the panel goes back to create
        ' mode.
        If dgv.Rows.Count = 0 Then
            btnFDel.Enabled = False
            btnNew_Click(Me, Nothing)
            Exit Sub
        Else

        End If

    End Sub

    ''' <summary>
    ''' Handles the Delete key on the cartable grid; cancelling keeps the row when the database
    ''' delete reports failure.
    ''' </summary>
    Private Sub dgv_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgv.UserDeletingRow
        Try

            Dim sc As New SyvaTix.clsSecurityCartabls
            If sc.DeleteCartable(e.Row.Tag, "OfflineCallInfo") = False Then
                e.Cancel = True
                Exit Sub
            Else
                RaiseEvent OnChange()
                RefreshSetting()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgv_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellEndEdit
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            InitCartable()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvDTMF_UserAddedRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvDTMF.UserAddedRow


    End Sub

    ''' <summary>
    ''' A row with an empty first cell, or a phone number of the one-column create-mode grid, is
    ''' dropped from the grid without a database call.
    ''' </summary>
    Private Sub dgvDTMF_UserDeletingRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvDTMF.UserDeletingRow
        If dgvDTMF.Columns.Count > 1 AndAlso e.Row.Cells(0).Value IsNot Nothing AndAlso IsDBNull(e.Row.Cells(0).Value) = False Then
            ' Cancelling keeps the row visible when RemoveInBL reports failure, so grid and table
            ' stay in step.
            If m_securityCartabls.RemoveInBL(CInt(e.Row.Cells(0).Value)) = False Then
                e.Cancel = True
            Else
                RaiseEvent OnChange()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves a DTMF row edited directly in the bound grid. A row with an ID in cell 0 is updated,
    ''' and a row without one is added to the cartable in btnFNewOrEdit.Tag and the grid rebound.
    ''' </summary>
    Private Sub dgvDTMF_CellEndEdit(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDTMF.CellEndEdit
        ' The one-column local grid of create mode is not written to the database on edit.
        If dgvDTMF.Columns.Count <= 1 Then Exit Sub
        If dgvDTMF.Rows(e.RowIndex).Cells(0).Value IsNot Nothing AndAlso IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(0).Value) = False Then
            Dim sDTMF As String = ""
            Dim sCondi As String = ""
            If e.ColumnIndex < 0 Then Exit Sub

            If IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(3).Value) = False AndAlso dgvDTMF.Rows(e.RowIndex).Cells(3).Value IsNot Nothing Then
                sCondi = dgvDTMF.Rows(e.RowIndex).Cells(3).Value
            End If
            If IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(2).Value) = False AndAlso dgvDTMF.Rows(e.RowIndex).Cells(2).Value IsNot Nothing Then
                ' Column 2 holds the phone code; without one the edit is not saved and the whole
                ' form reloads.
                sDTMF = dgvDTMF.Rows(e.RowIndex).Cells(2).Value
            Else
                InitCartable()
                Exit Sub
            End If
            ' Column 5 holds the percentage, sent with any '%' removed; a failed update reloads
            ' the form to drop the unsaved edit.
            If m_securityCartabls.UpdateInBL(dgvDTMF.Rows(e.RowIndex).Cells(0).Value, sDTMF, sCondi, dgvDTMF.Rows(e.RowIndex).Cells(5).Value.ToString.Replace("%", ""), clsSolsaBex.m_uc.m_UserInfo.iId) = False Then
                InitCartable()
            End If

        Else

            ' New rows are only stored when a cartable is in edit mode, because AddInBL needs its
            ' ID.
            If btnFNewOrEdit.Tag IsNot Nothing AndAlso btnFNewOrEdit.Tag.ToString.Length > 0 Then
                Dim sDTMF As String = ""
                Dim sCondi As String = ""
                Dim nCondi As Integer = 50
                If IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(2).Value) = False Then sDTMF = dgvDTMF.Rows(e.RowIndex).Cells(2).Value
                If IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(3).Value) = False Then sCondi = dgvDTMF.Rows(e.RowIndex).Cells(3).Value
                Try
                    If IsDBNull(dgvDTMF.Rows(e.RowIndex).Cells(0).Value) = False Then nCondi = dgvDTMF.Rows(e.RowIndex).Cells(0).Value.ToString.Replace("%", "")
                Catch ex As Exception

                End Try

                If m_securityCartabls.AddInBL(btnFNewOrEdit.Tag, sDTMF, sCondi, nCondi, clsSolsaBex.m_uc.m_UserInfo.iId) = False Then
                End If
                Try
                    Dim dt As New DataTable
                    m_securityCartabls.GetDTMFDetections(dt, btnFNewOrEdit.Tag)
                    dgvDTMF.DataSource = dt
                Catch ex As Exception

                End Try

            End If
        End If
        ' Reached after a save attempt or a skipped new row; the early Exit Sub paths return
        ' without raising OnChange.
        RaiseEvent OnChange()
    End Sub

    ''' <summary>
    ''' Copies the selected DTMF row into the entry box; its ID in btnNewDTMF.Tag makes the next
    ''' save an update instead of an add.
    ''' </summary>
    Private Sub dgvDTMF_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvDTMF.SelectionChanged

        Try
            btnNewDTMF_Click(Me, Nothing)
            If dgvDTMF.SelectedRows.Count > 0 Then
                ' Cells(0) is the hidden ID column of the bound grid; in the one-column grid it
                ' holds the phone text, and a failed conversion is swallowed after the entry box
                ' was already cleared.
                Dim nID As Integer = dgvDTMF.SelectedRows(0).Cells(0).Value
                btnNewDTMF.Tag = nID
                txtDTMFCode.Text = dgvDTMF.SelectedRows(0).Cells(2).Value
                cmbPercent.Text = dgvDTMF.SelectedRows(0).Cells(5).Value
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the phone code from the entry box. In create mode it is only appended to the local
    ''' grid, and in edit mode it is added or updated in the database according to btnNewDTMF.Tag.
    ''' </summary>
    Private Sub btnEditAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAddDTMF.Click
        Try
            If btnFNewOrEdit.Tag Is Nothing OrElse btnFNewOrEdit.Tag.ToString.Length = 0 Then
                If txtDTMFCode.Text.Length > 0 Then dgvDTMF.Rows.Add(New Object() {txtDTMFCode.Text, cmbPercent.Text})
            Else
                If txtDTMFCode.Text.Length > 0 Then
                    Dim nCondi As Integer = 50
                    Try
                        ' "60%" becomes 60; text that does not convert keeps the default 50.
                        nCondi = cmbPercent.Text.Replace("%", "")
                    Catch ex As Exception

                    End Try

                    If btnNewDTMF.Tag Is Nothing Then

                        If m_securityCartabls.AddInBL(btnFNewOrEdit.Tag, txtDTMFCode.Text, "", nCondi, clsSolsaBex.m_uc.m_UserInfo.iId) = True Then
                            btnRefreshDTMF_Click(Nothing, Nothing)
                            txtDTMFCode.Text = ""
                            txtDTMFCode.Focus()
                        End If
                    Else

                        If m_securityCartabls.UpdateInBL(btnNewDTMF.Tag, txtDTMFCode.Text, "", nCondi, clsSolsaBex.m_uc.m_UserInfo.iId) = False Then
                            InitCartable()
                        Else
                            btnRefreshDTMF_Click(Me, Nothing)
                        End If
                    End If

                Else
                    ' An empty code in edit mode shows a message and saves nothing.
                    MsgBox("لطفا شماره را وارد کنید")
                End If

            End If

            RaiseEvent OnChange()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enter in the code box or the percent box saves like the save button.
    ''' </summary>
    Private Sub txtDTMFCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDTMFCode.KeyDown, cmbPercent.KeyDown
        If e.KeyData = Keys.Enter Then
            btnEditAdd_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Removes every selected DTMF row that has an ID in the bound grid; rows of the local grid are
    ''' skipped, each row's errors are swallowed, and the grid is then reloaded once.
    ''' </summary>
    Private Sub btnDeleteDTMF_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteDTMF.Click
        If dgvDTMF.SelectedRows.Count > 0 Then
            Dim index As Integer
            For index = 0 To dgvDTMF.SelectedRows.Count - 1
                Try
                    If dgvDTMF.Columns.Count > 1 AndAlso dgvDTMF.SelectedRows(index).Cells(0).Value IsNot Nothing AndAlso IsDBNull(dgvDTMF.SelectedRows(index).Cells(0).Value) = False Then
                        m_securityCartabls.RemoveInBL(dgvDTMF.SelectedRows(index).Cells(0).Value)
                    End If
                Catch ex As Exception

                End Try
            Next
            btnRefreshDTMF_Click(Nothing, Nothing)

        End If
        RaiseEvent OnChange()
    End Sub

    ''' <summary>
    ''' Rebinds the DTMF grid to the detections of the cartable in btnFNewOrEdit.Tag. Columns 0 and
    ''' 1 are hidden, 3, 4 and 5 made read-only, and the percent column 5 is hidden while
    ''' colCondition is appended to show it. A table with fewer than six columns throws, and the
    ''' Catch leaves the grid as far as it got.
    ''' </summary>
    Private Sub btnRefreshDTMF_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshDTMF.Click

        Try
            Dim sc As New SyvaTix.clsSecurityCartabls
            Dim dt As DataTable = Nothing
            sc.GetDTMFDetections(dt, btnFNewOrEdit.Tag)
            dgvDTMF.DataSource = Nothing
            dgvDTMF.Columns.Clear()
            dgvDTMF.DataSource = dt
            dgvDTMF.Columns(0).Visible = False
            dgvDTMF.Columns(1).Visible = False
            dgvDTMF.Columns(4).ReadOnly = True
            dgvDTMF.Columns(3).ReadOnly = True
            dgvDTMF.Columns(5).ReadOnly = True
            dgvDTMF.Columns(5).Visible = False
            dgvDTMF.Columns.Add(colCondition)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills the unbound colCondition column from the hidden percent column 5, so a stored 70 shows
    ''' as "70%" and a missing value shows "50%"; only the display changes.
    ''' </summary>
    Private Sub dgvDTMF_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvDTMF.CellFormatting
        Try
            If dgvDTMF.Columns.Contains(colCondition) Then
                If e.ColumnIndex = colCondition.Index Then
                    Dim oPercent As Object = dgvDTMF.Rows(e.RowIndex).Cells(5).Value
                    If IsDBNull(oPercent) = False AndAlso oPercent IsNot Nothing Then
                        e.Value = oPercent.ToString & "%"
                    Else
                        e.Value = "50%"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the DTMF entry box with a default of "60%" and drops the edited row ID, so the next
    ''' save adds a new code.
    ''' </summary>
    Private Sub btnNewDTMF_Click(sender As System.Object, e As System.EventArgs) Handles btnNewDTMF.Click
        Try
            txtDTMFCode.Text = ""
            cmbPercent.Text = "60%"
            btnNewDTMF.Tag = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Raised after cartable or DTMF data is saved or deleted, so the host can refresh.
    ''' </summary>
    Event OnChange()
    ''' <summary>
    ''' Raised by btnOk once the ticked cartables are written to the queried calls.
    ''' </summary>
    Event OnClose()
    ''' <summary>
    ''' Shared accessor for DTMF changes and loading; several handlers create their own
    ''' clsSecurityCartabls instead.
    ''' </summary>
    Public m_securityCartabls As New SyvaTix.clsSecurityCartabls
    Public m_db As SyvaTix.clsOfflineCallInfo
    Public m_Cartables As New DataTable
    ''' <summary>
    ''' Call rows loaded by InitCartable, with the cartable list in column 0 and the call ID in
    ''' column 1; btnOk writes to these calls.
    ''' </summary>
    Public m_Calldb As New DataTable

    ''' <summary>
    ''' With an empty m_sQuery the OK button only gathers DTMF codes of the ticked cartables.
    ''' Otherwise it stores the ticked cartable IDs on every call matched by m_sQuery and closes on
    ''' success.
    ''' </summary>
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Try
            Dim dtDTMFs As New DataTable
            Dim bGhaybi As Boolean = True
            clsSolsaBex.m_sDTMFNums = ""
            If clsSolsaBex.m_sQuery.Length = 0 Then
                Dim i As Integer
                For i = 0 To dgv.Rows.Count - 1
                    If dgv.Rows(i).Cells(1).Value IsNot Nothing AndAlso dgv.Rows(i).Cells(1).Value = True Then
                        If m_securityCartabls.GetDTMFDetections(dtDTMFs, dgv.Rows(i).Cells(0).Value) Then
                            If dtDTMFs.Rows.Count > 0 Then
                                If IsDBNull(dtDTMFs.Rows(0)(1)) = False AndAlso dtDTMFs.Rows(0)(1) IsNot Nothing Then
                                    ' The code from column 2 of the first detection row is joined
                                    ' with '_', so ticked cartables whose first codes are "123"
                                    ' and "456" give "123_456".
                                    If clsSolsaBex.m_sDTMFNums.Length > 0 Then clsSolsaBex.m_sDTMFNums += "_"
                                    clsSolsaBex.m_sDTMFNums += dtDTMFs.Rows(0)(2).ToString
                                    bGhaybi = True
                                Else
                                    bGhaybi = False
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                ' Builds "|id|id|" so each ID is wrapped in '|', the form InitCartable splits on;
                ' with no ticks only "|" remains and is turned into an empty string.
                Dim sCartable As String = "|"
                Dim index As Integer
                For index = 0 To dgv.Rows.Count - 1
                    If dgv.Rows(index).Cells(1).Value IsNot Nothing AndAlso dgv.Rows(index).Cells(1).Value = True Then
                        sCartable &= dgv.Rows(index).Cells(0).Value.ToString & "|"
                    End If
                Next
                If sCartable.Length = 1 Then sCartable = ""
                Dim oPlayedLog As New SyvaTix.clsPlayedLog
                Dim oOfflineCallInfo As New SyvaTix.clsOfflineCallInfo

                ' Each cached call gets a Stored entry in the played log and has its CartablID
                ' field set to "1".
                For index = 0 To m_Calldb.Rows.Count - 1
                    oPlayedLog.AddLog(clsSolsaBex.m_uc.m_UserInfo.iId, m_Calldb.Rows(index)(1).ToString, False, SyvaTix.clsPlayedLog.CallInfoActionType.Stored, Nothing)
                    oOfflineCallInfo.SetFiled(m_Calldb.Rows(index)(1).ToString, SyvaTix.clsOfflineCallInfo.ColumnName.CartablID, "1", False, "")
                Next
                ' The cartable list is written to all calls matching m_sQuery at once; OnClose is
                ' raised only when this write succeeds.
                If m_db.SetFiled(SyvaTix.clsOfflineCallInfo.ColumnName.SecurityCartablID, sCartable, True, clsSolsaBex.m_sQuery) Then
                    RaiseEvent OnClose()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
