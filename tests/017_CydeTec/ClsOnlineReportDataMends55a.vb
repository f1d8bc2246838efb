Imports Xunit

''' <summary>The live reports (clsOnlineReport, clsOnlineReportFax) on a call table of their own.</summary>
Public Class ClsOnlineReportDataMends55a
    ''' <summary>
    ''' Three calls (faxes when bFax) give the baseline, two are deleted, then one new call arrives:
    ''' the next poll's table holds the new call.
    ''' </summary>
    Private Shared Sub NewCallAfterDeletes_IsLoaded(ByVal bFax As Boolean, ByVal poll As Func(Of DataTable))
        Dim tag As String = "6" & New Random().Next(100000, 999999)
        Dim sTable As String = "OfflineCallInfo_" & tag
        MainWindow.Exec("CREATE TABLE [" & sTable & "] LIKE OfflineCallInfo")
        Try
            MainWindow.Run(
                Sub(main)
                    Dim sOld As String = main.Setting.strCallInfoTable
                    main.Setting.strCallInfoTable = sTable
                    Try
                        Dim ids As List(Of String) = MainWindow.PutCalls("[" & sTable & "]", tag, 3)
                        If bFax Then MainWindow.Exec("UPDATE [" & sTable & "] SET FaxID = CallID")
                        poll()
                        MainWindow.Exec("UPDATE [" & sTable & "] SET IsDeleted = 1 WHERE CallID IN (@p0, @p1)", ids(0), ids(1))
                        poll()
                        Dim sNew As String = MainWindow.PutCalls("[" & sTable & "]", tag & "n", 1)(0)
                        If bFax Then MainWindow.Exec("UPDATE [" & sTable & "] SET FaxID = CallID")
                        Dim tb As DataTable = poll()
                        Assert.True(MainWindow.IndexOf(tb.Select(), sNew) >= 0, "the new call is not in the report (" & tb.Rows.Count & " rows)")
                    Finally
                        main.Setting.strCallInfoTable = sOld
                    End Try
                End Sub)
        Finally
            MainWindow.Exec("DROP TABLE [" & sTable & "]")
        End Try
    End Sub

    <Fact>
    Public Sub Calls_NewCallAfterDeletes_IsLoaded()
        Dim r As New CydeTec.clsOnlineReport
        NewCallAfterDeletes_IsLoaded(False, Function() If(r.PrepareReport(False), r.Report(), Nothing))
    End Sub

    <Fact>
    Public Sub Faxes_NewFaxAfterDeletes_IsLoaded()
        Dim r As New CydeTec.clsOnlineReportFax
        NewCallAfterDeletes_IsLoaded(True, Function() If(r.PrepareReport(False), r.Report(), Nothing))
    End Sub
End Class
