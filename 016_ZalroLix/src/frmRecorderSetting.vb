''' <summary>
''' A recorder's own settings as the recorder reports them through the centralizer ("SETTING?"):
''' btnRefresh asks for them again and shows them one setting a line.
''' </summary>
Public Class frmRecorderSetting
    Inherits System.Windows.Forms.Form

    Public m_sRecorderName As String = ""
    Friend WithEvents txtSettings As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .WordWrap = False}
    Friend WithEvents btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.ClientSize = New Size(480, 360)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(txtSettings)
        Me.Controls.Add(btnRefresh)
    End Sub

    Public Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Me.Text = "Recorder Setting " & m_sRecorderName
        Dim sSettings As String = frmMain.this.UcObneTorClient1.Setting(m_sRecorderName)
        txtSettings.Text = If(sSettings, "").Replace(vbLf, "").Replace(vbCr, vbCrLf)
    End Sub
End Class
