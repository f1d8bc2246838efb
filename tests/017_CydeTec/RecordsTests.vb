Imports Xunit

''' <summary>The records list of the main window on calls put into the database.</summary>
Public Class RecordsTests

    ''' <summary>The list loads from the database (the tables the program creates at start) and pages.</summary>
    <Fact>
    Public Sub RecordsList_ShowsTheCallsAndPages()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "9" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 3)
                Dim mdi As CydeTec.mdiRecordsList = main.m_mdi
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = mdi.Records
                Dim i As Integer = MainWindow.IndexOf(r.m_ar, ids(0))
                Assert.Equal(tag & "0", r.dgv.Rows(i).Cells("colCallNumbers").Value.ToString)
                Assert.True(r.dgv.RowCount >= 3)
                ' pages of two calls: the second page starts with the third call
                Try
                    r.s_Vch.m_iCount = 2
                    mdi.RefreshRecords(0)
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso r.m_ar IsNot Nothing AndAlso r.m_ar.Length = 2))
                    Assert.True(0 = MainWindow.IndexOf(r.m_ar, ids(0)), String.Join(",", r.m_ar.Select(Function(x) x("HWCall").ToString & "/" & x("PersianStartSaveDateTime").ToString)) & " " & tag)
                    mdi.tsbtnDown.PerformClick()
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso r.s_Vch.m_iStart = 2 AndAlso MainWindow.IndexOf(r.m_ar, ids(0)) < 0))
                    ' the test's calls share their start time, so which of the later two opens the page is open
                    Assert.True(ids.Skip(1).Any(Function(x) MainWindow.IndexOf(r.m_ar, x) >= 0))
                    mdi.tsbtnUp.PerformClick()
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso MainWindow.IndexOf(r.m_ar, ids(0)) = 0))
                    ' Newer from a page that starts inside the first page's range shows the first page
                    mdi.RefreshRecords(1)
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso r.s_Vch.m_iStart = 1 AndAlso r.m_ar IsNot Nothing AndAlso MainWindow.IndexOf(r.m_ar, ids(0)) < 0))
                    mdi.tsbtnUp.PerformClick()
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwRefresh.IsBusy AndAlso MainWindow.IndexOf(r.m_ar, ids(0)) = 0))
                Finally
                    r.s_Vch.m_iCount = 2500
                End Try
            End Sub)
    End Sub

    ''' <summary>The simple search of the search bar finds a call by its number.</summary>
    <Fact>
    Public Sub SimpleSearch_FindsTheCallByNumber()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "8" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 2)
                Dim mdi As CydeTec.mdiRecordsList = main.m_mdi
                mdi.tstxt.Text = tag & "1"
                mdi.btnSearch.PerformClick()
                Dim r As CydeTec.frmRecords = mdi.Records
                Assert.True(MainWindow.WaitFor(Function() Not r.bwSearch.IsBusy AndAlso r.m_arSearch IsNot Nothing AndAlso r.m_arSearch.Length = 1))
                Assert.Equal(ids(1), r.m_arSearch(0)("CallId").ToString, StringComparer.OrdinalIgnoreCase)
                Assert.Same(r.tbSearchResult, r.tcMain.SelectedTab)
            End Sub)
    End Sub

    ''' <summary>Lock, then delete both calls: the locked one stays, the other is deleted; unlock.</summary>
    <Fact>
    Public Sub Lock_KeepsTheCallFromDelete()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "7" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 2)
                Dim mdi As CydeTec.mdiRecordsList = main.m_mdi
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                mdi.LockToolStripMenuItem.PerformClick()
                Assert.Equal(1, CInt(MainWindow.Scalar("SELECT PlayLock FROM OfflineCallInfo WHERE CallID = @p0", ids(0))))
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0), ids(1))
                mdi.DeleteToolStripMenuItem.PerformClick()
                Assert.Equal(0, CInt(MainWindow.Scalar("SELECT IsDeleted FROM OfflineCallInfo WHERE CallID = @p0", ids(0))))
                Assert.Equal(1, CInt(MainWindow.Scalar("SELECT IsDeleted FROM OfflineCallInfo WHERE CallID = @p0", ids(1))))
                Assert.True(MainWindow.IndexOf(r.m_ar, ids(1)) < 0)
                Assert.True(MainWindow.IndexOf(r.m_ar, ids(0)) >= 0)
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                mdi.UnLockToolStripMenuItem.PerformClick()
                Assert.Equal(0, CInt(MainWindow.Scalar("SELECT PlayLock FROM OfflineCallInfo WHERE CallID = @p0", ids(0))))
            End Sub)
    End Sub

    ''' <summary>Add to cartable files the call in the cartable checked in 020's dialog.</summary>
    <Fact>
    Public Sub AddToCartable_FilesTheCallInTheChosenCartable()
        Dim tag As String = "6" & New Random().Next(100000, 999999)
        MainWindow.Exec("INSERT INTO SecurityCartable (CartableName, CartableColor, Editable) VALUES (@p0, 'Red', 1)", "K" & tag)
        Dim iCartable As Integer = CInt(MainWindow.Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", "K" & tag))
        MainWindow.Run(
            Sub(main)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                r.AddToCartableToolStripMenuItem.PerformClick()
                Assert.Equal("|" & iCartable & "|", MainWindow.Scalar("SELECT SecurityCartablId FROM OfflineCallInfo WHERE CallID = @p0", ids(0)).ToString)
            End Sub,
            Function(f)
                Dim d As CydeTec.frmFAddToCartable = TryCast(f, CydeTec.frmFAddToCartable)
                If d Is Nothing Then Return False
                For Each row As DataGridViewRow In d.UcCartables1.dgv.Rows
                    If CStr(row.Cells(0).Value) = iCartable.ToString OrElse CStr(row.Tag) = iCartable.ToString Then row.Cells(1).Value = True
                Next
                d.btnOk.PerformClick()
                Return True
            End Function)
    End Sub

    ''' <summary>The Cartabls tab shows, in front, the calls filed into the cartable chosen (Enter) and none for an empty one (click).</summary>
    <Fact>
    Public Sub CartablsTab_ListsTheCallsOfTheChosenCartable()
        Dim tag As String = "4" & New Random().Next(100000, 999999)
        MainWindow.Exec("INSERT INTO SecurityCartable (CartableName, CartableColor, Editable) VALUES (@p0, 'Red', 1), (@p1, 'Red', 1)", "K" & tag, "E" & tag)
        Dim iCartable As String = MainWindow.Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", "K" & tag).ToString
        Dim iEmpty As String = MainWindow.Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", "E" & tag).ToString
        MainWindow.Run(
            Sub(main)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 3)
                MainWindow.Exec("UPDATE OfflineCallInfo SET SecurityCartablId = @p0 WHERE CallID IN (@p1, @p2)", "|" & iCartable & "|", ids(0), ids(1))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                Assert.True(MainWindow.WaitFor(Function() Not r.bwCartabls.IsBusy))
                main.m_mdi.tsbRefresh.PerformClick()
                Assert.True(MainWindow.WaitFor(Function() Not r.bwCartabls.IsBusy AndAlso r.lvCartabls.Items.Cast(Of ListViewItem).Any(Function(x) CStr(x.Tag) = iEmpty)))
                r.tcMain.SelectedTab = r.tbgCartabl
                Dim items As List(Of ListViewItem) = r.lvCartabls.Items.Cast(Of ListViewItem).ToList
                items.ForEach(Sub(x) x.Selected = (CStr(x.Tag) = iCartable))
                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(r.lvCartabls, New Object() {New KeyEventArgs(Keys.Enter)})
                Assert.Equal(2, r.dgvCartabls.RowCount)
                ' the records grid is the one in front on the tab, not the empty call-center grid
                Assert.Same(r.dgvCartabls, r.dgvCartabls.Parent.Controls.Cast(Of Control).First(Function(c) c.Visible))
                Dim row As DataGridViewRow = r.dgvCartabls.Rows(MainWindow.IndexOf(r.m_arCartabls, ids(1)))
                Assert.Equal(tag & "1", row.Cells("colCartablCallnumber").Value.ToString)
                Assert.Equal("1499\12\29", row.Cells("colCartablPersiansaveDate").Value.ToString)
                Assert.Contains(row.Cells("colCartablDuration").Value.ToString, {"00:00:10", "۰۰:۰۰:۱۰"})
                items.ForEach(Sub(x) x.Selected = (CStr(x.Tag) = iEmpty))
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(r.lvCartabls, New Object() {EventArgs.Empty})
                Assert.Equal(0, r.dgvCartabls.RowCount)
            End Sub)
    End Sub

    ''' <summary>Play hands the call's file to the player and logs the play in tblPlayLog.</summary>
    <Fact>
    Public Sub Play_PlaysTheFileAndLogsIt()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "5" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                r.tsmiWPlay.PerformClick()
                Assert.EndsWith("call0.WAV", main.m_mdi.m_MediaPlayer.CurrentFile)
                Assert.Equal(1, CInt(MainWindow.Scalar("SELECT COUNT(*) FROM tblPlayLog WHERE CallID = @p0", ids(0))))
            End Sub)
    End Sub
End Class
