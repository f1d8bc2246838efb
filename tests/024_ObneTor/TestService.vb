''' <summary>
''' 024's service in the test's own process: Start and Stop do what the service host's start and stop
''' do. Shared by the tests that need a running centralizer.
''' </summary>
Public Class TestService
    Inherits ObneTor.ObneTorService
    Public Sub Start()
        OnStart(Nothing)
    End Sub
    Public Sub [Stop]()
        OnStop()
    End Sub
End Class
