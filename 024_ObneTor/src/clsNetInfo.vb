Public Class clsNetInfo
    Public Function GetIPByName(ByVal hostName As String) As System.Net.IPAddress
        Try
            Dim pingSender As New System.Net.NetworkInformation.Ping
            Dim r As System.Net.NetworkInformation.PingReply = pingSender.Send(hostName, 2000)
            Return r.Address

        Catch ex As Exception
            ' Returned when Send throws, for example when the host name cannot be resolved.
            Return Nothing
        End Try
    End Function


End Class
