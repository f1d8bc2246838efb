''' <summary>A phone-book contact found for a number (fields as in 017's clsPhoneInfo).</summary>
Public Class clsPhoneInfo
    Public sChName As String
    Public sOroginalPhone As String
    Public sFindedPhone As String
    Public fPercent As Double
    Public sCauser As String
    Public sQuratin As String
    Public sQStartTime As String
    Public sQEndTime As String
    Public sDate As String
    Public sAddress As String
    Public sNotes As String
    Public sCompany As String
    Public sKind As String
    Public iId As Integer

    Public Sub New()
        sKind = ""
        iId = -1
        sChName = ""
        sAddress = ""
        sFindedPhone = ""
        sOroginalPhone = ""
        sCauser = ""
        sDate = ""
        sQuratin = ""
        sNotes = ""
        sCompany = ""
    End Sub
End Class
