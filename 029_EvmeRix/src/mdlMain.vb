''' <summary>
''' The open wizards. WabManager's export and import read the cancel flag of their worker here.
''' </summary>
Public Module mdlMain
    Public mainExport As ExportWizard
    Public mainImport As ImportWizard
End Module
