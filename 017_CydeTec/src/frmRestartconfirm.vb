''' <summary>
''' Asks modally whether to restart a named service to apply settings. GetResult shows the English
''' panel for English_US and the Farsi panel otherwise, fills that panel's service name, clears Tag
''' and shows the dialog. Each Yes button sets Tag to "Yes"; the No buttons clear it. On closing, a
''' null Tag forces No, so any close but Yes returns No. An exception in GetResult is swallowed,
''' returning DialogResult.None.
''' </summary>
Public Class frmRestartconfirm
    Public Function GetResult(ByVal sServiceName As String) As System.Windows.Forms.DialogResult
        Try
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                pnlG.Visible = True
                pnlFarsi.Visible = False

                lblGServiceName.Text = sServiceName
                Me.Text = "Apply setting"

            Else
                lblFServiceName.Text = sServiceName
                pnlG.Visible = False
                pnlFarsi.Visible = True
                Me.Text = "اعمال تغییرات"

            End If
            Me.Tag = Nothing
            Return Me.ShowDialog()

        Catch ex As Exception
        End Try
    End Function
    Private Sub btnFRestartNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRestartNow.Click, btnGYes.Click
        Me.Tag = "Yes"
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnGNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFSaveNoRestart.Click, btnGNo.Click
        Me.Tag = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub frmRestartconfirm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Tag Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.No
        End If
    End Sub
End Class
