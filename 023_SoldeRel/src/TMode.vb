''' <summary>
''' Decoding source: OnStart sets PhysicalLayer, and OnStop picks which decoder to end by it.
''' </summary>
Public Enum TMode
    File
    PhysicalLayer
End Enum
