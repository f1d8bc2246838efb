' A data-entry control that takes the details of one contact, either a person or a company, and
' saves it as a new record or updates the one saved earlier. btnEdit.Tag carries the id of the
' saved record between presses, so the first save inserts and later saves update. The company list
' is loaded by a background worker into two combo boxes, one of names and one of ids, kept in the
' same row order. When a save result is marked with "Z", the offline call info for the current
' call is updated and OnUpdated is raised.
Imports System.Windows.Forms
Imports System.Globalization

Public Class AddPhoneBookUC

    ''' <summary>
    ''' Used only after a save, to write the saved contact's numbers into the offline call info.
    ''' </summary>
    Private pl As clsPlayedLog
    ''' <summary>
    ''' Carries the current call id and the id and name parsed from the save result.
    ''' </summary>
    Public Event OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String)

    Public Sub New()
        pl = New clsPlayedLog
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Handles both radio buttons. Person mode shows the company picker and the extra name field,
    ''' and company mode shows the company type instead.
    ''' </summary>
    Private Sub rbPerson_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPerson.CheckedChanged, rbCompany.CheckedChanged
        lblcCompanies.Visible = rbPerson.Checked
        cmbCompanies.Visible = rbPerson.Checked
        btnRefreshCompanies.Visible = rbPerson.Checked

        lblPFName.Visible = rbPerson.Checked
        cmbCompanyType.Visible = Not rbPerson.Checked
        txtchpfName.Visible = rbPerson.Checked
        lblCompanyType.Visible = Not rbPerson.Checked
    End Sub

    ''' <summary>
    ''' Lets outside code apply the same visibility rules without a click, passing Nothing for the
    ''' event args.
    ''' </summary>
    Public Sub rbPersonCheckedChanged()
        rbPerson_CheckedChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Calling RunWorkerAsync while the worker is busy would throw, so the busy check guards it.
    ''' The button stays disabled until RunWorkerCompleted turns it back on.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshCompanies.Click
        If bwLoad.IsBusy <> True Then
            btnRefreshCompanies.Enabled = False
            bwLoad.RunWorkerAsync()
        End If
    End Sub

    Private Sub frmContactInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "اطلاعات تماس"
    End Sub

    Private Sub cmbCompanies_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCompanies.KeyDown, txtchMobile.KeyDown, txtchpfName.KeyDown, txtchName.KeyDown, txtchFax.KeyDown, txtchE_Mail.KeyDown, txtchAddress.KeyDown, txtt1.KeyDown, txtt10.KeyDown, txtt2.KeyDown, txtt3.KeyDown, txtt4.KeyDown, txtt5.KeyDown, txtt6.KeyDown, txtt7.KeyDown, txtt8.KeyDown, txtt9.KeyDown, txtchWebPage.KeyDown, txtchPostalcode.KeyDown, txtchNote.KeyDown, cmbCompanyType.KeyDown
        ' Pressing Enter in any of the listed fields saves just as the button does, while Escape
        ' does nothing.
        If e.KeyData = Keys.Enter Then
            btnEdit_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.Escape Then
        End If
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        ' Stays 0 if the calendar call fails. Otherwise it packs the date as year*10000 +
        ' month*100 + day, so month 7 and day 5 add 705 to the year times 10000.
        Dim iDate As Integer = 0
        Try
            Dim p As New PersianCalendar
            iDate = p.GetYear(Now()) * 10000
            iDate += p.GetMonth(Now()) * 100
            iDate += p.GetDayOfMonth(Now())
        Catch ex As Exception
        End Try

        ' The name is the only required field.
        If txtchName.Text.Length = 0 Then
            MsgBox("Please Insert Contact Name!")
            txtchName.Focus()
            Exit Sub
        End If

        Dim ct As clsContact
        Try
            ct = New clsContact
            ct.bC = rbCompany.Checked
            If ct.bC Then
                ' -1 marks a company entry and 0 a person with no company. Text typed over or
                ' without a list selection takes the id of the listed company it names exactly,
                ' else 0.
                cmbCompanies.Tag = -1
            ElseIf cmbCompanies.Text = "" Then
                cmbCompanies.Tag = 0
            ElseIf (cmbCompanies.SelectedItem IsNot Nothing) AndAlso cmbCompanies.Text = cmbCompanies.SelectedItem.ToString Then
                ' cmbCompanyids holds the ids in the same order as the names in cmbCompanies, so
                ' the selected index picks the matching id while the text still names that item.
                cmbCompanies.Tag = cmbCompanyids.Items(cmbCompanies.SelectedIndex)
            Else
                cmbCompanies.Tag = If(cmbCompanies.FindStringExact(cmbCompanies.Text) < 0, 0, cmbCompanyids.Items(cmbCompanies.FindStringExact(cmbCompanies.Text)))
            End If

            ct.bDelete = False
            ct.chAddress = txtchAddress.Text
            ct.chE_Mail = txtchE_Mail.Text
            ct.chFax = txtchFax.Text
            ct.chMobile = txtchMobile.Text
            ct.chName = txtchName.Text
            ct.chNote = txtchNote.Text
            ct.chPFName = txtchpfName.Text
            ct.chPostalCode = txtchPostalcode.Text
            ct.chTel1 = txtt1.Text
            ct.chTel2 = txtt2.Text
            ct.chTel3 = txtt3.Text
            ct.chTel4 = txtt4.Text
            ct.chTel5 = txtt5.Text
            ct.chTel6 = txtt6.Text
            ct.chTel7 = txtt7.Text
            ct.chTel8 = txtt8.Text
            ct.chTel9 = txtt9.Text
            ct.chTel10 = txtt10.Text
            ct.chWeb_Page = txtchWebPage.Text
            ' Set by the branch above to -1, 0 or a company id.
            ct.iCId = cmbCompanies.Tag
            ct.iCType = cmbCompanyType.SelectedIndex
            ct.iCJobGroupCd = cmbJobGroup.Tag
            ct.iCityCd = cmbCity.Tag
            ct.iPJobTitleCd = cmbJobTitle.Tag
            ct.iDate = iDate.ToString()
            ct.iUerId = 1

            Dim sResult As String = ""
            ' A positive Tag means this control has already saved the record, so the save goes to
            ' update with that id. Otherwise Save inserts a new record.
            If btnEdit.Tag IsNot Nothing AndAlso Not IsDBNull(btnEdit.Tag) AndAlso btnEdit.Tag > 0 Then
                ct.iId = btnEdit.Tag
                sResult = ct.update()
            Else
                sResult = ct.Save()
            End If

            If sResult <> "" Then
                ' The result is split on pipes, with the id in part 1 and the name in part 2. Only
                ' a result of three or more parts whose first part contains "Z" triggers the
                ' offline update and the event.
                Dim sResultParts() As String = sResult.Split(New Char() {"|"c})
                If (sResultParts.Length > 2) Then
                    If sResultParts(0).Contains("Z") Then
                        pl.UpdateOfflineCallInfo(clsRenmeTro.m_sCallId, CInt(sResultParts(1)), sResultParts(2), _
                                                 txtt1.Text, txtt2.Text, txtt3.Text, txtt4.Text, txtt5.Text, txtt6.Text, _
                                                 txtt7.Text, txtt8.Text, txtt9.Text, txtt10.Text, txtchMobile.Text, txtchFax.Text, _
                                                 True)
                        RaiseEvent OnUpdated(clsRenmeTro.m_sCallId, CInt(sResultParts(1)), sResultParts(2))
                    End If
                End If
                ' Keeps the returned id so the next press updates the same record. A result
                ' without a pipe has no part 1 and ends in the message box below.
                btnEdit.Tag = sResultParts(1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches no controls. Errors are swallowed, so the completion
    ''' handler still runs and reads whatever clsCompanyPerson.m_tb holds.
    ''' </summary>
    Private Sub bwLoad_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwLoad.DoWork
        Try
            Dim Company As New clsCompanyPerson
            Company.FillCompanyPerson()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. Both lists are rebuilt from the same rows in the same order,
    ''' which the index lookup in btnEdit_Click depends on. A null or empty table leaves both lists
    ''' empty.
    ''' </summary>
    Private Sub bwLoad_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwLoad.RunWorkerCompleted
        Try
            Dim iRow As Integer
            cmbCompanyids.Items.Clear()
            cmbCompanies.Items.Clear()

            If (clsCompanyPerson.m_tb IsNot Nothing) AndAlso (clsCompanyPerson.m_tb.Rows.Count > 0) Then
                For iRow = 0 To clsCompanyPerson.m_tb.Rows.Count - 1
                    cmbCompanyids.Items.Add(clsCompanyPerson.m_tb.Rows(iRow).Item("iId"))
                    cmbCompanies.Items.Add(clsCompanyPerson.m_tb.Rows(iRow).Item("chName"))
                Next
            End If

        Catch ex As Exception
        End Try
        ' Placed outside the Try so the button comes back even when filling the lists fails.
        btnRefreshCompanies.Enabled = True
    End Sub
End Class
