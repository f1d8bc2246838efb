' A user control that lists blacklisted phone entries in a grid and lets the user add, edit and
' delete them through a clsOfflineBlackList instance. A BackgroundWorker fills the shared
' DataTable off the UI thread and the completion handler binds it to the grid. Selecting a row
' loads that entry into the text boxes and sets iId, and iId decides whether the Add button saves
' an edit or a new entry. After a successful save the form is reset and the list is reloaded.
' Failures are reported to the host through the OnError event rather than shown directly.
Imports System.Windows.Forms


Public Class ucBlackList

    ''' <summary>
    ''' The worker thread fills this table and the UI thread binds it to the grid, which is why
    ''' RefreshBlackList detaches the grid before each reload.
    ''' </summary>
    Private tb As New DataTable

    ''' <summary>
    ''' Created on first use, in either bw_DoWork or Varify.
    ''' </summary>
    Private bl As clsOfflineBlackList

    ''' <summary>
    ''' A value of -1 means a new entry. Zero or more is the id of the selected entry to edit. Load
    ''' calls btnNew_Click, so the starting 0 is replaced by -1.
    ''' </summary>
    Public iId As Integer = 0
    Public Event OnError(ByVal sError As String, ByVal sSource As String)

    ''' <summary>
    ''' Runs on the worker thread. On success e.Result stays Nothing. If GetTable fails, e.Result
    ''' carries its error text. An exception raises OnError from this worker thread.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Try
            If bl Is Nothing Then
                bl = New clsOfflineBlackList()
            End If

            Dim sError As String = ""
            If Not bl.GetTable(tb, sError) Then
                e.Result = sError
            End If
            ' Only an exception sets sRespond to text. A GetTable failure still leaves it empty.
            frmMain.sRespond = ""
        Catch ex As Exception
            frmMain.sRespond = ex.Message
            RaiseEvent OnError(ex.Message, "Get Blacklist")
        End Try
    End Sub

    Private Sub ChangeUI()
        If frmMain.Language = frmMain.TLanguage.English Then
            lblcPhoneNumber.Text = "Phone Number:"
            lblcDescription.Text = "Description:"
            lblcLastEditedTime.Text = "Last Edited Time:"
            lblcCreateTime.Text = "Creation Time:"
            lblcCreatore.Text = "Creator:"
            btnAdd.Text = "Add"
            btnNew.Text = "New"
        Else
            lblcPhoneNumber.Text = "شماره تلفن:"
            lblcDescription.Text = "توضیحات:"
            lblcLastEditedTime.Text = "زمان آخرین ویرایش:"
            lblcCreateTime.Text = "زمان ایجاد:"
            lblcCreatore.Text = "ایجاد کننده:"
            btnAdd.Text = "ایجاد"
            btnNew.Text = "جدید"
        End If
    End Sub

    ''' <summary>
    ''' DoWork catches every exception, so e.Result here is either Nothing or GetTable's error text.
    ''' The table is rebound even after an error.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            Dim sError As String = e.Result

            If sError IsNot Nothing AndAlso sError.Length > 0 Then
                RaiseEvent OnError(sError, "Refresh BlackList")
            End If

            dgv.DataSource = Nothing
            dgv.DataSource = tb
            ' Column 0 holds the entry id. It is hidden, but dgv_SelectionChanged and
            ' dgv_UserDeletingRow still read it.
            dgv.Columns(0).Visible = False
        Catch ex As Exception
            RaiseEvent OnError(ex.Message, "Update BlackLists")
        End Try
    End Sub

    ''' <summary>
    ''' If a load is already running, this request is dropped rather than queued.
    ''' </summary>
    Public Sub RefreshBlackList()
        If Not bw.IsBusy Then
            ' The worker refills tb, so the grid lets go of it until bw_RunWorkerCompleted binds it
            ' again; otherwise it paints from a table that another thread is changing.
            dgv.DataSource = Nothing
            bw.RunWorkerAsync()

        End If

    End Sub

    ''' <summary>
    ''' The load starts asynchronously, so the labels are translated and the form is put into add
    ''' mode before the grid has its data.
    ''' </summary>
    Private Sub ucBlackList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        RefreshBlackList()

        ChangeUI()

        btnNew_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Checks only that a phone number was typed. It also makes sure bl exists before btnAdd_Click
    ''' uses it.
    ''' </summary>
    Public Function Varify() As Boolean
        If txtPoneNumber.Text.Length = 0 Then
            If frmMain.Language = frmMain.TLanguage.English Then
                MsgBox("Please enter Phone Number.", MsgBoxStyle.Exclamation)
            Else
                MsgBox("لطفا نام تلفن را وارد کنید", MsgBoxStyle.Exclamation)
            End If
            Return False
        End If

        If bl Is Nothing Then
            bl = New clsOfflineBlackList()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Example: after the row with id 5 is selected, iId is 5 and Edit is called. After New, iId is
    ''' -1 and Add is called.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            If Varify() Then

                Dim blItem As New clsOfflineBlackList.TBlackList
                blItem.chDes = txtDes.Text
                blItem.ChNum = txtPoneNumber.Text
                ' A non-numeric user id throws here; the Catch below reports it as "Add or Edit".
                blItem.iUserId = Integer.Parse(frmMain.sUserId)

                Dim sError As String = ""
                If iId >= 0 Then
                    ' In edit mode with no row selected, the save is abandoned without any
                    ' message.
                    If dgv.SelectedRows.Count = 0 Then

                        Exit Sub
                    End If

                    blItem.iId = iId

                    If Not bl.Edit(blItem, sError) Then
                        RaiseEvent OnError(sError, "Edit")
                    Else
                        btnNew_Click(Nothing, Nothing)
                        RefreshBlackList()
                    End If
                Else
                    If Not bl.Add(blItem, sError) Then
                        RaiseEvent OnError(sError, "Add")
                    Else
                        btnNew_Click(Nothing, Nothing)
                        RefreshBlackList()
                    End If
                End If

            End If
        Catch ex As Exception
            RaiseEvent OnError(ex.Message, "Add or Edit")
        End Try

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Public and also called directly by Load and after each successful save. It puts the control
    ''' into add mode by setting iId to -1.
    ''' </summary>
    Public Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        iId = -1

        txtPoneNumber.Text = ""
        txtDes.Text = ""

        lblCreateTime.Text = ""
        lblLastEditedTime.Text = ""

        lblCreator.Text = ""

        If frmMain.Language = frmMain.TLanguage.English Then
            btnAdd.Text = "Add"
        Else
            btnAdd.Text = "ایجاد"
        End If
    End Sub

    Private Sub dgv_SelectionChanged(sender As Object, e As EventArgs) Handles dgv.SelectionChanged
        Try
            If dgv.SelectedRows.Count > 0 Then
                ' Reads the id from the hidden first column; Search then returns the full entry.
                iId = dgv.SelectedRows(0).Cells(0).Value

                Dim sError As String = ""
                Dim stb = bl.Search(iId, sError)

                ' On a failed lookup (Search gives the empty structure, iId 0), the boxes keep their
                ' previous text but saving becomes an add.
                If stb.iId = 0 Then
                    iId = -1
                    If frmMain.Language = frmMain.TLanguage.English Then
                        btnAdd.Text = "Add"
                    Else
                        btnAdd.Text = "ایجاد"
                    End If

                    RaiseEvent OnError(sError, "Selection chanaged")
                Else
                    txtDes.Text = stb.chDes
                    txtPoneNumber.Text = stb.ChNum
                    lblCreateTime.Text = stb.chCreateTime
                    lblCreator.Text = stb.chUserName
                    lblLastEditedTime.Text = stb.chLastEditTime

                    If frmMain.Language = frmMain.TLanguage.English Then
                        btnAdd.Text = "Edit"
                    Else
                        btnAdd.Text = "ویرایش"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A single handler for both text boxes, so pressing Enter in either one saves exactly as the
    ''' Add button does. KeyData matches only when no modifier key is held.
    ''' </summary>
    Private Sub txtPoneNumber_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDes.KeyDown, txtPoneNumber.KeyDown
        If e.KeyData = Keys.Enter Then
            btnAdd_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Deletes from the store before the grid removes its row. Cancelling keeps the row visible
    ''' whenever Delete fails or throws.
    ''' </summary>
    Private Sub dgv_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgv.UserDeletingRow
        Try
            Dim sError As String = ""

            If Not bl.Delete(e.Row.Cells(0).Value, sError) Then
                e.Cancel = True

                RaiseEvent OnError(sError, "Update deleting row")
            End If
        Catch ex As Exception
            RaiseEvent OnError(ex.Message, "Update deleting row")
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Handling this event, even with an empty body, stops the grid from showing its default error
    ''' dialog for data errors.
    ''' </summary>
    Private Sub dgv_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgv.DataError

    End Sub

End Class
