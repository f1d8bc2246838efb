Imports System.Reflection
Imports System.Threading
Imports Xunit

''' <summary>
''' The records window's Excel menus (009's ExcelTools): clicked as the user clicks them, their file
''' dialogs answered as the user answers them (under Mono each is a modal form in Application.OpenForms).
''' </summary>
<Collection("CydeTec main client")>
Public Class ExcelTests
    ' Each test first opens the main client (TestApp.Main), whose start makes the test month's table afresh.

    Private Shared ReadOnly s_Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_excel")

    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Return o.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o, Nothing)
    End Function

    Private Shared Function Item(ByVal sName As String) As ToolStripItem
        Return CType(Field(TestApp.Main.m_mdi, sName), ToolStripItem)
    End Function

    ''' <summary>The open modal form (a file or folder dialog's when bFileDialog), Nothing when there is none.</summary>
    Private Shared Function WaitDialog(Optional ByVal bFileDialog As Boolean = False) As Form
        Dim frm As Form = Nothing
        TestApp.WaitFor(Function()
                            frm = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso (Not bFileDialog OrElse f.GetType.Name = "DialogForm"))
                            Return frm IsNot Nothing
                        End Function)
        Return frm
    End Function

    ''' <summary>Answers the open file or folder dialog with sPath, as the user types it and clicks OK.</summary>
    Private Shared Sub AnswerFileDialog(ByVal sPath As String)
        Dim frm As Form = WaitDialog(True)
        Assert.NotNull(frm)
        TestApp.OnUi(Sub()
                         Dim dlg As Object = Field(frm, "owner")
                         If TypeOf dlg Is FileDialog Then
                             CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = sPath
                             CType(Field(dlg, "openSaveButton"), Button).PerformClick()
                         Else
                             CType(dlg, FolderBrowserDialog).SelectedPath = sPath
                             CType(Field(dlg, "okButton"), Button).PerformClick()
                         End If
                     End Sub)
    End Sub

    ''' <summary>Clicks the menu item (its dialogs block, so on the UI thread's queue), then runs answer.</summary>
    Private Shared Sub Click(ByVal sItem As String, ByVal answer As Action)
        Dim mi As ToolStripItem = TestApp.OnUi(Function() Item(sItem))
        Dim r As IAsyncResult = TestApp.Main.BeginInvoke(New Action(Sub() mi.PerformClick()))
        answer()
        ' A message box (an error the job shows) is closed and fails the test.
        Dim sMessage As String = Nothing
        Dim until As Date = Now.AddSeconds(60)
        While Not r.IsCompleted AndAlso Now < until
            TestApp.OnUi(Sub()
                             For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.GetType.Name.Contains("MessageBox")).ToList
                                 sMessage = String.Join(" ", f.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))))
                                 f.Close()
                             Next
                         End Sub)
            Thread.Sleep(100)
        End While
        Assert.True(r.IsCompleted, "the menu's job did not end")
        Assert.True(sMessage Is Nothing, sMessage)
        TestApp.Main.EndInvoke(r)
    End Sub

    Private Shared Function NewFile(ByVal sName As String) As String
        IO.Directory.CreateDirectory(s_Dir)
        Dim s As String = IO.Path.Combine(s_Dir, sName)
        If IO.File.Exists(s) Then IO.File.Delete(s)
        Return s
    End Function

    ''' <summary>Shows the test month's list (a refresh asked while one runs is dropped, so it waits for that first).</summary>
    Private Shared Sub ShowMonth(ByVal sCallId As String)
        Dim mdi As CydeTec.mdiRecordsList = TestApp.Main.m_mdi
        Assert.True(TestApp.WaitFor(Function() Not mdi.Records.bwRefresh.IsBusy), "the list's refresh did not end")
        TestApp.OnUi(Sub()
                         TestApp.Main.Setting.strCallInfoTable = TestApp.MonthTable
                         mdi.Records.tcMain.SelectedTab = mdi.Records.tbgRecords
                         mdi.RefreshRecords(0)
                     End Sub)
        Assert.True(TestApp.WaitFor(Function() Not mdi.Records.bwRefresh.IsBusy AndAlso mdi.Records.m_ds IsNot Nothing AndAlso
                                        mdi.Records.m_ds.Tables(0).Select("CallId = '" & sCallId & "'").Length = 1), "the list does not show the call")
    End Sub

    ''' <summary>Excel > Export > active list: the shown records list, read back, has the same rows.</summary>
    <Fact>
    Public Sub ShownList_ExportedToExcel_ReadsBackTheSameRows()
        Assert.NotNull(TestApp.Main)
        Dim sId As String = TestApp.AddRecording(141500, 42, "5557101")
        ShowMonth(sId)
        Dim sFile As String = NewFile("shown.xls")
        Click("ToolStripMenuItemSelectedListForExcel", Sub() AnswerFileDialog(sFile))
        Dim shown As DataTable = TestApp.OnUi(Function() TestApp.Main.m_mdi.Records.m_ds.Tables(0))
        Dim back As DataTable = EvdeDor.ExcelTools.ReadFromExcel(sFile, "AllRecords$")
        Assert.NotNull(back)
        Assert.Equal(shown.Rows.Count, back.Rows.Count)
        For i As Integer = 0 To shown.Rows.Count - 1
            Assert.Equal(shown.Rows(i)("CallId").ToString, back.Rows(i)("CallId").ToString)
        Next
        Assert.Equal("5557101", back.Select("CallId = '" & sId & "'")(0)("cid").ToString)
    End Sub

    ''' <summary>Excel > Export > chosen tables: the checked monthly table goes to TABLE.xls in the chosen folder.</summary>
    <Fact>
    Public Sub ChosenTables_ExportTheCheckedMonthlyTable()
        Assert.NotNull(TestApp.Main)
        Dim sId As String = TestApp.AddRecording(142500, 43, "5557102")
        Dim sFolder As String = IO.Path.Combine(s_Dir, "tables")
        If IO.Directory.Exists(sFolder) Then IO.Directory.Delete(sFolder, True)
        IO.Directory.CreateDirectory(sFolder)
        Dim sMonth As String = TestApp.MonthTable.Substring(TestApp.MonthTable.IndexOf("_") + 1)
        Click("ToolStripMenuItemSelectedTablesForExcel",
              Sub()
                  Dim frm As Form = WaitDialog()
                  Assert.NotNull(frm)
                  TestApp.OnUi(Sub()
                                   Dim lst As CheckedListBox = frm.Controls.OfType(Of CheckedListBox).First
                                   For i As Integer = 0 To lst.Items.Count - 1
                                       If lst.Items(i).ToString = sMonth Then lst.SetItemChecked(i, True)
                                   Next
                                   frm.AcceptButton.PerformClick()
                               End Sub)
                  AnswerFileDialog(sFolder)
              End Sub)
        Assert.Equal(1, IO.Directory.GetFiles(sFolder).Length)
        Dim back As DataTable = EvdeDor.ExcelTools.ReadFromExcel(IO.Path.Combine(sFolder, TestApp.MonthTable & ".xls"), TestApp.MonthTable & "$")
        Assert.NotNull(back)
        Assert.Equal(CInt(TestApp.Scalar("SELECT count(*) FROM [" & TestApp.MonthTable & "]")), back.Rows.Count)
        Assert.Equal("43", back.Select("CallID = '" & sId & "'")(0)("Duration").ToString)
    End Sub

    ''' <summary>Address Book > Export > Excel: a contact of tblIMS_CompanyPerson is in the file's sheet.</summary>
    <Fact>
    Public Sub AddressBook_ExportedToExcel()
        Assert.NotNull(TestApp.Main)
        Dim sTag As String = "xlsOut" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim iId As Integer = 917100000 + New Random().Next(99999)
        TestApp.Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, chTel1, chMobile, bC, iCId, bDelete) VALUES (1, @p0, @p1, 'Ali', '0215550123', '0912555', 1, 0, 0)", iId, sTag)
        Try
            Dim sFile As String = NewFile("addressbook.xls")
            Click("ExcelToolStripMenuItem", Sub() AnswerFileDialog(sFile))
            Dim back As DataTable = EvdeDor.ExcelTools.ReadFromExcel(sFile, "tblIMS_CompanyPerson$")
            Assert.NotNull(back)
            Dim rows() As DataRow = back.Select("chName = '" & sTag & "'")
            Assert.Single(rows)
            Assert.Equal("0215550123", rows(0)("chTel1").ToString)
            Assert.Equal("0912555", rows(0)("chMobile").ToString)
        Finally
            TestApp.Exec("DELETE FROM tblIMS_CompanyPerson WHERE iId = @p0", iId)
        End Try
    End Sub

    ''' <summary>
    ''' Excel > Import > phone book: the sheet's rows (bC and iCId as the export writes them) are saved in
    ''' tblIMS_CompanyPerson as person or company of their company; a nameless row and a contact already there are not.
    ''' </summary>
    <Fact>
    Public Sub ExcelRows_ImportedIntoThePhoneBook()
        Assert.NotNull(TestApp.Main)
        Dim sTag As String = "xlsIn" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim iCId As Integer = 917200000 + New Random().Next(99999)
        TestApp.Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, bC, iCId, bDelete) VALUES (1, @p0, @p1, 'Sara', 0, @p2, 0)", iCId + 1, sTag & "e", iCId)
        Dim dt As New DataTable
        dt.Columns.Add("chName") : dt.Columns.Add("chPFName") : dt.Columns.Add("chTel1") : dt.Columns.Add("chMobile") : dt.Columns.Add("bC") : dt.Columns.Add("iCId")
        dt.Rows.Add(sTag & "a", "Reza", "0215550201", "0912000201", "False", iCId)
        dt.Rows.Add(sTag & "b", "", "0215550202", "", "True", 0)
        dt.Rows.Add(sTag & "e", "Sara", "0215550204", "", "False", iCId)
        dt.Rows.Add("", "NoName", "0215550203", "", "True", 0)
        Dim sFile As String = NewFile("phonebook.xls")
        Assert.True(EvdeDor.ExcelTools.WriteToExcel(dt, sFile, "tblIMS_CompanyPerson"), EvdeDor.ExcelTools.ErrorMessage)
        Try
            Click("ToolStripMenuItemImportExcelToPhoneBook", Sub() AnswerFileDialog(sFile))
            Assert.Equal(3, CInt(TestApp.Scalar("SELECT count(*) FROM tblIMS_CompanyPerson WHERE chName LIKE @p0 AND bDelete = 0", sTag & "%")))
            Assert.Equal("0912000201", TestApp.Scalar("SELECT chMobile FROM tblIMS_CompanyPerson WHERE chName = @p0 AND chPFName = 'Reza' AND chTel1 = '0215550201' AND bC = 0 AND iCId = @p1", sTag & "a", iCId).ToString)
            Assert.Equal(1, CInt(TestApp.Scalar("SELECT count(*) FROM tblIMS_CompanyPerson WHERE chName = @p0 AND bC = 1 AND iCId = 0", sTag & "b")))
            Assert.Equal(0, CInt(TestApp.Scalar("SELECT count(*) FROM tblIMS_CompanyPerson WHERE chPFName = 'NoName' AND chTel1 = '0215550203'")))
        Finally
            TestApp.Exec("DELETE FROM tblIMS_CompanyPerson WHERE chName LIKE @p0", sTag & "%")
        End Try
    End Sub

End Class
