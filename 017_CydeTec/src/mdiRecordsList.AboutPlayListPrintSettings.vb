Option Compare Text

''' <summary>
''' The menu items of the records window that open the about box, the play list of a record, the
''' print preview of the active list and the general settings (TF_GeneralSetting).
''' </summary>
Partial Public Class mdiRecordsList

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        Try
            g_main.AboutForm.ShowDialog(Me)
        Catch ex As Exception
            ShowError(ex.Message, "About", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>The plays of the selected record (who played it and when, from tblPlayLog).</summary>
    Private Sub PlayListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlayListToolStripMenuItem.Click
        Try
            PlayInfoToolStripMenuItem_Click(sender, e)
        Catch ex As Exception
            ShowError(ex.Message, "Play list", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub PrintPriviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPriviewToolStripMenuItem.Click
        tsbPrintPriview_Click(sender, e)
    End Sub

    Private Sub GeneralSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GeneralSettingsToolStripMenuItem.Click
        Try
            Dim frm As New EvdeDorSettingApp.frm_TF_GeneralSetting
            frm.Show(Me)
        Catch ex As Exception
            ShowError(ex.Message, "General settings", enmLogState.Mediume)
        End Try
    End Sub

End Class
