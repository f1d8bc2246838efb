''' <summary>Asks the user to put in the archive CD/DVD that holds a file; OK retries, Cancel gives up.</summary>
Public Class frmCD
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Text = "Please insert the archive disc."}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = Windows.Forms.DialogResult.OK, .Dock = DockStyle.Left}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = Windows.Forms.DialogResult.Cancel, .Dock = DockStyle.Right}

    Public Sub New()
        Dim p As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        p.Controls.Add(btnOk) : p.Controls.Add(btnCancel)
        Me.Controls.Add(lblMsg) : Me.Controls.Add(p)
        Me.AcceptButton = btnOk : Me.CancelButton = btnCancel
        Me.ClientSize = New Size(300, 110)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Archive disc"
    End Sub
End Class
