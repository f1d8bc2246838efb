Imports System.Windows.Forms
''' <summary>
''' Import wizard: reads the contacts of a .wab file (or of the shared address book) into
''' tblIMS_companyPerson through WabManager.Import, which runs on bkwImport and asks through
''' dlgMsgBox about contacts already there. Each contact's outcome is shown in the grid.
''' </summary>
Public Class ImportWizard
    Inherits Form
    Public LogFilepath As String = ""
    Private WithEvents mwab As WabManager
    Private mfrmAbout As New frmAboutBox
    Private frmChServer As New frmChooseServer
    Private counter As Integer = 0

    Friend WithEvents lblServerName As New Label
    Friend WithEvents btnConnect As New Button
    Friend WithEvents rbFile As New RadioButton
    Friend WithEvents rbshare As New RadioButton
    Friend WithEvents txtWabFile As New TextBox
    Friend WithEvents btnBrowse As New Button
    Friend WithEvents chkLog As New CheckBox
    Friend WithEvents rbAll As New RadioButton
    Friend WithEvents rbError As New RadioButton
    Friend WithEvents dgvDetail As New DataGridView
    Friend WithEvents pgbCount As New ProgressBar
    Friend WithEvents lblCount As New Label
    Friend WithEvents btnFinish As New Button
    Friend WithEvents btnStop As New Button
    Friend WithEvents btnAbout As New Button
    Friend WithEvents ofdImport As New OpenFileDialog
    Friend WithEvents bkwImport As New System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer1 As New Timer

    Public Sub New(ByVal LogFilePath As String, ByVal Server As String)
        Text = "ImportWizard"
        Icon = My.Resources.wabIcon
        ClientSize = New Drawing.Size(420, 360)
        Dim l1 As New Label With {.Text = "Server:", .Location = New Drawing.Point(10, 14), .AutoSize = True}
        lblServerName.SetBounds(70, 14, 250, 20)
        btnConnect.Text = "&Connect" : btnConnect.SetBounds(330, 8, 80, 26)
        rbFile.Text = "WAB file" : rbFile.Checked = True : rbFile.SetBounds(10, 44, 80, 22)
        txtWabFile.SetBounds(95, 44, 230, 20)
        btnBrowse.Text = "&Browse" : btnBrowse.SetBounds(330, 42, 80, 26)
        rbshare.Text = "Shared contacts" : rbshare.SetBounds(10, 72, 150, 22)
        chkLog.Text = "Log" : chkLog.Checked = True : chkLog.SetBounds(10, 100, 60, 22)
        rbAll.Text = "All" : rbAll.Checked = True : rbAll.SetBounds(80, 100, 60, 22)
        rbError.Text = "Errors" : rbError.SetBounds(150, 100, 80, 22)
        dgvDetail.SetBounds(10, 130, 400, 160)
        dgvDetail.AllowUserToAddRows = False
        dgvDetail.ReadOnly = True
        dgvDetail.RowHeadersVisible = False
        dgvDetail.Columns.Add("colstatus", "Status")
        dgvDetail.Columns.Add("colchName", "Name")
        dgvDetail.Columns.Add("colDescription", "Description")
        pgbCount.SetBounds(10, 296, 340, 18)
        lblCount.SetBounds(360, 296, 50, 18)
        btnAbout.Text = "&About" : btnAbout.SetBounds(10, 324, 75, 26)
        btnStop.Text = "&Stop" : btnStop.SetBounds(250, 324, 75, 26)
        btnFinish.Text = "&Import" : btnFinish.SetBounds(335, 324, 75, 26)
        ofdImport.Filter = "Address book files|*.wab|All files|*.*"
        ofdImport.Title = "EvmeRix Import wizard"
        bkwImport.WorkerSupportsCancellation = True
        Timer1.Interval = 200
        Controls.AddRange(New Control() {l1, lblServerName, btnConnect, rbFile, txtWabFile, btnBrowse, rbshare, chkLog, rbAll, rbError,
                                         dgvDetail, pgbCount, lblCount, btnAbout, btnStop, btnFinish})
        Me.LogFilepath = LogFilePath
        lblServerName.Text = Server
        mainImport = Me
    End Sub

    Private Sub rbshare_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbshare.CheckedChanged
        txtWabFile.Enabled = Not rbshare.Checked
        btnBrowse.Enabled = txtWabFile.Enabled
    End Sub

    Private Sub chkLog_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLog.CheckedChanged
        rbAll.Enabled = chkLog.Checked
        rbError.Enabled = chkLog.Checked
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        If ofdImport.ShowDialog() = DialogResult.OK Then txtWabFile.Text = ofdImport.FileName
    End Sub

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        If frmChServer.ShowDialog() = DialogResult.OK Then lblServerName.Text = frmChServer.ServerNameMTB.Text
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbout.Click
        mfrmAbout.Show()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        If txtWabFile.Text = "" And rbshare.Checked = False Then
            MsgBox("Please Choose a wab file or select Sahred Contact")
            Return
        End If
        mwab = New WabManager()
        mwab.LogFilePath = LogFilepath
        mwab.LogLevel = IIf(rbError.Checked, LogState.Errors, LogState.All)
        ' A failed connection has shown its message; the worker is not started.
        If Not mwab.ConnectToSqlServer(lblServerName.Text) Then Return
        counter = 0
        dgvDetail.Rows.Clear()
        btnFinish.Enabled = False
        Timer1.Enabled = True
        bkwImport.RunWorkerAsync(IIf(rbshare.Checked, "", txtWabFile.Text))
    End Sub

    Private Sub bkwImport_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkwImport.DoWork
        mwab.Import(CStr(e.Argument))
        If bkwImport.CancellationPending Then e.Cancel = True
    End Sub

    ' Reports queued by the import on the worker thread are shown here on the UI thread.
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If mwab Is Nothing Then Return
        While mwab.mproccessed.Count > 0
            Dim result As ImportReport = mwab.mproccessed.Dequeue
            counter += 1
            lblCount.Text = counter.ToString()
            dgvDetail.Rows.Add(IIf(result.Status, "OK", "Failed"), result.dispalyName, result.Description)
            pgbCount.Maximum = Math.Max(mwab.Totalrows, counter)
            pgbCount.Value = counter
        End While
        If Not bkwImport.IsBusy Then Timer1.Enabled = False
    End Sub

    Private Sub bkwImport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkwImport.RunWorkerCompleted
        mwab.closeSqlConnection()
        btnFinish.Enabled = True
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        ElseIf e.Cancelled Then
            MsgBox("Import canceled!")
        Else
            MsgBox("Import finished.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        bkwImport.CancelAsync()
    End Sub
End Class
