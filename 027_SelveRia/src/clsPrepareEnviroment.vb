Public Class clsPrepareEnviroment
End Class
