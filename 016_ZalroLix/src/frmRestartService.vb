''' <summary>
''' Lets the user pick how to handle a service restart and reports the choice as DialogResult: OK
''' from btnRestartNow, Ignore from btnRestartLater, Abort from btnDontAskLater. Each button sets
''' the result before closing, and loading focuses btnRestartNow.
''' </summary>
Public Class frmRestartService


    Private Sub btnRestartNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartNow.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnRestartLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartLater.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    
    Private Sub btnDontAskLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontAskLater.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub frmRestartService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.btnRestartNow.Focus()
    End Sub
End Class
