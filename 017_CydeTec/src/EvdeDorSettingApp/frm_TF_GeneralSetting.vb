' Edits TF_GeneralSetting rows in a grid: settings joined to NorvivexFrameWork are loaded into a
' DataTable bound to the grid, each edited row is written back with an UPDATE when a cell edit
' ends, and selected rows are removed through a right-click context menu. SetupDataGridView
' attaches the handlers, and LoadData binds a fresh table and reapplies the column settings.
' SaveChanges and DeleteSelectedRows find the database row by the bound DataRow's original TF_Id.
' A failed save reloads from the database, so unsaved values are dropped. Option Compare Text
' makes the Select Case on menu text case-insensitive.
Option Compare Text

Imports System.Data.SqlClient

Namespace EvdeDorSettingApp
Partial Public Class frm_TF_GeneralSetting
    Inherits Form

    ''' <summary>
    ''' Replaced on each load; the grid's rows are bound to its rows, so SaveChanges reads the
    ''' edited values from here.
    ''' </summary>
    Private dataTable As DataTable

    Public Sub New()
        InitializeComponent()
        ' Grid settings and handlers are in place before the first bind.
        SetupDataGridView()
        LoadData()
    End Sub

    Private Sub SetupDataGridView()
        ' Set DataGridView properties
        dataGridView1.ReadOnly = False
        dataGridView1.AllowUserToAddRows = False
        dataGridView1.AllowUserToDeleteRows = False
        dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dataGridView1.MultiSelect = True
        dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' Editing with double-click, row selection with right-click
        AddHandler dataGridView1.CellDoubleClick, AddressOf DataGridView1_CellDoubleClick
        AddHandler dataGridView1.CellEndEdit, AddressOf DataGridView1_CellEndEdit
        AddHandler dataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        AddHandler dataGridView1.MouseClick, AddressOf DataGridView1_MouseClick
        AddHandler contextMenuStrip1.ItemClicked, AddressOf ContextMenuStrip1_ItemClicked
    End Sub

    Private Sub LoadData()
        ' The INNER JOIN hides settings whose TFPointer has no matching NorvivexFrameWork row.
        ' Rows are ordered by Data and then by Sequence.
        Dim query As String = "
                SELECT 
                    G.TF_Id,
                    G.TFPointer,
                    G.RecordIdPointer,
                    T.Data, 
                    G.intValue, 
                    G.strValue, 
                    G.Sequence
                FROM 
                    TF_GeneralSetting G
                INNER JOIN 
                    NorvivexFrameWork T ON G.TFPointer = T.TF_Id
                ORDER BY
                    T.Data,
                    G.Sequence"

        Try
            Using conn As New SqlConnection(gConnectionString.g_strConnectionString)
                Using cmd As New SqlCommand(query, conn)
                    Using adapter As New SqlDataAdapter(cmd)
                        ' A new table each time, so edits still pending in the previous one are
                        ' discarded.
                        dataTable = New DataTable()
                        adapter.Fill(dataTable)
                        dataGridView1.DataSource = dataTable

                        ' Configure grid columns
                        ConfigureGridColumns()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' If Fill throws, DataSource is never reassigned and the grid stays bound to what it
            ' showed before.
            MessageBox.Show("Error loading data: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The Contains checks keep a missing column from throwing.
    ''' </summary>
    Private Sub ConfigureGridColumns()
        ' Make ID columns invisible
        If dataGridView1.Columns.Contains("TF_Id") Then
            dataGridView1.Columns("TF_Id").Visible = False
        End If
        If dataGridView1.Columns.Contains("TFPointer") Then
            dataGridView1.Columns("TFPointer").Visible = False
        End If

        ' Make RecordIdPointer visible
        If dataGridView1.Columns.Contains("RecordIdPointer") Then
            dataGridView1.Columns("RecordIdPointer").Visible = True
        End If

        ' Make data column read-only
        If dataGridView1.Columns.Contains("Data") Then
            ' Data comes from the joined NorvivexFrameWork table and is never written back by the
            ' UPDATE.
            dataGridView1.Columns("Data").ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' A right-click on a cell makes its row the only selected row, so Delete acts on the row under
    ''' the pointer. A right-click outside a cell leaves the selection as it is.
    ''' </summary>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim hit = dataGridView1.HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.Cell Then
                dataGridView1.ClearSelection()
                dataGridView1.Rows(hit.RowIndex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Negative indexes are header clicks and are ignored. BeginEdit(True) selects the cell's
    ''' existing text.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Allow editing with double-click
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Try
                dataGridView1.CurrentCell = dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
                dataGridView1.BeginEdit(True)
            Catch ex As Exception
                MessageBox.Show("Error starting edit: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fires after every edit of a data row. SaveChanges decides whether anything is written.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 Then
            SaveChanges(e.RowIndex)
        End If
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub SaveChanges(ByVal rowIndex As Integer)
        Try
            Application.UseWaitCursor = True
            Me.Cursor = Cursors.WaitCursor
            Dim rowView = TryCast(dataGridView1.Rows(rowIndex).DataBoundItem, DataRowView)
            ' Exit Sub inside the Try still runs Finally, so the cursors are restored.
            If rowView Is Nothing Then Exit Sub
            ' The grid's edit stays pending in the row view until the row is left; ending it here
            ' makes the edited value the row's current one, so the row counts as changed.
            rowView.EndEdit()

            Dim dataRow As DataRow = rowView.Row
            ' Nothing is sent when ending the edit left the row unchanged.
            If dataRow.RowState = DataRowState.Unchanged Then Exit Sub

            Using conn As New SqlConnection(gConnectionString.g_strConnectionString)
                conn.Open()

                ' Update only editable fields: intValue, strValue, and Sequence
                Dim query As String = "UPDATE TF_GeneralSetting SET intValue = @intValue, strValue = @strValue, [Sequence] = @sequence WHERE TF_Id = @originalTFId"
                ' The WHERE clause uses the TF_Id from before the edit, so the statement targets
                ' the row that was loaded.
                Using cmd As New SqlCommand(query, conn)
                    ' GetDbValue turns a null cell into DBNull, so the column can be cleared.
                    cmd.Parameters.Add("@intValue", SqlDbType.Int).Value = GetDbValue(dataRow("intValue"))
                    ' A size of -1 sends the value as nvarchar(max).
                    cmd.Parameters.Add("@strValue", SqlDbType.NVarChar, -1).Value = GetDbValue(dataRow("strValue"))
                    ' An empty Sequence throws before the statement runs. The catch shows the
                    ' message and reloads, which drops the edit.
                    cmd.Parameters.Add("@sequence", SqlDbType.Int).Value = GetRequiredIntValue(dataRow("Sequence"))
                    ' AddWithValue infers the parameter type from the value it is given.
                    cmd.Parameters.AddWithValue("@originalTFId", GetOriginalDbValue(dataRow, "TF_Id"))

                    Dim rowsAffected = cmd.ExecuteNonQuery()

                    ' Zero rows means no row with that TF_Id exists any more. The throw routes to
                    ' the catch's reload.
                    If rowsAffected = 0 Then
                        Throw New DBConcurrencyException("No database row was updated. The record may have changed or the selected row identifier is incomplete.")
                    End If
                End Using
            End Using

            ' Makes the saved values the row's originals, so the next edit is compared against
            ' them and GetOriginalDbValue returns the saved TF_Id.
            dataRow.AcceptChanges()
        Catch ex As Exception
            MessageBox.Show("Error saving changes: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Replaces the grid with the database's current state.
            LoadData()
        Finally
            Application.UseWaitCursor = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteSelectedRows()
        Try
            ' Rows are gathered first, and new-row placeholders are skipped.
            Dim selectedRows = New List(Of DataGridViewRow)()
            For Each row As DataGridViewRow In dataGridView1.SelectedRows
                If Not row.IsNewRow Then
                    selectedRows.Add(row)
                End If
            Next

            If selectedRows.Count = 0 Then
                MessageBox.Show("Please select at least one row to delete.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' For example, three selected rows give "Are you sure you want to delete 3 selected
            ' rows?".
            Dim result = MessageBox.Show("Are you sure you want to delete " & selectedRows.Count & " selected rows?",
                                       "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If result <> DialogResult.Yes Then Exit Sub

            Application.UseWaitCursor = True
            Me.Cursor = Cursors.WaitCursor

            ' One connection serves all deletes, but each DELETE runs on its own. Rows deleted
            ' before a failure stay deleted, and the throw stops the remaining deletes.
            Using conn As New SqlConnection(gConnectionString.g_strConnectionString)
                conn.Open()
                For Each row In selectedRows
                    Dim rowView = TryCast(row.DataBoundItem, DataRowView)
                    If rowView Is Nothing Then Continue For

                    Dim dataRow As DataRow = rowView.Row

                    ' Use the primary key to identify the row to delete
                    Dim query As String = "DELETE FROM TF_GeneralSetting WHERE TF_Id = @originalTFId"
                    Using cmd As New SqlCommand(query, conn)
                        cmd.Parameters.AddWithValue("@originalTFId", GetOriginalDbValue(dataRow, "TF_Id"))
                        Dim rowsAffected = cmd.ExecuteNonQuery()

                        If rowsAffected = 0 Then
                            Throw New DBConcurrencyException("No database row was deleted. The record may have changed or the selected row identifier is incomplete.")
                        End If
                    End Using
                Next
            End Using

            ' Reloads after all deletes so the removed rows leave the grid.
            LoadData()
        Catch ex As Exception
            MessageBox.Show("Error deleting rows: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Application.UseWaitCursor = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Nothing or DBNull becomes DBNull.Value; any other value is passed through unchanged.
    ''' </summary>
    Private Function GetDbValue(value As Object) As Object
        ' Handles nulls and returns DBNull.Value when necessary.
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return DBNull.Value
        End If

        Return value
    End Function

    ''' <summary>
    ''' Only a Modified row keeps an Original version. Unchanged and Added rows use their current
    ''' value. For example, a Modified row whose TF_Id changed from 5 to 7 yields 5.
    ''' </summary>
    Private Function GetOriginalDbValue(ByVal row As DataRow, ByVal columnName As String) As Object
        If row.RowState <> DataRowState.Modified Then
            Return GetDbValue(row(columnName))
        End If

        Return GetDbValue(row(columnName, DataRowVersion.Original))
    End Function

    ''' <summary>
    ''' Uses the same version choice as GetOriginalDbValue. Convert.ToInt32 throws when the stored
    ''' value is DBNull.
    ''' </summary>
    Private Function GetOriginalIntValue(ByVal row As DataRow, ByVal columnName As String) As Integer
        Dim value = If(row.RowState = DataRowState.Modified, row(columnName, DataRowVersion.Original), row(columnName))
        Return Convert.ToInt32(value)
    End Function

    ''' <summary>
    ''' Uses the same version choice as GetOriginalDbValue, converting the chosen value with
    ''' Convert.ToString.
    ''' </summary>
    Private Function GetOriginalStringValue(ByVal row As DataRow, ByVal columnName As String) As String
        Dim value = If(row.RowState = DataRowState.Modified, row(columnName, DataRowVersion.Original), row(columnName))
        Return Convert.ToString(value)
    End Function

    ''' <summary>
    ''' Convert.ToInt32 accepts numeric strings, turning "12" into 12, and throws FormatException on
    ''' text that is not a number.
    ''' </summary>
    Private Function GetRequiredIntValue(ByVal value As Object) As Integer
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Throw New InvalidOperationException("Sequence cannot be empty.")
        End If

        Return Convert.ToInt32(value)
    End Function

    ''' <summary>
    ''' Under Option Compare Text, "delete" also matches. Other menu items do nothing.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim itemText As String = e.ClickedItem.Text
        Select Case itemText
            Case "Delete"
                DeleteSelectedRows()
        End Select
    End Sub

End Class

End Namespace
