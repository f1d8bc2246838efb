' Holds values shared by every frmRecords instance (cartable id and query text, two search ids
' starting at "0", a played guid, four colours) and frees the designer's components container on
' disposal.
Partial Public Class frmRecords
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Shared m_sCartableIds As String = ""
    Public Shared m_sCartableQuery As String = ""
    Shared m_UpdatedSearchId As String = "0"
    Shared m_PlayedGuid As String = ""

    Shared clrInComBkc As Color = Color.FromArgb(170, 213, 255)
    Shared clrMissedBkc As Color = Color.Salmon
    Shared clrOutComBkc As Color = Color.FromArgb(179, 255, 179)
    Shared clrInternal As Color = Color.Silver

    Shared m_UpdatedSearchIdCC As String = "0"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are freed only on explicit disposal; during finalization they are skipped,
        ' while the base Dispose always runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
