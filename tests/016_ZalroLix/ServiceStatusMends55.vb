Imports Xunit

''' <summary>The status bar's service lights when the connection string names a SQL named instance.</summary>
Public Class ServiceStatusMends55

    ' The database host of "127.0.0.1\SQLEXPRESS" is this machine: the centralizer's status is read
    ' and reported there.
    <Fact>
    Public Sub StatusIsReadOnTheHostOfANamedInstance()
        Dim saved As String = ZalroLix.frmMain.g_connectionstring
        ZalroLix.frmMain.g_connectionstring = "Data Source=127.0.0.1\SQLEXPRESS;Initial Catalog=NorvivexCo;User ID=sa;Password=NorvivexSa2026"
        Dim reported As New List(Of Integer)
        Try
            Using f As New ZalroLix.frmMain
                Dim h = f.Handle
                Dim worker = CType(GetPrivate(f, "bwServiceStatus"), System.ComponentModel.BackgroundWorker)
                AddHandler worker.ProgressChanged, Sub(s, e) reported.Add(e.ProgressPercentage)
                worker.RunWorkerAsync()
                Dim t0 = Now
                Do Until reported.Contains(3) OrElse (Now - t0).TotalSeconds > 10
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                Loop
            End Using
        Finally
            ZalroLix.frmMain.g_connectionstring = saved
        End Try
        Assert.Contains(3, reported)
    End Sub
End Class
