Public Class clsHighlevel
    Public Sub Main(ByVal sconnectionstring As String, ByVal strUserTF_Id As String, ByVal nUserId As Integer, ByVal sPassword As String)
        Dim oCydeTec As New clsCydeTec()
        oCydeTec.Main(sconnectionstring, strUserTF_Id, CStr(nUserId), sPassword)
    End Sub
End Class
