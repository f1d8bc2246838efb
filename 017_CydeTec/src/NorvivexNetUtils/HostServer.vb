' Value record pairing a host name with two server-presence flags.
Namespace NorvivexNetUtils
Public Structure HostServer
    ''' <summary>
    ''' Dim inside a Structure makes each field Public.
    ''' </summary>
    Dim HaveSQLServer As Boolean
    Dim HaveTVSServer As Boolean
    Dim Name As String
End Structure
End Namespace
