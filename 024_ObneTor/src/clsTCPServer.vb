''' <summary>The centralizer console on TCP 2022: 011's server with this service's own session (clsClient).</summary>
Public Class clsTCPServer
    Inherits TCTCPConnection.clsTCPServer

    Public Sub New()
        MyBase.New(2022)
    End Sub

    Protected Overrides Function CreateClient(ByVal tcp As System.Net.Sockets.TcpClient, ByVal id As ULong) As Object
        Return New clsClient(tcp, id)
    End Function
End Class

''' <summary>Hands a line from a recorder, the archive server or a job to the console clients.</summary>
Public Class clsTCPServerMgr
    ''' <param name="sFrom">The source prefix, e.g. "ArchiveServer=>" or "SERVER=>".</param>
    ''' <param name="sId">"" for every logged-in client, else the id of the client that asked.</param>
    Public Sub GivMsg(ByVal sFrom As String, ByVal sId As String, ByVal sMsg As String)
        If g_main Is Nothing OrElse g_main.m_Server Is Nothing Then Exit Sub
        g_main.m_Server.SendMsgToClients(sId, sFrom & sMsg)
    End Sub
End Class
