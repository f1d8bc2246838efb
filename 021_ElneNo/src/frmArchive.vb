' Archives call-recording rows chosen in a DataGridView to a folder on disk, copying each audio
' file and any matching TIFF file and recording it through clsAccessMgr, optionally deleting the
' originals. Init must run first to hand over the grid and its row array, then btnArchive_Click
' prepares the folder, writes a label file, opens the archive connection and starts the background
' worker. bwArchive_DoWork walks the rows and sends one TProgress per step through ReportProgress.
' bwArchive_ProgressChanged turns each TProgress into a coloured list entry on the UI thread, and
' RunWorkerCompleted re-enables the Archive button.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Public Class frmArchive
#Region "Database ListViewObject & values"
    ''' <summary>
    ''' One log entry passed from the worker to the UI thread as the ReportProgress user state.
    ''' Action defaults to CopyFile (0) when left unset, and its name becomes the prefix of the list
    ''' text.
    ''' </summary>
    Private Structure TProgress
        Dim tStatus As TArchiveState
        Dim sFilename As String
        Dim sDes As String
        Dim Action As enmAction
    End Structure
    ''' <summary>
    ''' Value names are shown in the log through ToString, so renaming a member changes the
    ''' displayed text.
    ''' </summary>
    Private Enum enmAction As Short
        CopyFile = 0
        DeleteFromDataBase
        Insert
        DeleteFile
    End Enum
    ''' <summary>
    ''' Folder name built by btnDefault_Click; checkDefaultPath creates the txtPath folder only
    ''' while this is non-empty.
    ''' </summary>
    Dim m_sDefaultFolder As String = ""
    ''' <summary>
    ''' Switches the layout to right-to-left and puts localized captions on the labels, buttons,
    ''' columns and window title.
    ''' </summary>
    Public Sub ChangeUI()
        Me.TableLayoutPanel1.RightToLeft = Windows.Forms.RightToLeft.Yes
        lblcRecordCount.Text = "تعداد رکوردهای انتخاب شده:"
        lblcVolum.Text = ""
        btnPath.Text = "تغییر مسیر"
        lblVolum.Text = ""
        lblcPath.Text = "مسیر آرشیو:"
        btnDefault.Text = "مسیر پیش فرض"

        btnArchive.Text = "شروع آرشیو گیری"
        btnStopArchive.Text = "پایان آرشیو گیری"
        chkDel.Text = "همراه با پاک کردن از بانک اصلی"

        colAction.Text = "عملیات"
        colStatus.Text = "وضعیت"
        Me.Text = "آرشیو"
    End Sub

#End Region
#Region "variables"
    Dim m_arch As clsAccessMgr
    Dim m_CallInfo As clsRecordsArchive
    ''' <summary>
    ''' Source rows from Init; each is looked up by the grid row's Index, so this array must follow
    ''' the grid's row order.
    ''' </summary>
    Dim m_ar As DataRow() = Nothing
    Dim m_dgv As DataGridView = Nothing
    ''' <summary>
    ''' True archives only the grid's selected rows; False archives every row.
    ''' </summary>
    Dim m_bSelected As Boolean = False
    Dim m_pl As New clsPlayedLog
#End Region

#Region "functions"
    Private Sub CreateLabel(ByVal path As String)
        Dim fs As FileStream = Nothing
        Try
            ' CreateNew throws when Label.txt already exists; the exception is swallowed, so an
            ' existing label is left unchanged.
            fs = New FileStream(path & "\" & "Label.txt", FileMode.CreateNew)
            ' Gregorian timestamp in the form year.MM.dd-HH.mm.ss, written with code page 1256.
            Dim sTimestamp As String = Now.Year.ToString & "." & Now.Month.ToString("00") & "." & Now.Day.ToString("00") & "-" _
                                & Now.Hour.ToString("00") & "." & Now.Minute.ToString("00") & "." & Now.Second.ToString("00")
            Dim ByteInput As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes(sTimestamp)
            fs.Write(ByteInput, 0, ByteInput.Length)
        Catch ex As Exception
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the last path segment up to its first dot, e.g. "D:\rec\a.b.wav" gives "a".
    ''' </summary>
    Private Function GetFileName(ByVal sPath As String) As String
        Dim arParts As String() = sPath.Split(New Char() {"\"})
        Dim sLastSegment As String = arParts(arParts.Length - 1)
        arParts = sLastSegment.Split(New Char() {"."})
        Return arParts(0)
    End Function
    Private Sub bwArchive_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwArchive.DoWork
        Dim info As New TAccess
        Dim state As TArchiveState = TArchiveState.Error
        Dim arDotParts As String()
        Dim rec As New clsRecord
        Dim count As Integer = 0
        Dim index As Integer

        ' The count is read once, so it fixes how many rows are processed for this run.
        If m_bSelected Then
            count = m_dgv.SelectedRows.Count
        Else
            count = m_dgv.Rows.Count

        End If
        index = 0
        ' Each row is handled inside its own Try, so a failure is logged and the loop moves on to
        ' the next row.
        For i As Integer = 0 To count - 1
            Try
                If e.Cancel Then Exit For
                ' Cleared so the catch block at the end never reports the previous row's file
                ' name.
                info.strFileName = ""
                ' Cancellation is checked only at the start of a row; a row already under way
                ' always runs to the end.
                If bwArchive.CancellationPending Then Exit For
                If m_bSelected Then
                    index = m_dgv.SelectedRows.Item(i).Index
                Else
                    index = m_dgv.Rows.Item(i).Index
                End If
                ' Copies the record's database columns into the TAccess written to the archive;
                ' nullable columns fall back to 0 or an empty string.
                info.nCallType = CInt(m_ar(index)("CallType"))
                info.nDuration = CInt(m_ar(index)("Duration"))
                info.nEndSaveMode = CInt(m_ar(index)("EndSaveMode"))
                info.nFilesCount = 1
                If IsNumeric(m_ar(index)("CIDType")) Then
                    info.nCallerIDType = CInt(m_ar(index)("CIDType"))
                Else
                    info.nCallerIDType = 0
                End If
                ' A record counts as a fax whenever it has a non-null FaxID.
                info.nIsFax = IIf(IsDBNull(m_ar(index)("FaxID")), 0, 1)
                info.nRingCount = IIf(IsDBNull(m_ar(index)("RingCount")), 0, m_ar(index)("RingCount"))
                info.nStartSaveDateGregorian = CInt(m_ar(index)("GregorianSaveDate"))
                info.nStartSaveDatePersian = CInt(m_ar(index)("PersianSaveDate"))
                info.nStartSaveMode = CInt(m_ar(index)("StartSaveMode"))
                info.nStartSaveTime = CInt(m_ar(index)("SaveTime"))
                info.nWeekDay = CInt(m_ar(index)("DayOfWeek"))
                info.strCallerID = rec.CheckFSK(IIf(IsDBNull(m_ar(index)("CID")), "", m_ar(index)("CID")))
                info.strCallNumbers = IIf(IsDBNull(m_ar(index)("hwcall")), "", m_ar(index)("hwcall"))
                info.strChannelName = CStr(m_ar(index)("ChannelName"))
                info.strComment = IIf(IsDBNull(m_ar(index)("Comment")), "", m_ar(index)("Comment"))
                info.strPath = CStr(m_ar(index)("Path"))
                info.strMdc = IIf(IsDBNull(m_ar(index)("Mdc")), "", m_ar(index)("Mdc"))
                info.strRecordServerName = CStr(m_ar(index)("ServerName"))
                info.strSubscriber = IIf(IsDBNull(m_ar(index)("Subscribers")), "", m_ar(index)("Subscribers"))
                If IsDBNull(m_ar(index)("IsMark")) Then
                    info.nIsMark = 0
                Else
                    Try
                        info.nIsMark = m_ar(index)("IsMark")
                    Catch ex As Exception

                    End Try
                End If
                If IsDBNull(m_ar(index)("Lock")) Then
                    info.nLock = 0
                Else
                    info.nLock = m_ar(index)("Lock")
                End If
                info.nIsUsed = 0
                ' sSourcePath is the file that gets copied and may be deleted; strPath itself is
                ' kept for the log and the extension.
                Dim sSourcePath As String = clsFileInfo.GetFilePath(info.strPath)
                info.strFileName = GetFileName(info.strPath)
                ' The extension is the text after the last dot, e.g. "x.wav" gives "wav".
                arDotParts = info.strPath.Split("."c)
                info.strExt = arDotParts(arDotParts.Length - 1)
                Dim p As New TProgress
                p.Action = enmAction.CopyFile
                If arDotParts.Length = 0 Then
                Else
                    ' p.sDes goes into each archive call, and later steps write their own text
                    ' only while it is still empty.
                    If m_arch.CopyFile(sSourcePath, info.strFileName, p.sDes) Then
                        ' Replaces the last three characters with "tif", e.g. "rec.wav" becomes
                        ' "rec.tif", to find the fax image next to the audio file.
                        Dim sTiffPath As String = sSourcePath.Remove(sSourcePath.Length - 3, 3)
                        sTiffPath &= "tif"
                        Dim copyTiff As Boolean = m_arch.CopyTiffFile(sTiffPath, info.strFileName, p.sDes)

                        ' A missing TIFF is reported only for records marked as fax; a TIFF that
                        ' copies marks the record as fax before it is written.
                        If Not copyTiff AndAlso info.nIsFax Then
                            If p.sDes Is Nothing OrElse p.sDes.Length = 0 Then p.sDes = "Can Not Copy Tiff File..."
                            bwArchive.ReportProgress(i, p)
                        ElseIf copyTiff Then
                            info.nIsFax = 1
                        End If
                        ' Writes the record into the archive; its result decides the branch below:
                        ' Success, Repeated or any other error.
                        state = m_arch.SetInAccess(info, p.sDes)
                        ' Played-log failures are ignored so that logging can never stop the
                        ' archive step.
                        Try
                            m_pl.AddPlayedLogs(m_ar(index)("CallId").ToString, False, enmCallInfoActionType.Archive, "")
                        Catch ex As Exception

                        End Try
                        If state = TArchiveState.Success Then
                            ' The row is logged as successful only after the source database also
                            ' marks it archived.
                            If m_CallInfo.UpdateArchived(m_ar(index)("CallId").ToString, p.sDes) = TArchiveState.Success Then
                                p.tStatus = TArchiveState.Success
                                p.sDes = "Success"
                                p.sFilename = info.strPath
                                bwArchive.ReportProgress(i, p)
                                ' With the delete option on, two more log entries follow: one for
                                ' the database deletion and one for the file deletion.
                                If chkDel.Checked Then
                                    p = New TProgress
                                    p.Action = enmAction.DeleteFromDataBase
                                    p.sFilename = info.strPath
                                    ' The deletion result replaces state and decides whether the
                                    ' physical file may be removed.
                                    state = m_CallInfo.UpdateDelted(m_ar(index)("CallId").ToString, m_ar(index)("SecurityCartablId"), p.tStatus)
                                    bwArchive.ReportProgress(i, p)
                                    p = New TProgress
                                    p.Action = enmAction.DeleteFile
                                    p.sFilename = info.strPath
                                    ' The source file is deleted only when Lock is non-null, not
                                    ' 1, and the database deletion succeeded.
                                    If Not IsDBNull(m_ar(index)("Lock")) AndAlso m_ar(index)("Lock") <> 1 AndAlso state = TArchiveState.Success Then
                                        If m_arch.DeleteFile(sSourcePath, p.sDes) Then p.sDes = "Success"
                                    Else
                                        ' Gives the reason the file was kept: a lock, or a
                                        ' cartable or permission result; Repeated and Error keep
                                        ' whatever text p.sDes already holds.
                                        Select Case state
                                            Case TArchiveState.Success
                                                p.sDes = "Locked"
                                            Case TArchiveState.Repeated
                                            Case TArchiveState.Error
                                            Case TArchiveState.DelteInCatables
                                                p.sDes = "Not Last cartable or not access"
                                            Case TArchiveState.NotAccessToDeleting
                                                p.sDes = "Locked"
                                            Case Else
                                                p.sDes = "Locked"
                                        End Select
                                    End If
                                    bwArchive.ReportProgress(i, p)
                                End If
                            Else
                                p.tStatus = TArchiveState.Error
                                If p.sDes Is Nothing OrElse p.sDes.Length = 0 Then p.sDes = "Error"
                                p.sFilename = info.strPath
                                bwArchive.ReportProgress(i, p)
                            End If
                        ElseIf state = TArchiveState.Repeated Then
                            p.tStatus = TArchiveState.Repeated
                            p.sDes = "Repeated"
                            p.sFilename = info.strPath

                            bwArchive.ReportProgress(i, p)
                        Else
                            p.tStatus = TArchiveState.Error
                            If p.sDes Is Nothing OrElse p.sDes.Length = 0 Then p.sDes = "Error"
                            p.sFilename = info.strPath
                            bwArchive.ReportProgress(i, p)

                        End If
                    Else
                        ' Copy failure: nothing is written to the archive and the record stays
                        ' untouched in the database.
                        p.tStatus = TArchiveState.Error
                        If p.sDes Is Nothing OrElse p.sDes.Length = 0 Then p.sDes = "Can Not Copy File..."
                        p.sFilename = info.strPath
                        bwArchive.ReportProgress(i, p)

                    End If
                End If


            Catch ex As Exception
                ' Logs any exception from the row with its message; the file name is empty if the
                ' exception came before GetFileName ran.
                Dim p As New TProgress
                p.tStatus = TArchiveState.Error
                p.sDes = ex.Message
                p.sFilename = info.strFileName
                bwArchive.ReportProgress(i, p)

            End Try
        Next


    End Sub
    Private Function Delete(ByVal guid As String) As Boolean
        Try

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Every opening starts with a fresh timestamped default folder on the Desktop.
    ''' </summary>
    Private Sub frmArchive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        btnDefault_Click(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Stores the grid, rows and selection mode for the worker; returns False and keeps earlier
    ''' state when no grid is given.
    ''' </summary>
    Public Function Init(ByRef dgv As DataGridView, ByRef ar As Array, ByVal bselected As Boolean) As Boolean
        chkDel.Checked = False
        If dgv Is Nothing Then Return False

        Dim count As Integer = 0
        If bselected Then
            count = dgv.SelectedRows.Count
        Else
            count = dgv.Rows.Count
        End If



        lblRecordCount.Text = count.ToString
        ' The progress bar maximum changes only for a positive count, so an empty selection keeps
        ' the old maximum.
        If count > pb.Minimum Then pb.Maximum = count
        Me.Text = "Archive:Compute Volume(0)"
        pb.Value = 0
        btnArchive.Enabled = False
        lv.Items.Clear()
        ' One clsRecordsArchive is created on first use and shared by later runs.
        If m_CallInfo Is Nothing Then m_CallInfo = New clsRecordsArchive
        Try
            lblVolum.Text = "UnKnown"
        Catch ex As Exception

        End Try
        Me.Text = "Archive"
        m_dgv = dgv
        m_ar = ar
        m_bSelected = bselected
        btnArchive.Enabled = True
        Return True
    End Function
    ''' <summary>
    ''' The browser starts at the Desktop; cancelling the dialog keeps the current path.
    ''' </summary>
    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        Try
            fbd.SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
        Catch ex As Exception

        End Try
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtPath.Text = fbd.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' m_sDefaultFolder is set on Load and never cleared, so the folder in txtPath is created
    ''' whenever it is missing. Errors are swallowed here and show up later when the connection is
    ''' opened or the directory is checked.
    ''' </summary>
    Private Sub checkDefaultPath()
        Try
            If m_sDefaultFolder.Length > 0 Then
                If Not My.Computer.FileSystem.DirectoryExists(txtPath.Text) Then
                    My.Computer.FileSystem.CreateDirectory(txtPath.Text)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The order matters: create the folder, confirm deletion, build the manager, write the label,
    ''' open the connection and check the directory, and only then start the worker.
    ''' </summary>
    Private Sub btnArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchive.Click

        checkDefaultPath()

        If chkDel.Checked Then
            If MsgBox("آیا برای پاک کردن رکوردها بعد از آرشیو مطمئن هستید؟", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        End If
        If txtPath.Text.Length > 0 Then
            ' A click while the worker is running does nothing.
            If Not bwArchive.IsBusy Then
                m_arch = New clsAccessMgr(txtPath.Text)
                CreateLabel(txtPath.Text)
                If m_arch.OpenConnection(txtPath.Text) Then
                    Try
                        If m_arch.CheckDirectory() Then
                            ' Both buttons are switched only after the worker has started, so a
                            ' failed start leaves the Archive button enabled.
                            bwArchive.RunWorkerAsync()
                            btnArchive.Enabled = False
                            btnStopArchive.Visible = True
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & " in Start main Archive Opration")
                    End Try
                Else
                    MsgBox("Can not start archive operation")
                End If
            End If

        Else
            MsgBox("لطفا مسیر آرشیو را انتخاب کنید")
        End If

    End Sub

    ''' <summary>
    ''' ProgressPercentage holds the row index, not a percent; with Maximum 5 and index 4 the bar
    ''' shows 5, and an index at or above Maximum leaves the bar unchanged.
    ''' </summary>
    Private Sub bwArchive_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwArchive.ProgressChanged
        Try
            If pb.Maximum > e.ProgressPercentage Then pb.Value = e.ProgressPercentage + 1
            If e.UserState Is Nothing Then Return
            Dim p As TProgress = CType(e.UserState, TProgress)
            ' Entries without a file name are still listed under a placeholder so that their
            ' message is shown.
            If (Not p.sFilename Is Nothing AndAlso p.sFilename.Length > 0) Then

                Dim item As New ListViewItem(p.Action.ToString & " " & p.sFilename)
                item.SubItems.Add(p.sDes)
                ' Green marks success, orange marks a duplicate, and red marks every other status.
                If p.tStatus = TArchiveState.Success Then
                    item.ForeColor = Color.Green
                ElseIf p.tStatus = TArchiveState.Repeated Then
                    item.ForeColor = Color.Orange
                Else
                    item.ForeColor = Color.Red

                End If
                lv.SuspendLayout()
                lv.Items.Add(item)
                lv.ResumeLayout()
            Else
                Dim item As New ListViewItem("Unknown FileName")
                item.SubItems.Add(p.sDes)
                If p.tStatus = TArchiveState.Success Then
                    item.ForeColor = Color.Green
                ElseIf p.tStatus = TArchiveState.Repeated Then
                    item.ForeColor = Color.Orange
                Else
                    item.ForeColor = Color.Red
                End If
                lv.SuspendLayout()
                lv.Items.Add(item)
                lv.ResumeLayout()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes or is cancelled and shows the completion message either way.
    ''' </summary>
    Private Sub bwArchive_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwArchive.RunWorkerCompleted
        MsgBox("آرشیو به پایان رسید")
        btnArchive.Enabled = True
        btnStopArchive.Visible = False

    End Sub

    Private Sub ClearLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearLogToolStripMenuItem.Click
        lv.Items.Clear()
    End Sub

    ''' <summary>
    ''' Only sends a cancel request; the worker stops at the start of the next row.
    ''' </summary>
    Private Sub btnStopArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopArchive.Click
        Try
            bwArchive.CancelAsync()
        Catch ex As Exception
            MsgBox(ex.Message & " in Cancel Archive")
        End Try
    End Sub

#End Region



    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The folder name is the Persian year minus 1300, then the month, day, hour and minute with
    ''' two digits each; the path box is disabled so this path is used unless Browse picks another.
    ''' </summary>
    Private Sub btnDefault_Click(sender As Object, e As EventArgs) Handles btnDefault.Click
        Dim psc As New Globalization.PersianCalendar

        m_sDefaultFolder = (psc.GetYear(Now) - 1300).ToString & psc.GetMonth(Now).ToString("00") & psc.GetDayOfMonth(Now).ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00")
        txtPath.Text = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & m_sDefaultFolder
        txtPath.Enabled = False
    End Sub

    Private Sub chkDel_VisibleChanged(sender As Object, e As EventArgs) Handles chkDel.VisibleChanged

    End Sub

    Private Sub chkDel_CheckedChanged(sender As Object, e As EventArgs) Handles chkDel.CheckedChanged

    End Sub
End Class
