''' <summary>
''' Shows the main form modally with the given connection details and returns the dialog result's
''' name as a string.
''' </summary>
Public Class clsMain
    Public Function Main(ByVal sConstring As String, ByVal sUserName As String, ByVal sPassword As String) As String
        Dim frm As frmMain = New frmMain(sConstring, sUserName, sPassword)
        Return frm.ShowDialog().ToString
    End Function

End Class
