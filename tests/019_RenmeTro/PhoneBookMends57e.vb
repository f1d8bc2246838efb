Imports System.ComponentModel
Imports System.Windows.Forms
Imports Xunit

Public Class PhoneBookMends57e
    ''' <summary>
    ''' A person saved under a company picked from the list, then saved again with a company name
    ''' typed that is not in the list, is stored with no company, not under the earlier one.
    ''' </summary>
    <Fact>
    Public Sub Contact_CompanyTypedNotInTheList_IsNotStoredUnderTheEarlierCompany()
        Dim sCo As String = "C" & Guid.NewGuid.ToString("N")
        Dim iCo As Integer = CInt(TestDb.Scalar("SELECT COALESCE(MAX(iId), 0) + 1 FROM tblIMS_CompanyPerson"))
        TestDb.Exec("INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, chPFName, bC, iCId, bDelete) VALUES (1, @p0, @p1, '', 1, -1, 0)", iCo, sCo)
        Dim uc As AddPhoneBookUC = RenmeTroTests.Open(RenmeTroTests.AddCall("02100000057")).FileInfoForm.AddPhoneBookUC1
        TestDb.Raise(uc, "bwLoad_DoWork", uc, New DoWorkEventArgs(Nothing))
        TestDb.Raise(uc, "bwLoad_RunWorkerCompleted", uc, New RunWorkerCompletedEventArgs(Nothing, Nothing, False))
        Dim cmb As ComboBox = TestDb.Ctl(Of ComboBox)(uc, "cmbCompanies")
        Dim sName As String = "R" & Guid.NewGuid.ToString("N")
        TestDb.Ctl(Of Object)(uc, "txtchName").Text = sName
        cmb.SelectedIndex = cmb.FindStringExact(sCo)
        TestDb.Raise(uc, "btnEdit_Click", TestDb.Ctl(Of Object)(uc, "btnEdit"), EventArgs.Empty)
        Assert.Equal(iCo, CInt(TestDb.Scalar("SELECT iCId FROM tblIMS_CompanyPerson WHERE chName = @p0", sName)))

        cmb.Text = "Other " & sCo
        TestDb.Raise(uc, "btnEdit_Click", TestDb.Ctl(Of Object)(uc, "btnEdit"), EventArgs.Empty)

        Assert.Equal(0, CInt(TestDb.Scalar("SELECT iCId FROM tblIMS_CompanyPerson WHERE chName = @p0", sName)))
    End Sub
End Class
