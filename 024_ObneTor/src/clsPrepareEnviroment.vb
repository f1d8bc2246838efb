''' <summary>
''' Lets the Windows Firewall pass the service's ports (as 027's clsPrepareEnviroment): adds the running program to the
''' firewall's authorized applications. Where no Windows Firewall is had, there is nothing to open: False.
''' </summary>
Public Class clsPrepareEnviroment
    Public Function AuthorizeApplication() As Boolean
        Try
            Dim oMgr As Object = CreateObject("HNetCfg.FwMgr")
            Dim oApp As Object = CreateObject("HNetCfg.FwAuthorizedApplication")
            oApp.ProcessImageFileName = Process.GetCurrentProcess().MainModule.FileName
            oApp.Name = Process.GetCurrentProcess().ProcessName
            oApp.Enabled = True
            oMgr.LocalPolicy.CurrentProfile.AuthorizedApplications.Add(oApp)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
