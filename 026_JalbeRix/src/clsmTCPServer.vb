''' <summary>
''' The service's console server on port 2025: 011's TCP console server serving this part's own
''' session class, clsClient.
''' </summary>
Public Class clsmTCPServer
    Inherits TCTCPConnection.clsTCPServer

    Public Sub New()
        MyBase.New(2025)
    End Sub

    Protected Overrides Function CreateClient(ByVal tcp As System.Net.Sockets.TcpClient, ByVal id As ULong) As Object
        Return New clsClient(tcp, id)
    End Function
End Class
