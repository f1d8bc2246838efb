''' <summary>
''' Declares the class frmSmsHelp, which adds no members or event handlers here.
''' </summary>
Public Class frmSmsHelp

End Class
