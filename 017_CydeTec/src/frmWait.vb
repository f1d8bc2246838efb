''' <summary>A small window that shows a wait message (lblMsg) while the setting window works.</summary>
Public Class frmWait
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblMsg As System.Windows.Forms.Label

    Public Sub New()
        lblMsg = New System.Windows.Forms.Label()
        lblMsg.Dock = DockStyle.Fill
        lblMsg.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(lblMsg)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 80)
        Me.TopMost = True
        Me.ShowInTaskbar = False
    End Sub
End Class
