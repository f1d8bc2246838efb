Public Class clsMain
    Public Function Main(ByVal sConstring As String, ByVal sUserName As String, ByVal sPassword As String) As String
        Dim frm As frmMain = New frmMain(sConstring, sUserName, sPassword)
        Dim rs As DialogResult
        ' Returns the result's name, e.g. "Cancel" after the Close button.
        rs = frm.ShowDialog()
        Return rs.ToString
    End Function

End Class
