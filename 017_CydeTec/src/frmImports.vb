Namespace Global.ImportWindowsUsers
    ''' <summary>
    ''' Imports Windows user names as program users: each checked name is saved in [User] with the
    ''' given password (sPassword) through clsUsers, then OnOk is raised.
    ''' </summary>
    Public Class frmImports
        Inherits System.Windows.Forms.Form
        Public Shared connectionstring As String = ""
        Public Shared sPassword As String = ""
        Public Event OnOk()
        Friend WithEvents lstUsers As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Friend WithEvents txtUser As New TextBox With {.Dock = DockStyle.Fill}
        Friend WithEvents btnAdd As New Button With {.Text = "Add", .Dock = DockStyle.Right}
        Friend WithEvents btnOk As New Button With {.Text = "Import", .Dock = DockStyle.Bottom}

        Public Sub New()
            Dim top As New Panel With {.Dock = DockStyle.Top, .Height = 24}
            top.Controls.Add(txtUser) : top.Controls.Add(btnAdd)
            Me.Controls.Add(lstUsers) : Me.Controls.Add(top) : Me.Controls.Add(btnOk)
            Me.Text = "Import Windows users"
            Me.ClientSize = New Size(300, 320)
            Me.StartPosition = FormStartPosition.CenterParent
            lstUsers.Items.Add(Environment.UserName)
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            If txtUser.Text.Trim.Length > 0 Then lstUsers.Items.Add(txtUser.Text.Trim, True)
            txtUser.Clear()
        End Sub

        Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
            Dim db As New clsUsers
            For Each s As Object In lstUsers.CheckedItems
                Dim msg As String = db.Save(s.ToString, sPassword, enmSecurityUserLevel.Limited)
                If Not msg.Contains("~") AndAlso msg <> "Z2" Then MsgBox(s.ToString & ": " & msg, MsgBoxStyle.Exclamation)
            Next
            RaiseEvent OnOk()
            Me.Close()
        End Sub
    End Class
End Namespace
