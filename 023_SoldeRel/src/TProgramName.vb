''' <summary>
''' Implicit values 0 to 2; SoldeRel, the service's name, is 2.
''' </summary>
Public Enum TProgramName
    JalbeRixServer
    JalbeRixClient
    SoldeRel
End Enum
