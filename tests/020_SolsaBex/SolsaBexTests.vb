Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives ucCartables the way the settings tab and the add-to-cartable window do: its buttons'
''' handlers run against the database on the SQL Server stand-in.
''' </summary>
Public Class SolsaBexTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Ctl(Of T)(ByVal uc As ucCartables, ByVal name As String) As T
        Return CType(GetType(ucCartables).GetProperty(name, Flags).GetValue(uc, Nothing), T)
    End Function

    Private Shared Sub Click(ByVal uc As ucCartables, ByVal handler As String)
        GetType(ucCartables).GetMethod(handler, Flags).Invoke(uc, New Object() {uc, EventArgs.Empty})
    End Sub

    Private Shared Function NewControl(ByVal sQuery As String) As ucCartables
        TestDb.UseDatabase(1)
        clsSolsaBex.m_uc = New SelveRia.clsSecurityManager
        clsSolsaBex.m_uc.m_UserInfo = New SelveRia.TUserInfo
        clsSolsaBex.m_uc.m_UserInfo.iId = 1
        clsSolsaBex.m_sQuery = sQuery
        Return New ucCartables
    End Function

    Private Shared Function NewCartable(ByVal sName As String) As String
        Dim sId As String = ""
        TestDb.UseDatabase(1)
        Assert.True(New SyvaTix.clsSecurityCartabls().AddOrEditOneCartable(sId, sName, "", "#FF0000", "test"))
        Return sId
    End Function

    Private Shared Function RowOf(ByVal uc As ucCartables, ByVal sId As String) As DataGridViewRow
        For Each r As DataGridViewRow In Ctl(Of DataGridView)(uc, "dgv").Rows
            If r.Cells(0).Value.ToString = sId Then Return r
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub NewCartable_IsCreatedAndListed()
        Dim uc = NewControl("")
        Dim sName As String = "K" & Guid.NewGuid.ToString("N").Substring(0, 10)
        Click(uc, "btnNew_Click")
        Ctl(Of TextBox)(uc, "txtFCartableName").Text = sName
        Ctl(Of TextBox)(uc, "txtFComment").Text = "sales"

        Click(uc, "btnFNewOrEdit_Click")

        Dim sId As String = TestDb.Scalar("SELECT MAX(ID) FROM SecurityCartable WHERE CartableName = @p0", sName).ToString
        Assert.NotEqual("", sId)
        Dim r = RowOf(uc, sId)
        Assert.NotNull(r)
        Assert.Equal(sName, r.Cells(2).Value.ToString)
        Assert.Equal("sales", r.Cells(5).Value.ToString)
    End Sub

    <Fact>
    Public Sub Ok_FilesTheQueriedCallIntoTheCheckedCartable()
        Dim sId As String = NewCartable("F" & Guid.NewGuid.ToString("N").Substring(0, 10))
        Dim sCallId As String = TestDb.AddCall()
        Dim uc = NewControl("CallId = '" & sCallId & "'")
        uc.InitCartable()
        RowOf(uc, sId).Cells(1).Value = True

        Click(uc, "btnOk_Click")

        Assert.Equal("|" & sId & "|", TestDb.Scalar("SELECT SecurityCartablID FROM OfflineCallInfo WHERE CallID = @p0", sCallId).ToString)
        Assert.Equal(CInt(SyvaTix.clsPlayedLog.CallInfoActionType.Stored),
                     CInt(TestDb.Scalar("SELECT MAX(iType) FROM tblPlayLog WHERE CallId = @p0", sCallId)))
        ' Opened again for this call, the cartables list shows it filed (its cartable checked).
        Dim again = NewControl("CallId = '" & sCallId & "'")
        again.InitCartable()
        Assert.True(CBool(RowOf(again, sId).Cells(1).Value))
    End Sub

    <Fact>
    Public Sub DtmfCode_IsSavedWithItsPercent_AndOkReturnsIt()
        Dim sId As String = NewCartable("D" & Guid.NewGuid.ToString("N").Substring(0, 10))
        Dim uc = NewControl("")
        uc.InitCartable()
        Ctl(Of Button)(uc, "btnFNewOrEdit").Tag = sId
        Ctl(Of TextBox)(uc, "txtDTMFCode").Text = "4321"
        Ctl(Of ComboBox)(uc, "cmbPercent").Text = "80%"

        Click(uc, "btnEditAdd_Click")

        Assert.Equal(80, CInt(TestDb.Scalar("SELECT iPercent FROM OfflineBlackList WHERE iCartableId = @p0 AND chNum = '4321'", CInt(sId))))
        RowOf(uc, sId).Cells(1).Value = True
        Click(uc, "btnOk_Click")
        Assert.Equal("4321", clsSolsaBex.m_sDTMFNums)
    End Sub

    <Fact>
    Public Sub DeleteCartable_RemovesItAndUnfilesItsCalls()
        Dim sId As String = NewCartable("X" & Guid.NewGuid.ToString("N").Substring(0, 10))
        Dim sCallId As String = TestDb.AddCall()
        Using con = TestDb.Open()
            TestDb.Exec(con, "UPDATE OfflineCallInfo SET SecurityCartablID = @p0 WHERE CallID = @p1", "|" & sId & "|999|", sCallId)
        End Using
        Dim uc = NewControl("")
        uc.InitCartable()
        Dim dgv = Ctl(Of DataGridView)(uc, "dgv")
        dgv.ClearSelection()
        dgv.CurrentCell = RowOf(uc, sId).Cells(2)
        RowOf(uc, sId).Selected = True
        TestDb.AnswerMessageBoxes()

        Click(uc, "btnDel_Click")

        Assert.Equal(0, CInt(TestDb.Scalar("SELECT COUNT(*) FROM SecurityCartable WHERE ID = @p0", CInt(sId))))
        Assert.Null(RowOf(uc, sId))
        Assert.Equal("|999|", TestDb.Scalar("SELECT SecurityCartablID FROM OfflineCallInfo WHERE CallID = @p0", sCallId).ToString)
    End Sub
End Class
