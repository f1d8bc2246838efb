Option Compare Text

''' <summary>
''' The records window's handlers of the records list's requests and of its Edit menu items that
''' the other pieces leave open.
''' </summary>
Partial Public Class mdiRecordsList

    Private Sub m_Records_OnWantAddToCartable() Handles m_Records.OnWantAddToCartable
        tsbAddToCartable_Click(Me, Nothing)
    End Sub

    ''' <summary>Searches the records with the condition the list asks for (simultaneous calls, filter).</summary>
    Private Sub m_Records_OnWantSearch(ByVal sSearch As String) Handles m_Records.OnWantSearch
        Records.m_sAllWhere = sSearch
        If Not Records.bwSearch.IsBusy Then Records.bwSearch.RunWorkerAsync(sSearch)
    End Sub

    Private Sub LockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LockToolStripMenuItem.Click
        m_Records_OnWantLock(True)
    End Sub

    Private Sub UnLockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnLockToolStripMenuItem.Click
        m_Records_OnWantLock(False)
    End Sub

End Class
