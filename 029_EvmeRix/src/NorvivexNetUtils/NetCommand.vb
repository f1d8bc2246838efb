Namespace NorvivexNetUtils
''' <summary>
''' The owner-window value handed to ConnectToServer: connect (0) connects with no owner window.
''' </summary>
Public Enum NetCommand
    connect = 0
End Enum
End Namespace
