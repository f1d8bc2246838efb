Imports System.Windows.Forms
''' <summary>
''' Asks what to do with an imported contact whose name is already in the database. Yes adds this
''' one, No skips it, OK ("Yes to all") adds this and every later one, Cancel ("No to all") skips
''' this and every later one.
''' </summary>
Public Class dlgMsgBox
    Inherits Form
    Friend WithEvents lblExistContact As New Label
    Friend WithEvents lblNewContact As New Label
    Friend WithEvents btnYes As New Button
    Friend WithEvents btnNo As New Button
    Friend WithEvents btnYesAll As New Button
    Friend WithEvents btnNoAll As New Button

    Public Sub New()
        Text = "Contact already exists"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Drawing.Size(360, 150)
        Dim l1 As New Label With {.Text = "In the database:", .Location = New Drawing.Point(10, 12), .AutoSize = True}
        lblExistContact.SetBounds(120, 12, 230, 20)
        Dim l2 As New Label With {.Text = "In the address book:", .Location = New Drawing.Point(10, 40), .AutoSize = True}
        lblNewContact.SetBounds(120, 40, 230, 20)
        Dim l3 As New Label With {.Text = "Add the new contact too?", .Location = New Drawing.Point(10, 72), .AutoSize = True}
        btnYes.Text = "&Yes" : btnYes.DialogResult = DialogResult.Yes : btnYes.SetBounds(10, 110, 75, 26)
        btnNo.Text = "&No" : btnNo.DialogResult = DialogResult.No : btnNo.SetBounds(95, 110, 75, 26)
        btnYesAll.Text = "Yes to &all" : btnYesAll.DialogResult = DialogResult.OK : btnYesAll.SetBounds(180, 110, 80, 26)
        btnNoAll.Text = "No to a&ll" : btnNoAll.DialogResult = DialogResult.Cancel : btnNoAll.SetBounds(270, 110, 80, 26)
        Controls.AddRange(New Control() {l1, lblExistContact, l2, lblNewContact, l3, btnYes, btnNo, btnYesAll, btnNoAll})
        AcceptButton = btnYes
        CancelButton = btnNoAll
    End Sub
End Class
