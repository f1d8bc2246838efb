Option Compare Text

''' <summary>
''' The records window's Excel menus, through 009's ExcelTools (TFExcelTools): the shown list, all or
''' the chosen monthly call tables, and the address book go out to Excel files; Excel rows come into
''' the phone book (tblIMS_CompanyPerson). The address book is written to, and the phone book read
''' from, the sheet PhoneBookSheet, so an exported address book can be imported again.
''' </summary>
Partial Public Class mdiRecordsList

    Private Const PhoneBookSheet As String = "tblIMS_CompanyPerson"
    Private Const ExcelFilter As String = "Excel files (*.xls)|*.xls|Excel 2007 files (*.xlsx)|*.xlsx"

    ''' <summary>The Excel file to write, asked with a save dialog; "" when the user cancels.</summary>
    Private Function AskExcelFile(ByVal sName As String) As String
        Using dlg As New SaveFileDialog
            dlg.Filter = ExcelFilter
            dlg.FileName = sName & ".xls"
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return ""
            Return dlg.FileName
        End Using
    End Function

    Private Function ExportToExcel(ByVal dt As DataTable, ByVal sFile As String, ByVal sSheet As String) As Boolean
        If dt Is Nothing OrElse sFile.Length = 0 Then Return False
        If ExcelTools.WriteToExcel(dt, sFile, sSheet) Then
            tsslblMsg.Text = dt.Rows.Count & " rows -> " & sFile
            Return True
        End If
        ShowError(ExcelTools.ErrorMessage, "Export to Excel " & sFile, enmLogState.Mediume)
        Return False
    End Function

    ''' <summary>The list shown in the records window, to the sheet named by its tab.</summary>
    Private Sub ToolStripMenuItemSelectedListForExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSelectedListForExcel.Click
        Dim nTab As enmRecordListTabs = Records.GetActiveTab()
        Dim dt As DataTable = Records.GetActiveDataTable(nTab)
        If dt Is Nothing Then Return
        ExportToExcel(dt, AskExcelFile(nTab.ToString), nTab.ToString)
    End Sub

    ''' <summary>The call table of an entry of cmbActiveCallInfo, named as cmbActiveCallInfo_SelectedIndexChanged names it.</summary>
    Private Shared Function CallInfoTableOf(ByVal sItem As String) As String
        If sItem.ToUpper.Contains("LAST") OrElse sItem.Contains("ماه جاري") Then Return "OfflineCallInfo"
        Return "OfflineCallInfo_" & sItem
    End Function

    ''' <summary>Each table to its own file TABLE.xls (sheet TABLE) in a folder the user picks.</summary>
    Private Sub ExportCallTables(ByVal tables As List(Of String))
        If tables.Count = 0 OrElse FolderBrowserDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return
        Me.Cursor = Cursors.WaitCursor
        Try
            For Each sTable As String In tables
                Dim dt As New DataTable, sErr As String = ""
                If clsGeneralTools.FillDataTable(clsSQLConnection.sConnectionString, "SELECT * FROM [" & sTable & "]", dt, sErr, "") Then
                    ExportToExcel(dt, IO.Path.Combine(FolderBrowserDialog1.SelectedPath, sTable & ".xls"), sTable)
                Else
                    ShowError(sErr, "Export " & sTable & " to Excel", enmLogState.Mediume)
                End If
            Next
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ToolStripMenuItemAllTablesForExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemAllTablesForExcel.Click
        Dim tables As New List(Of String)
        For Each o As Object In cmbActiveCallInfo.Items
            tables.Add(CallInfoTableOf(o.ToString))
        Next
        ExportCallTables(tables)
    End Sub

    ''' <summary>The monthly tables checked in a list of cmbActiveCallInfo's entries.</summary>
    Private Sub ToolStripMenuItemSelectedTablesForExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSelectedTablesForExcel.Click
        Dim tables As New List(Of String)
        Using frm As New Form
            Dim lst As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
            For Each o As Object In cmbActiveCallInfo.Items
                lst.Items.Add(New NewCheckboxListItem With {.Text = o.ToString, .Tag = CallInfoTableOf(o.ToString)})
            Next
            Dim btnOk As New Button With {.Text = ToolStripMenuItemSelectedTablesForExcel.Text, .Dock = DockStyle.Bottom, .DialogResult = Windows.Forms.DialogResult.OK}
            frm.Controls.Add(lst) : frm.Controls.Add(btnOk)
            frm.Text = "Excel" : frm.AcceptButton = btnOk
            frm.ClientSize = New Size(240, 300)
            frm.StartPosition = FormStartPosition.CenterParent
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return
            For Each item As NewCheckboxListItem In lst.CheckedItems
                tables.Add(item.Tag)
            Next
        End Using
        ExportCallTables(tables)
    End Sub

    ''' <summary>The address book (clsQickCP's list of tblIMS_CompanyPerson) to the sheet PhoneBookSheet.</summary>
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcelToolStripMenuItem.Click
        Dim cp As New clsQickCP
        If Not cp.Refresh() Then Return
        ExportToExcel(CType(cp.DataSet, DataSet).Tables(0), AskExcelFile("AddressBook"), PhoneBookSheet)
    End Sub

    ''' <summary>
    ''' The rows of the sheet PhoneBookSheet of an Excel file, saved in the phone book by clsCompanyPerson
    ''' by their column names (chName, chPFName, chTel1 .. chTel10, chMobile, ...); a row without a
    ''' name, or one already there, is skipped.
    ''' </summary>
    Private Sub ToolStripMenuItemImportExcelToPhoneBook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemImportExcelToPhoneBook.Click
        OpenFileDialog1.Filter = ExcelFilter
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return
        Dim dt As DataTable = ExcelTools.ReadFromExcel(OpenFileDialog1.FileName, PhoneBookSheet & "$")
        If dt Is Nothing Then
            ShowError(ExcelTools.ErrorMessage, "Import Excel " & OpenFileDialog1.FileName, enmLogState.Mediume)
            Return
        End If
        Dim cp As New clsCompanyPerson, n As Integer = 0
        For Each r As DataRow In dt.Rows
            Dim c As Func(Of String, String) = Function(s) If(dt.Columns.Contains(s), r(s).ToString.Trim, "")
            If c("chName").Length = 0 Then Continue For
            If cp.Save(g_main.m_SimpleSecurityManager.m_UserInfo.iId, c("chName"), c("chPFName"), -1, -1, -1, c("chFax"), c("chMobile"), c("chE_Mail"), c("chWeb_Page"), c("chPostalCode"), c("chAddress"), c("chNote"),
                       0, c("chTel1"), c("chTel2"), c("chTel3"), c("chTel4"), c("chTel5"), c("chTel6"), c("chTel7"), c("chTel8"), c("chTel9"), c("chTel10"), If(c("bC") = "" OrElse CBool(c("bC")), 1, 0), Val(c("iCId"))).ToString.StartsWith("Z|") Then n += 1
        Next
        tsslblMsg.Text = n & " / " & dt.Rows.Count & " rows -> phone book"
    End Sub

End Class
