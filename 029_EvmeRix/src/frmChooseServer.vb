Imports System.Windows.Forms
Imports EvmeRix.NorvivexNetUtils
''' <summary>
''' Picks the SQL server the wizards connect to: typed into ServerNameMTB, or chosen from the
''' network's servers that run SQL Server (clsNorvivexNetUtils.EnumNetServer).
''' </summary>
Public Class frmChooseServer
    Inherits Form
    Friend WithEvents ServerNameMTB As New MaskedTextBox
    Friend WithEvents lstServers As New ListBox
    Friend WithEvents btnSearch As New Button
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Text = "Choose server"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(280, 220)
        Dim lbl As New Label With {.Text = "Server:", .Location = New Drawing.Point(10, 14), .AutoSize = True}
        ServerNameMTB.SetBounds(70, 10, 200, 20)
        lstServers.SetBounds(10, 40, 260, 130)
        btnSearch.Text = "&Search" : btnSearch.SetBounds(10, 184, 75, 26)
        btnOK.Text = "OK" : btnOK.DialogResult = DialogResult.OK : btnOK.SetBounds(114, 184, 75, 26)
        btnCancel.Text = "Cancel" : btnCancel.DialogResult = DialogResult.Cancel : btnCancel.SetBounds(195, 184, 75, 26)
        Controls.AddRange(New Control() {lbl, ServerNameMTB, lstServers, btnSearch, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        lstServers.Items.Clear()
        Try
            For Each s As HostServer In New clsNorvivexNetUtils().EnumNetServer()
                lstServers.Items.Add(s.Name)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub lstServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstServers.SelectedIndexChanged
        If lstServers.SelectedItem IsNot Nothing Then ServerNameMTB.Text = lstServers.SelectedItem.ToString()
    End Sub
End Class
