Public Class ObneTorService

    ''' <summary>
    ''' Creates the shared g_main instance that OnStop later disables.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        g_main = New clsMainCentralizer()
        g_main.Enable()
    End Sub

    Protected Overrides Sub OnStop()
        g_main.Disable()
    End Sub
End Class
