Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The physical layer's setting poll (PhysicalLayerService.ReadSetting) under mono-service.</summary>
Public Class PhysicalLayerServiceMends

    ''' <summary>A new port that cannot be opened yet is opened once it appears.</summary>
    <Fact>
    Public Sub NewSetting_WhoseOpenThrows_IsOpenedOnALaterPass()
        Using run As New ServiceRun()
            run.StartPhysicalLayer()
            Dim sLater As String = Path.Combine(run.Folder, "later")
            ServiceRun.Execute("UPDATE CallCenterComSetting SET PortName = @p WHERE ServerName = @s", sLater, Environment.MachineName)
            ServiceRun.WaitFor(Function() run.LogOf("JalvoVex").Contains("Change PortName"), 15, "JalvoVex to read the new port")
            Threading.Thread.Sleep(1500)
            Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & sLater & " pty,raw,echo=0,link=" & sLater & "x") With {.UseShellExecute = False})
            Try
                ServiceRun.WaitFor(Function() Regex.Matches(run.LogOf("JalvoVex"), "Open serial port").Count >= 2, 15, "JalvoVex to open " & sLater)
            Finally
                socat.Kill()
                socat.WaitForExit(5000)
            End Try
        End Using
    End Sub
End Class
