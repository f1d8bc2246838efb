''' <summary>
''' Holds three public fields and has no behaviour of its own.
''' </summary>
Public Class CrmSettings

    Public CrmDirectoryPath As String

    Public FileType As String

    Public ConfigFileExists As Boolean

End Class
