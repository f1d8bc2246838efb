' Bundles a host name with two Boolean flags; Dim fields in a Structure are Public.
Namespace NorvivexNetUtils
Public Structure HostServer
    Dim HaveSQLServer As Boolean
    Dim HaveTVSServer As Boolean
    Dim Name As String
End Structure
End Namespace
