''' <summary>
''' A three-page wizard form that takes a destination (a browsed file or the shared address book)
''' and a server name, then runs an export in the background while a timer shows each result as it
''' arrives. The pages are kept in pnlArray in page order, and index says which page is visible;
''' Next and Back move index and switch the buttons on or off. Finish creates the WabManager,
''' connects it to the server and starts bkwExport. The worker calls Export, and Timer1, on the UI
''' thread, dequeues ExportReport items from mproccessed, adding one grid row and one progress step
''' for each.
''' </summary>
Public Class ExportWizard
    ''' <summary>
    ''' Pages in order: position 0 is the welcome panel, 1 the settings panel and 2 the detail
    ''' panel.
    ''' </summary>
    Private pnlArray As New ArrayList
    Private index As Short = 0
    Private pnlcount = 3
    Public LogFilepath As String = ""
    ''' <summary>
    ''' Detail panel height captured in the constructor; it becomes the form height again when
    ''' chkDetail is checked.
    ''' </summary>
    Private mheight As Integer
    Private mfrmAbout As New frmAboutBox
    Private WithEvents mwab As WabManager
    ''' <summary>
    ''' Number of results moved from the queue to the grid so far, shown in lblCount.
    ''' </summary>
    Private counter As Integer = 0
    Private frmChServer As New frmChooseServer
    Public Delegate Sub ProccessOnrow(ByVal Contact As ExportReport, ByVal success As Boolean, ByVal index As Integer)

    Private Sub chkLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog.CheckedChanged
        ' The log options can only be used while logging is turned on.
        rbAll.Enabled = chkLog.Checked
        rbError.Enabled = chkLog.Checked
        lblLogfileLocation.Enabled = chkLog.Checked
        lbllocation.Enabled = chkLog.Checked
    End Sub

    Private Sub rbshare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbshare.CheckedChanged
        txtWabFile.Enabled = Not rbshare.Checked
        btnBrowse.Enabled = txtWabFile.Enabled
        ' With no path typed, the shared option alone decides whether Next is allowed; with a path
        ' present, Next keeps its current state.
        If txtWabFile.Text = "" Then
            btnNext.Enabled = rbshare.Checked
        End If
        If rbshare.Checked Then
            ' Forgets any browsed file; while this is checked the export goes to the shared address book.
            sfdExport.FileName = ""
        End If
    End Sub

    Public Sub New(ByVal LogFilePath As String, ByVal Server As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        pnlWellCome.Visible = True
        pnlSettings.Visible = False
        pnlDetail.Visible = False

        pnlArray.Add(pnlWellCome)
        pnlArray.Add(pnlSettings)
        pnlArray.Add(pnlDetail)
        Me.LogFilepath = LogFilePath
        lblLogfileLocation.Text = Me.LogFilepath
        Me.mheight = pnlDetail.Height
        lblServerName.Text = Server
        mainExport = Me
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Leaving the welcome page needs either a file path or the shared option.
        If txtWabFile.Text = "" And rbshare.Checked = False Then
            MsgBox("Please Choose a wab file or select Sahred Contact")
            Return
        End If
        index += 1
        ' Reaching the settings page disables Next, so the detail page is reached through Finish.
        If index = 1 Then
            btnNext.Enabled = False
        End If

        Dim i As Int16
        If btnBack.Enabled = False Or btnBack.Visible = False Then
            btnBack.Enabled = True
            btnBack.Visible = True
        End If

        ' Shows only the panel at index; for index 1, settings becomes visible and welcome and
        ' detail are hidden.
        For i = 0 To 2
            If i = index Then
                pnlArray(i).visible = True
            Else
                pnlArray(i).visible = False
            End If
        Next
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        index -= 1
        If index = 0 Then
            btnBack.Enabled = False
        End If
        If btnNext.Enabled = False Then
            btnNext.Enabled = True
        End If
        Dim i As Int16

        For i = 0 To 2
            If i = index Then
                pnlArray(i).visible = True
            Else
                pnlArray(i).visible = False
            End If
        Next
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Try
            mwab = New WabManager()
            mwab.LogFilePath = LogFilepath

            ' Calling the resize handler directly lays out the panels and grid for the current
            ' size before results start arriving.
            ExportWizard_Resize(Nothing, Nothing)
            ' The timer starts polling before the worker starts; Timer1_Tick turns itself off once
            ' the worker is idle and the queue is empty.
            Timer1.Enabled = True
            Try
                btnNext.Enabled = False
                btnBack.Enabled = False

                mwab.ConnectToSqlServer(Me.lblServerName.Text)
                ' An empty string selects the shared address book, and otherwise the file path is
                ' passed; DoWork reads it back with CStr.
                bkwExport.RunWorkerAsync(IIf(rbshare.Checked, "", txtWabFile.Text))
                btnFinish.Enabled = False
                btnStop.Select()
                Me.MaximizeBox = True
                Me.MinimizeBox = True
            Catch ex As System.Exception
                MsgBox(ex.Message)
                Return
            End Try
        Catch ex As System.Exception
            MsgBox(ex.Message)
            Return
        End Try
        pnlDetail.BringToFront()
        pnlDetail.Visible = True
        ' Sets the form height from the checkbox; for example, Bottom 300 and Height 20 give 300 +
        ' 40 + 100 = 440.
        Me.Height = chkDetail.Bottom + chkDetail.Height * 2 + 100
    End Sub

    Private Sub ExportWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlArray.Item(0).visible = True
        pnlArray.Item(1).visible = False
        pnlArray.Item(2).visible = False
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If sfdExport.ShowDialog() = Windows.Forms.DialogResult.OK Then

            txtWabFile.Text = sfdExport.FileName
            btnNext.Enabled = True
            btnNext.Select()
        End If
    End Sub

    Private Sub txtWabFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWabFile.TextChanged
        If btnNext.Enabled = False Then
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub chkDetail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDetail.CheckedChanged
        If chkDetail.Checked Then
            Me.Height = mheight
        Else
            ' Collapses the form to just past the grid's top edge, so the rows are hidden.
            Me.Height = dgvDetail.Top + chkDetail.Height + 10
        End If
    End Sub

    Private Sub bkwExport_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkwExport.DoWork
        If Not mwab Is Nothing Then
            ' Export runs on the worker thread and fills mproccessed for the timer to read;
            ' cancellation is checked only after Export returns.
            mwab.Export(CStr(e.Argument))
        End If
        If bkwExport.CancellationPending Then e.Cancel = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off during the tick so that ticks don't overlap while the grid is
        ' updated.
        Timer1.Enabled = False
        Dim result As ExportReport
        Try
            If Not mwab Is Nothing Then
                While mwab.mproccessed.Count > 0
                    ' On the first queued item, the wait indicator is swapped for the progress
                    ' bar, whose Maximum is set to Totalrows, and the tick returns without
                    ' dequeuing; items are consumed from the next tick on.
                    If Not pgbCount.Visible Then
                        lblproccess.Visible = False
                        pcbwait.Visible = False
                        pgbCount.Visible = True
                        pgbCount.Maximum = mwab.Totalrows
                        Timer1.Enabled = True
                        Return
                    End If
                    result = mwab.mproccessed.Dequeue
                    counter += 1
                    lblCount.Text = counter.ToString()
                    ' A true Status shows image 0 and a false one shows image 1.
                    dgvDetail.Rows.Add(IIf(result.Status, ImageList1.Images(0), ImageList1.Images(1)), result.dispalyName, result.Description)
                    pgbCount.Value += 1
                End While
                ' Polling stops only when the queue is empty and the worker is no longer busy;
                ' otherwise, or after an exception, the timer is restarted at the end.
                If Not bkwExport.IsBusy Then

                    Timer1.Enabled = False
                    Return
                End If

            Else
                Timer1.Enabled = False
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        Timer1.Enabled = True

    End Sub

    Private Sub bkwExport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkwExport.RunWorkerCompleted
        ' An error is reported first, then a cancellation, and only then success.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        ElseIf e.Cancelled Then
            MsgBox("Export canceled!")
        Else
            MsgBox("Export finished.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub bkwExport_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bkwExport.ProgressChanged
        ' Progress percentages only go to debug output.
        Debug.Print(e.ProgressPercentage.ToString)
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        bkwExport.CancelAsync()
    End Sub

    Private Sub ExportWizard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the button panel 60 pixels above the form's bottom; for example, height 500 and
        ' panel height 40 give Top 400, which also becomes the settings panel height.
        flpnl.Top = Me.Height - flpnl.Height - 60
        pnlSettings.Width = Me.Width - 50
        pnlSettings.Height = flpnl.Top
        dgvDetail.Width = pnlDetail.Width
        dgvDetail.Height = pnlSettings.Height - 20 - dgvDetail.Top
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        mfrmAbout.Show()
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        ' The server name changes only when the dialog closes with OK.
        If frmChServer.ShowDialog() = DialogResult.OK Then
            lblServerName.Text = frmChServer.ServerNameMTB.Text
        End If
    End Sub
End Class
