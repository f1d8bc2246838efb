''' <summary>
''' Layout, buttons and the resource-loaded message live in the designer partial.
''' </summary>
Public Class frmDBNotExist
	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

	End Sub
End Class
