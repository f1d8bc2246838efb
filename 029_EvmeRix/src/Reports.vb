''' <summary>
''' The outcome of exporting one contact, queued by WabManager.Export and shown by ExportWizard.
''' </summary>
Public Class ExportReport
    Public dispalyName As String = ""
    Public Description As String = ""
    Public Status As Boolean
    Public index As Integer
    Public Contact As clsContact
End Class

''' <summary>
''' The outcome of importing one contact, queued by WabManager.Import and shown by ImportWizard.
''' </summary>
Public Class ImportReport
    Public dispalyName As String = ""
    Public Description As String = ""
    Public Status As Boolean
    Public index As Integer
    Public Contact As clsContact
End Class
