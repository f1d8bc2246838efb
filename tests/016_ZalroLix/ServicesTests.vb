Imports Xunit

''' <summary>Starting, restarting and stopping a service from the status bar's service menus.</summary>
Public Class ServicesTests

    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim t0 = Now
        Do Until cond()
            If (Now - t0).TotalSeconds > seconds Then Return False
            ' the worker reports back through the form's messages
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function

    Private Shared Function Pid() As String
        Dim f = IO.Path.Combine(IO.Path.GetTempPath(), "JalbeRix.service.lock")
        Return If(IO.File.Exists(f), IO.File.ReadAllText(f).Trim, "")
    End Function

    <Fact>
    Public Sub OfflineProcessServiceIsStartedRestartedAndStopped()
        Dim sc As New ServiceProcess.ServiceController("JalbeRix")
        If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then sc.Stop()
        Using f As New ZalroLix.frmMain
            Dim worker = GetPrivate(f, "bwSericeController")
            CallPrivate(f, "btnStartAchiveServer_Click", GetPrivate(f, "btnStartOfflineprocess"), EventArgs.Empty)
            Assert.True(WaitFor(Function() sc.Status = ServiceProcess.ServiceControllerStatus.Running AndAlso Not worker.IsBusy, 60))
            Dim first = Pid()

            CallPrivate(f, "btnRestartArchiveServer_Click", GetPrivate(f, "btnRestartOfflineprocess"), EventArgs.Empty)
            Assert.True(WaitFor(Function() Not worker.IsBusy, 90))
            Assert.Equal(ServiceProcess.ServiceControllerStatus.Running, sc.Status)
            Assert.NotEqual(first, Pid())

            CallPrivate(f, "btnStopArchiveServer_Click", GetPrivate(f, "btnStopOfflineprocess"), EventArgs.Empty)
            Assert.True(WaitFor(Function() sc.Status = ServiceProcess.ServiceControllerStatus.Stopped AndAlso Not worker.IsBusy, 60))
        End Using
    End Sub
End Class
