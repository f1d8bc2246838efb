''' <summary>Held by clsMainCentralizer; the service calls nothing on it but its constructor.</summary>
Public Class clsEnviromentMaintenance
End Class
