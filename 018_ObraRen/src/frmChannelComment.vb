''' <summary>
''' Renames a channel's tree node and edits its comment, saving through m_sql before changing the
''' node. Before showing the dialog, the caller must set m_sql and put the TreeNode in Tag. OK
''' closes the dialog only when the save succeeds.
''' </summary>
Public Class frmChannelComment
    Public m_sql As COfflineTables

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' If the update fails, the dialog stays open so the user can correct the name.
            If UpdateChannelDBInfo(Me.Tag, txtName.Text, txtComment.Text) Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Pressing Enter in the name box follows the same path as clicking OK.
            btnOk_Click(Me, Nothing)
        ElseIf e.KeyData = Keys.Escape Then
            btnCancel_Click(Me, Nothing)
        End If
    End Sub


    Private Function UpdateChannelDBInfo(ByRef nd As TreeNode, ByVal Name As String, ByVal comment As String) As Boolean

        If Name Is Nothing OrElse Name.Length = 0 Then
            MsgBox(ucRecorderStatus.EmptyChannelName, MsgBoxStyle.Exclamation)
            Return (False)
        End If

        Dim ret As String
        'update db if necessary
        ret = m_sql.UpdateOfflineChannels(CType(nd.Tag, CChannelInfo).m_iChannelId, Name, False, comment)
        ' An empty result means success, and "DUP" means the name is already in use.
        If ret.Length > 0 Then
            If ret = "DUP" Then
                MsgBox(ucRecorderStatus.DuplicateChannelName, MsgBoxStyle.Exclamation)
            Else
                MsgBox(ret, MsgBoxStyle.Exclamation)
            End If

            Return (False)
        End If

        ' The node changes only after the database accepts the new name.
        nd.Text = Name

        If (comment IsNot Nothing) Then
            CType(nd.Tag, CChannelInfo).m_sComment = comment
        End If
        Return (True)

    End Function
End Class
