Imports System.Windows.Forms
Imports Xunit

Public Class CartablesMends55
    ''' <summary>
    ''' In create mode the DTMF grid holds typed phone numbers; deleting one such row must not remove
    ''' the stored detection whose id equals that number.
    ''' </summary>
    <Fact>
    Public Sub DeletingAPhoneNumberOfANewCartable_KeepsTheStoredDetections()
        TestDb.UseDatabase(1)
        clsSolsaBex.m_uc = New SelveRia.clsSecurityManager
        clsSolsaBex.m_uc.m_UserInfo = New SelveRia.TUserInfo
        clsSolsaBex.m_uc.m_UserInfo.iId = 1
        clsSolsaBex.m_sQuery = ""
        Assert.True(New SyvaTix.clsSecurityCartabls().AddInBL(999, "5550001", "", 60, 1))
        Dim iId As Integer = CInt(TestDb.Scalar("SELECT MAX(iId) FROM OfflineBlackList"))
        Dim uc As New ucCartables
        TestDb.Raise(uc, "btnNew_Click", uc, EventArgs.Empty)
        TestDb.Ctl(Of TextBox)(uc, "txtDTMFCode").Text = iId.ToString
        TestDb.Raise(uc, "btnEditAdd_Click", uc, EventArgs.Empty)
        Dim dgvDTMF = TestDb.Ctl(Of DataGridView)(uc, "dgvDTMF")
        Assert.Equal(iId.ToString, dgvDTMF.Rows(0).Cells(0).Value)

        TestDb.Raise(uc, "dgvDTMF_UserDeletingRow", dgvDTMF, New DataGridViewRowCancelEventArgs(dgvDTMF.Rows(0)))

        Assert.Equal(1, CInt(TestDb.Scalar("SELECT COUNT(*) FROM OfflineBlackList WHERE iId = @p0", iId)))
    End Sub
End Class
