''' <summary>
''' The DC view tells frmMain when it is closed (frmMain then resets its DC button): OnClose is
''' raised after the view's own FormClosing has hidden it and let its channels go.
''' </summary>
Partial Public Class frmDC
    Public Event OnClose()

    Private Sub frmDC_OnClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent OnClose()
    End Sub
End Class
