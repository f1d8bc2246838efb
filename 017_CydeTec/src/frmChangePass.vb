''' <summary>Changes the signed-in user's password through the security manager.</summary>
Public Class frmChangePass
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtOldPass As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtNewPass As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtConfirm As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = Windows.Forms.DialogResult.Cancel}

    Public Sub New()
        Dim t As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        t.Controls.Add(New Label With {.Text = "Old password", .AutoSize = True}) : t.Controls.Add(txtOldPass)
        t.Controls.Add(New Label With {.Text = "New password", .AutoSize = True}) : t.Controls.Add(txtNewPass)
        t.Controls.Add(New Label With {.Text = "Confirm", .AutoSize = True}) : t.Controls.Add(txtConfirm)
        t.Controls.Add(btnOk) : t.Controls.Add(btnCancel)
        Me.Controls.Add(t)
        Me.Text = "Change password"
        Me.ClientSize = New Size(320, 140)
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        If txtNewPass.Text <> txtConfirm.Text Then
            MsgBox("The new password and its confirmation differ.", MsgBoxStyle.Exclamation)
            Return
        End If
        If g_main.m_SimpleSecurityManager.ChangePass(txtOldPass.Text, txtNewPass.Text) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("The password was not changed.", MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
