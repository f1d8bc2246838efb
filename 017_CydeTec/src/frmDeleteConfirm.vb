''' <summary>
''' Asks a yes/no question modally: GetResult sets the message, clears the checkbox and blocks until
''' a button closes the form. Yes with the box ticked returns Retry rather than Yes.
''' </summary>
Public Class frmDeleteConfirm

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        If chkDeleteFile.Checked = True Then
            Me.DialogResult = Windows.Forms.DialogResult.Retry
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        End If
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
    Public Function GetResult(ByVal sMsg As String) As DialogResult
        lblDel.Text = sMsg
        ' Cleared on every call, so a tick from an earlier showing never carries over.
        chkDeleteFile.Checked = False
        Return Me.ShowDialog
    End Function
End Class
