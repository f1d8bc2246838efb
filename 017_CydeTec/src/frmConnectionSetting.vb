''' <summary>Sets the SQL server name and TCP port of the settings (Setting) and saves them.</summary>
Public Class frmConnectionSetting
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtServer As New TextBox
    Friend WithEvents chkTCP As New CheckBox With {.Text = "TCP"}
    Friend WithEvents nudPort As New NumericUpDown With {.Minimum = 1, .Maximum = 65535}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}

    Public Sub New()
        Dim t As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        t.Controls.Add(New Label With {.Text = "SQL server", .AutoSize = True}) : t.Controls.Add(txtServer)
        t.Controls.Add(chkTCP) : t.Controls.Add(nudPort)
        t.Controls.Add(btnOk)
        Me.Controls.Add(t)
        Me.Text = "Connection setting"
        Me.ClientSize = New Size(300, 110)
        Me.AcceptButton = btnOk
        Me.StartPosition = FormStartPosition.CenterParent
        txtServer.Text = g_main.Setting.SqlServerName
        chkTCP.Checked = g_main.Setting.bTCPSQL
        nudPort.Value = Math.Max(1, Math.Min(65535, g_main.Setting.iTCPPort))
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        g_main.Setting.SqlServerName = txtServer.Text.Trim
        g_main.Setting.bTCPSQL = chkTCP.Checked
        g_main.Setting.iTCPPort = CInt(nudPort.Value)
        g_main.Setting.SaveSetting(Nothing, True)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
