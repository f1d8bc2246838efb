Imports System.Windows.Forms
''' <summary>
''' About box of the export and import wizards: the part's title, version and description.
''' </summary>
Public Class frmAboutBox
    Inherits Form
    Private WithEvents btnOK As New Button

    Public Sub New()
        Text = "About " & My.Application.Info.Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(300, 130)
        Dim lbl As New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(276, 70),
            .Text = My.Application.Info.Title & vbCrLf & "Version " & My.Application.Info.Version.ToString() & vbCrLf &
                    "Exports contacts to an address book (.wab) file and imports them back."}
        btnOK.Text = "OK"
        btnOK.SetBounds(213, 95, 75, 26)
        Controls.AddRange(New Control() {lbl, btnOK})
        AcceptButton = btnOK
    End Sub

    ' The box is shown with Show() and kept by the wizard, so OK and the close box only hide it.
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Hide()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
