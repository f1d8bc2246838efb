''' <summary>
''' Asks for the name of the server a console or a service action goes to. The name is read from
''' ServerNameMTB after ShowDialog returns OK.
''' </summary>
Public Class frmChooseServer
    Inherits System.Windows.Forms.Form
    Friend WithEvents ServerNameMTB As New MaskedTextBox
    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = "Server"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(260, 70)
        ServerNameMTB.SetBounds(10, 10, 240, 20)
        ServerNameMTB.Text = My.Computer.Name
        btnOk.SetBounds(94, 40, 75, 23)
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnCancel.SetBounds(175, 40, 75, 23)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {ServerNameMTB, btnOk, btnCancel})
    End Sub
End Class
