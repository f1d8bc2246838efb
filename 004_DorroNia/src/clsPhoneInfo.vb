''' <summary>
''' Holds one phone record as public fields with no behavior; the constructor sets each string field
''' to an empty string, so readers need no null checks, while fPercent starts at 0 and iId at -1.
''' </summary>
Public Class clsPhoneInfo
    Public sChName As String
    Public sOroginalPhone As String
    Public sFindedPhone As String
    Public fPercent As Double
    Public sCauser As String
    Public sQuratin As String
    Public sDate As String
    Public sAddress As String
    Public sNotes As String
    Public sCompany As String
    Public sQStartTime As String
    Public sQEndTime As String
    Public sKind As String
    Public iId As Integer = -1
    Public Sub New()
        sChName = ""
        sAddress = ""
        sFindedPhone = ""
        sOroginalPhone = ""
        sCauser = ""
        sDate = ""
        sQuratin = ""
        sQStartTime = ""
        sNotes = ""
        sCompany = ""
        sQStartTime = ""
        sQEndTime = ""
        sKind = ""
    End Sub
End Class
