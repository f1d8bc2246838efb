''' <summary>
''' Resolves a host name to one IP address by trying a two-second ping and returning the replying
''' address, otherwise the first DNS result, or Nothing on any error.
''' </summary>
Public Class clsNetInfo
    Public Function GetIPByName(ByVal hostName As String) As System.Net.IPAddress
        Try
            Using pingSender As New System.Net.NetworkInformation.Ping
                Dim r As System.Net.NetworkInformation.PingReply = pingSender.Send(hostName, 2000)
                If r.Status = System.Net.NetworkInformation.IPStatus.Success Then
                    Return r.Address
                End If
            End Using
            Return System.Net.Dns.GetHostAddresses(hostName)(0)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


End Class
