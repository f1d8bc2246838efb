Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                ' Reports the unhandled exception to the user; the application (and the plug-in
                ' running in it) keeps running.
                MsgBox(e.Exception.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
                e.ExitApplication = False
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            End Try
        End Sub

    End Class

End Namespace
