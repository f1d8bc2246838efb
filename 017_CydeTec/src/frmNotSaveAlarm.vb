''' <summary>
''' Form whose ignore button closes it, with no result set here.
''' </summary>
Public Class frmNotSaveAlarm
    Private Sub btnIgnor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnor.Click
        Me.Close()
    End Sub

End Class
