''' <summary>
''' What frmHelp.StartService does with a service: Restart is a Stop followed by a Start.
''' </summary>
Public Enum enmServiceTargetStatus
    Start
    [Stop]
    Restart
End Enum
