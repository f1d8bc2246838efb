''' <summary>
''' Data holder for one phone entry, with public fields only and a constructor that sets their
''' defaults.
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
    Public sKind As String


    Public sQStartTime As String
    Public sQEndTime As String
    Public iId As Integer
    ''' <summary>
    ''' Each of the twelve string fields starts as an empty string rather than Nothing, iId starts
    ''' at -1, and fPercent keeps its default of 0.
    ''' </summary>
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
        sQStartTime = ""
        sNotes = ""
        sCompany = ""
        sQEndTime = ""

    End Sub
End Class
