''' <summary>
''' SoldeRel's console: 011's TCP console server with SoldeRel's own session (clsSClient: NORVIVEX
''' login; ?, ABOUT?, LOGOUT!, CLIENTSLIST?, CLIENTSCOUNT?, TIME?, ERRORS?, RESTART!) on port 2030.
''' </summary>
Public Class clsmTCPServer
    Inherits TCTCPConnection.clsTCPServer

    Public Const ConsolePort As Integer = 2030

    Public Sub New()
        MyBase.New(ConsolePort)
        Enable = True
    End Sub

    Protected Overrides Function CreateClient(ByVal tcp As System.Net.Sockets.TcpClient, ByVal id As ULong) As Object
        Return New clsSClient(tcp, id)
    End Function
End Class
