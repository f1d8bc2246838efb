Imports Xunit

''' <summary>006's client of the physical layer, against 010 run under mono-service.</summary>
Public Class ClientTests
    <Fact>
    Public Sub SetPortThenPortSetting_ShowsTheNewComSetting()
        Using run As New ServiceRun()
            run.StartService("JalvoVex.exe")
            ServiceRun.WaitFor(Function() ServiceRun.CanConnect(2028), 30, "JalvoVex's console")
            ServiceRun.Execute("UPDATE CallCenterComSetting SET BaudRate = 9600, DataBit = 8, HandShake = 0, Parity = 0, StopBit = 1 WHERE ServerName = @p", Environment.MachineName)
            Dim sPort As String = "COM" & New Random().Next(10, 99)
            Dim client As New SelreDor.clsClient(2028, "127.0.0.1", Nothing)
            client.Connect("127.0.0.1")
            Try
                ServiceRun.WaitFor(Function() client.About.Contains("JalvoVex Version"), 30, "the client to log in")
                Assert.Contains("SET PORT : OK", client.SetPortSetting(sPort, "None", "19200", "Even", "Two", "7"))
                ' The physical layer applies a stored setting on its next 3 s pass.
                ServiceRun.WaitFor(Function() client.GetPortSetting.Contains("PortName : " & sPort), 15, "the setting to be applied")
                Dim s As String = client.GetPortSetting
                Assert.Contains("BaudRate : 19200", s)
                Assert.Contains("Parity : Even", s)
                Assert.Contains("StopBits : Two", s)
                Assert.Contains("DataBit  : 7", s)
            Finally
                client.DisConnect()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GetLogs_GivesTheServersAnswer()
        Using run As New ServiceRun()
            run.StartService("JalvoVex.exe")
            ServiceRun.WaitFor(Function() ServiceRun.CanConnect(2028), 30, "JalvoVex's console")
            Dim client As New SelreDor.clsClient(2028, "127.0.0.1", Nothing)
            client.Connect("127.0.0.1")
            Try
                ServiceRun.WaitFor(Function() client.About.Contains("JalvoVex Version"), 30, "the client to log in")
                Assert.Contains("LOGS OF 127-0-0-1", client.GetLogs("127.0.0.1"))
            Finally
                client.DisConnect()
            End Try
        End Using
    End Sub
End Class
