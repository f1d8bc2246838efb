' Pairs a host name with flags saying whether it has SQL and TVS servers.
Namespace NorvivexNetUtils
    Public Structure HostServer
        Dim HaveSQLServer As Boolean
        Dim HaveTVSServer As Boolean
        Dim Name As String
    End Structure
End Namespace
