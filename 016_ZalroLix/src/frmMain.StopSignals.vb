Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The signal form is closing: no channel is shown any more, so the list of channels whose
    ''' signal is shown is emptied and the signal button gets its off colour again. The form itself
    ''' then switches off each shown channel's connection.
    ''' </summary>
    Public Sub StopAllShowsignals()
        Try
            chShowSignalingmgr.Clear()
            btnShowSignal.BackColor = btnCommentSave.BackColor
        Catch ex As Exception

        End Try
    End Sub
End Class
