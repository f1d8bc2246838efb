''' <summary>
''' Holds one playlist entry: a GUID string, a file path and the DataRow it came from, each stored
''' as a public field.
''' </summary>
Public Class clsPlayListRecord
    Public m_sGuid As String
    Public m_sPath As String
    Public m_row As DataRow
    Public Sub New(ByVal sGuid As String, ByVal sPath As String, ByRef row As DataRow)
        m_row = row
        m_sPath = sPath
        m_sGuid = sGuid
    End Sub

End Class
