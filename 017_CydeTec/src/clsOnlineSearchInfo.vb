''' <summary>
''' Plain data holder with a name string, a GUID string and an integer id.
''' </summary>
Public Class clsOnlineSearchInfo
  Public sChName As String
  Public sGuid As String
  Public iId As Integer
  Public Sub New()

  End Sub
End Class
