''' <summary>
''' Closes as a modal dialog whose result tells the caller which button closed it: OK from the OK
''' button, Yes from the Cancel button.
''' </summary>
Public Class frmCCOrRecords
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

End Class
