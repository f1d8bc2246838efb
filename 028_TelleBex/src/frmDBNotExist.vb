''' <summary>
''' Dialog showing a message, whose Copy button puts title and message on the clipboard; Close
''' dismisses it.
''' </summary>
Public Class frmDBNotExist
	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		' CRLF separator makes the pasted text two lines.
		Clipboard.SetText(Me.Text & vbCrLf & Label1.Text)
	End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
End Class
