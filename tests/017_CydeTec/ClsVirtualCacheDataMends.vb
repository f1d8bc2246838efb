Imports Xunit

''' <summary>clsVirtualCache on calls put into a call table of their own.</summary>
Public Class ClsVirtualCacheDataMends
    ''' <summary>
    ''' The statistics fail after the fill (their first query names the table without brackets), the
    ''' user retries once: the retry fills the calls again, not the statistics' count.
    ''' </summary>
    <Fact>
    Public Sub Top30_RetryAfterFailedStatistics_FillsTheCalls()
        Dim tag As String = "4" & New Random().Next(100000, 999999)
        Dim sTable As String = "OfflineCallInfo-" & tag
        MainWindow.Exec("CREATE TABLE [" & sTable & "] LIKE OfflineCallInfo")
        Dim nAsked As Integer = 0
        Dim fAsked As Form = Nothing
        Try
            MainWindow.Run(
                Sub(main)
                    MainWindow.PutCalls("[" & sTable & "]", tag, 2)
                    Dim sOld As String = main.Setting.strCallInfoTable
                    main.Setting.strCallInfoTable = sTable
                    Try
                        Dim vc As New CydeTec.clsVirtualCache
                        vc.Top30()
                        Dim ds As DataSet = vc.Ds
                        Assert.Equal(2, nAsked)
                        Assert.Equal(2, ds.Tables(0).Rows.Count)
                        Assert.True(ds.Tables(0).Columns.Contains("HWCall"))
                    Finally
                        main.Setting.strCallInfoTable = sOld
                    End Try
                End Sub,
                Function(f As Form)
                    If Not f.GetType.Name.Contains("MessageBox") Then Return False
                    If f IsNot fAsked Then
                        fAsked = f
                        nAsked += 1
                        ' retry once, then give up
                        f.DialogResult = If(nAsked = 1, DialogResult.Yes, DialogResult.No)
                    End If
                    Return True
                End Function)
        Finally
            MainWindow.Exec("DROP TABLE [" & sTable & "]")
        End Try
    End Sub
End Class
