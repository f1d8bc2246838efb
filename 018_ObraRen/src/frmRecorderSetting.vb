''' <summary>
''' A recorder's settings: Init shows the recorder's SETTING answer, one setting a line.
''' </summary>
Public Class frmRecorderSetting
    Inherits System.Windows.Forms.Form

    Public m_sRecorderName As String = ""
    Private m_parent As ucRecorderStatus
    Friend txtSettings As New TextBox With {.Name = "txtSettings", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}

    Public Sub New()
        Me.ClientSize = New Size(480, 360)
        Me.Controls.Add(txtSettings)
    End Sub

    Public Sub Init(ByVal sSettings As String, ByVal parent As ucRecorderStatus)
        m_parent = parent
        Me.Text = "Recorder Setting " & m_sRecorderName
        txtSettings.Text = If(sSettings, "").Replace(vbLf, "").Replace(vbCr, vbCrLf)
    End Sub
End Class
