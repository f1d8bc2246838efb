Imports System.Net
Imports Xunit

''' <summary>clsGetData receiving live voice over UDP from this machine.</summary>
Public Class ClsGetDataVoiceMends55a
    ''' <summary>Mu-law bytes are kept decoded, as 16-bit samples (0x00 is -32124, 0xFF is 0).</summary>
    <Fact>
    Public Sub MuLaw_KeepsTheDecodedSamples()
        Dim nPort As Integer
        Using u As New Sockets.UdpClient(0)
            nPort = CType(u.Client.LocalEndPoint, IPEndPoint).Port
        End Using
        Dim d As New CydeTec.clsGetData(CydeTec.enmVoicedecoders.muLaw)
        d.StartGetData(nPort, IPAddress.Loopback, True)
        Try
            Using s As New Sockets.UdpClient()
                s.Send(New Byte() {&H0, &HFF}, 2, New IPEndPoint(IPAddress.Loopback, nPort))
            End Using
            Dim until As Date = Now.AddSeconds(10)
            While d.Onbuffer Is Nothing AndAlso Now < until
                Threading.Thread.Sleep(20)
            End While
            SyncLock d.m_buffobj
                Assert.Equal(New Byte() {&H84, &H82, 0, 0}, d.Onbuffer)
            End SyncLock
        Finally
            d.StopData()
        End Try
    End Sub
End Class
