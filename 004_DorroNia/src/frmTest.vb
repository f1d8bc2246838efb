Public Class frmTest

    ''' <summary>
    ''' Init runs in Load, so the control is set up before the form is first shown.
    ''' </summary>
    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcIconWindows1.Init("Data source=db.example;initial catalog=telsaco;uid=sa; pwd=<password>;", 1, "")
    End Sub
End Class
