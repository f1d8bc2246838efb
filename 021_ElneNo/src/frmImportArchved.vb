' Imports the rows of a chosen store file and logs a result line for each one. Browse fills the
' path, and Archive opens the file through one clsAccessMgr and starts the bwImport worker. On the
' worker thread, DoWork reads the table, copies each row into a TAccess through ReadTAccess and
' reports back. ProgressChanged uses negative progress values as sentinels, so the UI thread can
' tell a row result from the row count or a cancel notice. Stop only requests cancellation, and
' RunWorkerCompleted disables it again and shows any error that ended the run.
Imports NorvivexSecurityManager

Public Class frmImportArchved
    Private constring As String = "Data source=archivesrv.example; uid=sa; pwd=<password>; initial catalog=telsaco;"
    Private m_access As clsAccessMgr

    Private Structure TGeneralSetting
        Dim ArchivePath As String
        Dim ArchiveSize As Integer
        Dim WithAccess As Boolean
        Dim WithPlayer As Boolean
        Dim bSaveGDate As Boolean
    End Structure


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Me.lblInfo.Text = ""
        If Me.ofd.ShowDialog() = DialogResult.OK Then
            Me.txtPath.Text = Me.ofd.FileName
        End If
    End Sub

    Private Sub btnArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchive.Click
        Try
            ' The manager is built only on the first click, from the path at that moment; later
            ' clicks reuse it and hand OpenExistingFile the current path.
            If IsNothing(m_access) Then
                m_access = New clsAccessMgr(Me.txtPath.Text)
            End If

            If m_access.OpenExistingFile(Me.txtPath.Text) Then
                ' While an import is running RunWorkerAsync throws, and the Catch shows its message, so
                ' further clicks start nothing.
                Me.bwImport.RunWorkerAsync()
                Me.btnStopArchive.Enabled = True
                ' ProgressChanged replaces this text with the record count once the worker sends
                ' its -1 report.
                Me.lblInfo.Text = Me.txtPath.Text
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub btnStopArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopArchive.Click
        Try
            ' CancelAsync only sets CancellationPending, which DoWork checks before each row, so
            ' the row in progress still finishes; any exception here is ignored.
            Me.bwImport.CancelAsync()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        Me.lblInfo.Text = ""
    End Sub

    Private Sub frmImportArchved_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim obj As New clsElneNo()
        ' Runs once when the form loads, before any import can start.
        obj.InitImport(constring, 545, "")

    End Sub

    ''' <summary>
    ''' These fields are shared by GetArchiveFolder calls, which clear the parameters each time so
    ''' they do not pile up.
    ''' </summary>
    Dim cmd As New SqlClient.SqlCommand
    Dim sql As New clsSQLConnection
    Dim con As SqlClient.SqlConnection


    Private Function GetGeneralSetting() As Boolean

    End Function

    ''' <summary>
    ''' The id of the archive folder (OfflineArchiveInfo) holding the chosen store file; -1 when the
    ''' folder is not listed.
    ''' </summary>
    Private Function GetArchiveFolder() As Integer
        con = sql.SimpleConnectToDB(con)
        cmd.Connection = con
        cmd.CommandText = "Select ID From OfflineArchiveInfo Where FolderName = @FolderName"
        cmd.Parameters.Clear()
        ' For a path such as D:\Store\Folder7\calls.mdb, GetDirectoryName gives D:\Store\Folder7
        ' and GetFileName then gives Folder7.
        cmd.Parameters.AddWithValue("@FolderName", IO.Path.GetFileName(IO.Path.GetDirectoryName(Me.txtPath.Text)))
        Try
            Dim o As Object = cmd.ExecuteScalar()
            ' ExecuteScalar gives Nothing when no row matches and DBNull when the ID is null; both
            ' become -1.
            If o Is Nothing OrElse IsDBNull(o) Then Return -1
            Return CInt(o)
        Finally
            ' The connection is closed even when the query throws, after the return value is
            ' computed.
            If con IsNot Nothing Then con.Close()
        End Try
    End Function

    Private Sub bwImport_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwImport.DoWork
        Try
            Dim dt As New DataTable
            m_access.GetTable(dt)
            ' A progress value of -1 carries the row count rather than a percentage.
            bwImport.ReportProgress(-1, dt.Rows.Count)
            Dim ta As New TAccess()
            For i As Integer = 0 To dt.Rows.Count - 1
                If bwImport.CancellationPending Then
                    bwImport.ReportProgress(-2, "Canceled")
                    Exit For
                End If
                ' A row that fails to read returns its exception message instead of throwing, so
                ' the loop goes on to the next row.
                Dim readError As String = ReadTAccess(dt.Rows(i), ta)
                If readError = "" Then
                    bwImport.ReportProgress(i, New Object() {ta.strFileName, 0})
                Else
                    bwImport.ReportProgress(i, New Object() {ta.strFileName, 1, readError})
                End If

            Next
        Catch ex As Exception
            ' BackgroundWorker passes the rethrown exception to RunWorkerCompleted as e.Error.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Columns are copied in order, so a DBNull or failed conversion stops at that column and its
    ''' message is returned. Fields set before the failure keep their new values. For server REC1,
    ''' channel Ch3 and file a.wav, strPath becomes REC1\Ch3\a.wav.
    ''' </summary>
    Private Function ReadTAccess(ByRef row As DataRow, ByRef ac As TAccess) As String

        Try
            ac.nCallerIDType = row("CallerIdType")
            ac.nCallType = row("CallType")
            ac.nDuration = row("Duration")
            ac.nEndSaveMode = row("EndSaveMode")
            ac.nFilesCount = row("FilesCount")
            ac.nID = row("ID")
            ac.nIsFax = row("IsFax")
            ac.nIsMark = 0
            ac.nIsUsed = 0
            ac.nLock = 0
            ac.nRingCount = row("RingCount")
            ac.nStartSaveDateGregorian = row("StartSaveDateGregorian")
            ac.nStartSaveDatePersian = row("StartSaveDatePersian")
            ac.nStartSaveMode = row("StartSaveMode")
            ac.nStartSaveTime = row("StartSaveTime")
            ac.nWeekDay = row("WeekDay")
            ac.strCallerID = row("CallerID")
            ac.strCallNumbers = row("CallNumbers")
            ac.strChannelName = row("ChannelName")
            ac.strComment = row("Comment")
            ac.strExt = ""
            ac.strFileName = row("FileName")
            ac.strMdc = 0
            ' Mdc is the only column that accepts DBNull; it then stays 0.
            If Not IsDBNull(row("Mdc")) Then
                ac.strMdc = row("Mdc")
            End If
            ac.strRecordServerName = row("RecordServerName")
            ac.strSubscriber = row("Subscriber")
            ac.strPath = ac.strRecordServerName & "\" & ac.strChannelName & "\" & ac.strFileName

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Sub bwImport_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwImport.ProgressChanged
        Try
            ' For row 4, file a.wav and report {a.wav, 1, "bad"}, the item reads "4: a.wav", is
            ' red, and has the subitem "Errorbad".
            If e.ProgressPercentage = -1 Then
                Me.lblInfo.Text = "Records count: " & e.UserState.ToString
            ElseIf e.ProgressPercentage = -2 Then
                Dim lvi As New ListViewItem("Canceled")
                Me.lv.Items.Add(lvi)
            Else
                Dim lvi As New ListViewItem(e.ProgressPercentage.ToString & ": " & e.UserState(0).ToString)
                If e.UserState(1) = 0 Then
                    lvi.ForeColor = Color.Green
                    lvi.SubItems.Add("Success")
                Else
                    lvi.ForeColor = Color.Red
                    lvi.SubItems.Add("Error" + e.UserState(2))
                End If
                Me.lv.Items.Add(lvi)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bwImport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwImport.RunWorkerCompleted
        Me.btnStopArchive.Enabled = False
        ' A canceled or finished run leaves the label as it is; only an exception from DoWork
        ' changes it.
        If e.Error IsNot Nothing Then
            Me.lblInfo.Text = "Error: " & e.Error.Message
        End If
    End Sub
End Class
