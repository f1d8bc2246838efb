' Shows details of the current call file across tab pages and lists its usage log in a grid,
' filtered by source and action type. The call id, user id and table name come from shared fields
' on clsRenmeTro. UpdatePlayedlogs takes its filter from the radio buttons and from GetsTypes,
' which turns the checkboxes into a query fragment for m_pl.GetLogs. It then maps each log row to
' an image index, caption and counter, and writes a summary line. Saving the comment updates the
' call's row and raises OnSaveComment, and phone book updates from the embedded control are passed
' on as OnUpdated.
Imports NorvivexSecurityManager

Public Class frmFileInfo
    ''' <summary>
    ''' The one log source that every grid refresh reads through.
    ''' </summary>
    Dim m_pl As New clsPlayedLog

    ''' <summary>
    ''' Raised only by AddPhoneBookUC1_OnUpdated, passing on the embedded control's arguments
    ''' unchanged.
    ''' </summary>
    Public Event OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String)

    ''' <summary>
    ''' Puts back any of the four tab pages that were removed from tcMain; the Contains checks stop
    ''' a page from being added twice, and pages put back go to the end, so tab order depends on
    ''' which were missing. Errors are swallowed.
    ''' </summary>
    Public Sub RefreshTabs()
        Try
            If tcMain.TabPages.Contains(tbAdvanced) = False Then tcMain.TabPages.Add(tbAdvanced)
            If tcMain.TabPages.Contains(tbContactInfo) = False Then tcMain.TabPages.Add(tbContactInfo)
            If tcMain.TabPages.Contains(tbFileInfo) = False Then tcMain.TabPages.Add(tbFileInfo)
            If tcMain.TabPages.Contains(tbPlayedLogs) = False Then tcMain.TabPages.Add(tbPlayedLogs)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' bContact and bIMS choose the log sources; sTypes is the fragment built by GetsTypes, and an
    ''' empty string means every action type.
    ''' </summary>
    Public Sub UpdatePlayedlogs(ByVal bContact As Boolean, ByVal bIMS As Boolean, ByVal sTypes As String)

        
        Try
            ' Only the both-sources case is written back to the radio buttons; other combinations
            ' leave them as the caller set them.
            If bContact AndAlso bIMS Then
                rbBoth.Checked = True
            End If

            ' An empty filter means all types, so chkAll is ticked and its handler run to tick
            ' every type box and keep the checkboxes in step with the query.
            If sTypes.Length = 0 Then
                chkAll.Checked = True
                chkAll_Click(Me, Nothing)
            End If

            Dim dt As New DataTable()
            ' The grid is unbound before Rows.Clear, because a bound DataGridView does not allow
            ' its rows to be cleared directly.
            dgv.DataSource = Nothing
            ' When GetLogs returns False, nothing below runs and the summary label keeps its
            ' earlier text.
            If m_pl.GetLogs(dt, RenmeTro.clsRenmeTro.m_sCallId, bContact, bIMS, sTypes, clsRenmeTro.m_iUserId) Then
                dgv.Rows.Clear()
                ' iPlayType is both the index into ImageList1 and the key that picks the caption
                ' and counter after the row is added.
                Dim iPlayType As Integer = 0
                Dim sPlaySource As String = ""
                Dim sPathCaption As String = ""
                Dim iCountProff As Integer = 0
                Dim iCountSimplePlay As Integer = 0
                Dim iCountCart As Integer = 0
                Dim iCountDelete As Integer = 0
                Dim iCountSendto As Integer = 0
                Dim iCountArch As Integer = 0
                Dim iCountView As Integer = 0
                Dim iCountLock As Integer = 0
                Dim iCountUnLock As Integer = 0
                Dim iCartableType As Integer = 0
                Dim sComment As String = ""
                For i As Integer = 0 To dt.Rows.Count - 1

                    ' The placeholder is written into the DataTable itself, so the source column
                    ' and the user name column both receive it for rows with no NickName.
                    If IsDBNull(dt.Rows(i).Item("NickName")) Then dt.Rows(i).Item("NickName") = "JalbeRix"

                    ' Rows whose iType is null or Play skip the Select Case and are handled as
                    ' plain plays in the Else branch.
                    If Not IsDBNull(dt.Rows(i)("iType")) AndAlso dt.Rows(i)("iType") <> enmCallInfoActionType.Play Then

                        ' iProjectCd is read only for non-play rows and picks the cartable
                        ' variant: 1 gives image 5 or 4, 5 gives 9, anything else gives 2.
                        iCartableType = dt.Rows(i).Item("iProjectCd")
                        Select Case CType(dt.Rows(i)("iType"), enmCallInfoActionType)
                            Case enmCallInfoActionType.DeletingFile
                                iPlayType = 14
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountDelete += 1


                            Case enmCallInfoActionType.ArchivingFile
                                iPlayType = 8
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountArch += 1


                            Case enmCallInfoActionType.Cartable
                                If iCartableType = 1 Then
                                    ' Example: iProjectCd 1 with a PlayType text containing
                                    ' "Professional" gives image 5 and the caption "Multiple
                                    ' cartables"; without that word it gives image 4 and "One
                                    ' cartable". Both add one to iCountCart.
                                    iPlayType = IIf(dt.Rows(i)("PlayType").ToString.Contains("Professional"), 5, 4)
                                    sPlaySource = dt.Rows(i).Item("NickName")
                                    sPathCaption = IIf(iPlayType = 5, "Multiple cartables", "One cartable")
                                    iCountCart += 1
                                ElseIf iCartableType = 5 Then
                                    ' Auto cartable rows add to no counter, so they appear only in
                                    ' the total.
                                    iPlayType = 9
                                    sPlaySource = dt.Rows(i).Item("NickName")
                                    sPathCaption = "Auto Cartable"
                                Else
                                    iPlayType = 2
                                    sPlaySource = dt.Rows(i).Item("NickName")
                                    sPathCaption = IIf(iPlayType = 5, "Multiple cartables", "One cartable")
                                    iCountCart += 1
                                End If


                            Case enmCallInfoActionType.SendTo
                                iPlayType = 6
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountSendto += 1

                            Case enmCallInfoActionType.SeeingFax
                                iPlayType = 7
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountView += 1

                            Case enmCallInfoActionType.CallLocking
                                iPlayType = 12
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountLock += 1

                            Case enmCallInfoActionType.CallUnLocking
                                iPlayType = 13
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = ""
                                iCountUnLock += 1

                            ' Other non-play types, such as Finding, are shown like plays: image 1
                            ' or 0, with the PlayType text as caption, so they are counted as
                            ' simple or professional plays below.
                            Case Else
                                ' Contains is case-sensitive, so only the exact substring
                                ' "Professional" selects image 1.
                                iPlayType = IIf(dt.Rows(i)("PlayType").ToString.Contains("Professional"), 1, 0)
                                sPlaySource = dt.Rows(i).Item("NickName")
                                sPathCaption = dt.Rows(i).Item("PlayType")

                        End Select


                    Else
                        ''Play
                        iPlayType = IIf(dt.Rows(i)("PlayType").ToString.Contains("Professional"), 1, 0)
                        sPlaySource = dt.Rows(i).Item("NickName")
                        sPathCaption = dt.Rows(i).Item("PlayType")
                    End If


                    ' Null comments are shown as an empty cell.
                    If IsDBNull(dt.Rows(i).Item("chComment")) Then
                        sComment = ""
                    Else
                        sComment = dt.Rows(i).Item("chComment")
                    End If

                    ' Cell order is image, source, SystemUserName, NickName, Date, Time, IP,
                    ' GregorianDate, caption, comment, which must match the column indexes whose
                    ' headers ChangeUI sets.
                    dgv.Rows.Add(ImageList1.Images.Item(iPlayType), sPlaySource, dt.Rows(i).Item("SystemUserName"), dt.Rows(i).Item("NickName"), dt.Rows(i).Item("Date"), dt.Rows(i).Item("Time"), dt.Rows(i).Item("IP"), dt.Rows(i).Item("GregorianDate"), sPathCaption, sComment)
                    ' dgv.Rows(i) matches the DataTable row just added, because the grid was
                    ' cleared and rows are added in DataTable order. For the listed types, cell 1
                    ' is replaced with a fixed label and a tooltip.
                    If iPlayType = 0 Then
                        iCountSimplePlay += 1
                        dgv.Rows(i).Cells(0).ToolTipText = "پخش ساده"
                        dgv.Rows(i).Cells(1).Value = "پخش ساده"
                    ElseIf iPlayType = 1 Then
                        iCountProff += 1
                        dgv.Rows(i).Cells(0).ToolTipText = "پخش حرفه ای"
                        dgv.Rows(i).Cells(1).Value = "پخش حرفه ای"
                    ElseIf iPlayType = 4 Or iPlayType = 5 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "کارتابل"
                        dgv.Rows(i).Cells(1).Value = "کارتابل"
                    ElseIf iPlayType = 6 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "فرستادن به"
                        dgv.Rows(i).Cells(1).Value = "فرستادن به"
                    ElseIf iPlayType = 7 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "مشاهده فکس"
                        dgv.Rows(i).Cells(1).Value = "مشاهده فکس"
                    ElseIf iPlayType = 8 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "آرشیو"
                        dgv.Rows(i).Cells(1).Value = "آرشیو"
                    ElseIf iPlayType = 12 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "قفل کردن"
                        dgv.Rows(i).Cells(1).Value = "قفل کردن"
                    ElseIf iPlayType = 13 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "باز کردن قفل"
                        dgv.Rows(i).Cells(1).Value = "باز کردن قفل"
                    ElseIf iPlayType = 14 Then
                        dgv.Rows(i).Cells(0).ToolTipText = "حذف"
                        dgv.Rows(i).Cells(1).Value = "حذف"
                    End If

                Next


                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    ' The total is dt.Rows.Count, so it includes rows that no category counts,
                    ' such as auto cartable rows. For example, 3 simple plays plus 1 auto cartable
                    ' gives a total of 4.
                    lblPlayedLogs.Text = "این فایل تاکنون  " & dt.Rows.Count.ToString & " بار استفاده شده است " & _
                     iCountSimplePlay.ToString & "بار پخش ساده   ،" & iCountProff.ToString & " بار پخش حرفه ای  ،" & iCountSendto.ToString & " بار فرستادن به ،" & iCountArch.ToString & " بار آرشیو ،" & iCountView.ToString & "بار مشاهده فکس  ، ،" & iCountDelete.ToString & "بار حذف  ،" & iCountLock.ToString & " بار قفل  ،" & iCountUnLock.ToString & " بار آزاد  و " & iCountCart.ToString & " بار کارتابل"
                    lblPlayedLogs.RightToLeft = Windows.Forms.RightToLeft.Yes
                Else
                    ' This message appears when the query succeeded but returned no rows.
                    lblPlayedLogs.Text = "این فایل تاکنون توسط کاربران زیرمجموعه استفاده نشده است"
                    lblPlayedLogs.RightToLeft = Windows.Forms.RightToLeft.Yes
                End If


            End If

        Catch ex As Exception
            ' Any error is shown in a message box, and rows already added stay in the grid.
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the form's localized captions. Column indexes 1 to 8 follow the cell order used in
    ''' UpdatePlayedlogs; the image and comment columns keep their designer headers.
    ''' </summary>
    Public Sub ChangeUI()
        Try

            tbContactInfo.Text = "اطلاعات تماس"
            Me.Text = "اطلاعات فایل"
            Me.tbFileInfo.Text = "اطلاعات مکالمه"
            tbAdvanced.Text = "سایر"
            tbPlayedLogs.Text = "اطلاعات استفاده کاربر"

            dgv.Columns(1).HeaderText = " نوع استفاده"
            dgv.Columns(2).HeaderText = "نام سیستم"
            dgv.Columns(3).HeaderText = "نام کاربری"
            dgv.Columns(4).HeaderText = "تاریخ"
            dgv.Columns(5).HeaderText = "زمان"
            dgv.Columns(6).HeaderText = "IP"
            dgv.Columns(7).HeaderText = "تاریخ میلادی"
            dgv.Columns(8).HeaderText = "منبع"

            rbBoth.Text = "هردو"
            gbPlaySource.Text = "منبع"

            chkArchive.Text = "آرشیو"
            chkPlayed.Text = "پخش"
            chkSendto.Text = "فرستادن به"
            chkViewFax.Text = "مشاهده فکس"
            chkCartables.Text = "کارتابل"
            chkFindTarget.Text = "یافتن فایل"
            chkAll.Text = "همه"

        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnCommentchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentchange.Click
        ' Without a current call id there is no row to update, so nothing happens and the button
        ' stays as it is.
        If clsRenmeTro.m_sCallId Is Nothing OrElse clsRenmeTro.m_sCallId.Length = 0 Then
            Return
        End If

        Dim oSql As New clsSQLConnection()
        ' SimpleConnectToDB may give no connection, and that case leaves the sub quietly.
        Dim oCmd As New SqlClient.SqlCommand("", oSql.SimpleConnectToDB(Nothing))
        If oCmd.Connection Is Nothing Then
            Exit Sub
        End If

        ' The table name comes from shared state and is concatenated into the SQL, while the
        ' comment and call id are passed as parameters.
        oCmd.CommandText = "Update " & clsRenmeTro.m_sTableName & " set Comment = @Comment Where CallID = @CallID"
        oCmd.Parameters.AddWithValue("@Comment", txtcComment.Text)
        oCmd.Parameters.AddWithValue("@CallID", clsRenmeTro.m_sCallId)
        Try
            oCmd.ExecuteNonQuery()

            MsgBox("تغییرات با موفقیت ثبت شد")
            ' A disabled button marks the comment as saved; btnClose_Click checks Enabled after a
            ' save attempt to tell whether it worked.
            btnCommentchange.Enabled = False

            ' Raised only after the update ran without an exception. On failure the error is
            ' shown and the button stays enabled.
            RaiseEvent OnSaveComment(clsRenmeTro.m_sCallId, txtcComment.Text)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The connection is closed whether or not the update succeeded.
            If oCmd.Connection Is Nothing = False Then
                oCmd.Connection.Close()
            End If
        End Try


    End Sub
    Private Sub frmFileInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are set on every load, so the designer texts never show at run time.
        ChangeUI()
    End Sub
    Private Sub txtcComment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtcComment.KeyDown
        ' Enter saves through the same path as the button, while Escape closes directly, without
        ' the unsaved-changes prompt in btnClose_Click.
        If e.KeyData = Keys.Enter Then
            btnCommentchange_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The prompt appears only when the comment has unsaved edits. Answering No closes the form
        ' and drops the edit, and a failed save keeps the form open.
        If btnCommentchange.Visible AndAlso btnCommentchange.Enabled Then
            If MsgBox("آیا مایلید تغییرات خود را ذخیره کنید؟", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                btnCommentchange_Click(Me, Nothing)
                If btnCommentchange.Enabled Then Exit Sub
            End If
        End If
        Me.Close()
    End Sub
    Private Sub txtcComment_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtcComment.TextChanged
        ' Any text change, including one made in code, marks the comment as unsaved.
        btnCommentchange.Enabled = True
    End Sub
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Refresh always returns to both sources and all types, whatever the filter controls show.
        UpdatePlayedlogs(True, True, "")
    End Sub
    ''' <summary>
    ''' One handler serves all three source radio buttons; rbBoth overrides the other two flags.
    ''' </summary>
    Private Sub rbBoth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbContact.Click, rbIMS.Click, rbBoth.Click
        If rbBoth.Checked Then
            UpdatePlayedlogs(True, True, GetsTypes)
        Else
            UpdatePlayedlogs(rbContact.Checked, rbIMS.Checked, GetsTypes)
        End If
    End Sub
    Private Sub dgv_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgv.CellFormatting
        Try
            ' Rows whose usage text contains "IMS" are shown in blue and all others in orange-red.
            ' Errors, such as a cell with a null value, are swallowed, so the default style stays.
            If dgv.Rows(e.RowIndex).Cells(1).Value.ToString.Contains("IMS") Then
                e.CellStyle.ForeColor = Color.Blue
            Else
                e.CellStyle.ForeColor = Color.OrangeRed
            End If
        Catch ex As Exception

        End Try


    End Sub
    Private Sub chkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.Click
        ' Only ticking is passed on; unticking chkAll leaves the type boxes as they are and does
        ' not reload the grid.
        If chkAll.Checked Then
            chkArchive.Checked = True
            chkPlayed.Checked = True
            chkSendto.Checked = True
            chkViewFax.Checked = True
            chkCartables.Checked = True
            chkFindTarget.Checked = True
            chkLock.Checked = True
        End If
    End Sub
    Private Sub chkCartables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlayed.Click, chkArchive.Click, chkSendto.Click, chkViewFax.Click, chkCartables.Click, chkFindTarget.Click, chkLock.Click
        ' chkAll is recomputed from all seven type boxes, so it is ticked exactly when every one
        ' is.
        chkAll.Checked = chkArchive.Checked And chkPlayed.Checked And chkSendto.Checked And chkViewFax.Checked And chkCartables.Checked And chkFindTarget.Checked And chkLock.Checked
        ' Source flags are taken from the radios, with rbBoth counting as both.
        UpdatePlayedlogs(rbContact.Checked Or rbBoth.Checked, rbIMS.Checked Or rbBoth.Checked, GetsTypes)

    End Sub

    Private Function GetsTypes() As String
        ' An empty return means no type filter; this is also returned when no box is ticked, so an
        ' all-unticked filter shows every type.
        If chkAll.Checked Then
            Return ""
        Else
            Dim sTypes As String = ""
            If chkArchive.Checked Then
                ' Each ticked box adds an "iType = n" term joined by "or"; for example, Archive
                ' and Cartable give " AND ( iType = a or  iType = c) ", where a and c are the enum
                ' values.
                sTypes &= " iType = " & CInt(enmCallInfoActionType.ArchivingFile).ToString()
            End If

            If chkCartables.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.Cartable).ToString()

            End If

            If chkFindTarget.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.Finding).ToString()

            End If

            If chkPlayed.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.Play).ToString()


            End If

            If chkSendto.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.SendTo).ToString()

            End If

            If chkViewFax.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.SeeingFax).ToString()

            End If

            ' One checkbox covers both locking and unlocking, so it always adds two terms.
            If chkLock.Checked Then
                If sTypes.Length > 0 Then sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.CallLocking).ToString()
                sTypes &= " or "
                sTypes &= " iType = " & CInt(enmCallInfoActionType.CallUnLocking).ToString()
            End If

            If sTypes.Length > 0 Then
                ' The leading AND means GetLogs appends this to an existing condition, with the
                ' terms kept in parentheses.
                sTypes = " AND (" & sTypes & ") "
            End If
            Return sTypes
        End If
    End Function


    Private Sub tcMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcMain.SelectedIndexChanged
        ' Tabs are matched by their Text, so this relies on the tab captions being distinct. Only
        ' the played-logs tab shows the refresh button, and unmatched tabs leave its visibility
        ' unchanged.
        Select Case tcMain.SelectedTab.Text
            Case tbAdvanced.Text
                btnRefresh.Visible = False
            Case tbContactInfo.Text
                btnRefresh.Visible = False
            Case tbFileInfo.Text
                btnRefresh.Visible = False
            Case tblFaxPropeties.Text
                btnRefresh.Visible = False
            Case tbPlayedLogs.Text
                btnRefresh.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Raised only after the comment update completes without an exception, carrying the call id
    ''' and the saved text.
    ''' </summary>
    Public Event OnSaveComment(ByVal CallId As String, ByVal sComment As String)
    
    ''' <summary>
    ''' Passes the embedded phone book control's update on to this form's listeners.
    ''' </summary>
    Private Sub AddPhoneBookUC1_OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String) Handles AddPhoneBookUC1.OnUpdated
        RaiseEvent OnUpdated(sCallId, iPhoneBookId, schName)

    End Sub

End Class
