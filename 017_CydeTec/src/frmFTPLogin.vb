''' <summary>
''' Switches login mode when chkLogonanonymously changes: checked fills cmbFTPUserName with
''' Anonymous, disables it and relabels the password field E-mail Address; unchecked clears and
''' re-enables the name and restores Password.
''' </summary>
Public Class frmFTPLogin

#Region "Events"
    Private Sub chkLogonanonymously_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLogonanonymously.CheckedChanged
        If Not chkLogonanonymously.Checked Then
            lblcPassword.Text = "Password:"
            cmbFTPUserName.Text = ""
            cmbFTPUserName.Enabled = True
        Else
            lblcPassword.Text = "E-mail Address:"
            cmbFTPUserName.Text = "Anonymous"
            cmbFTPUserName.Enabled = False
        End If

    End Sub
#End Region
End Class
