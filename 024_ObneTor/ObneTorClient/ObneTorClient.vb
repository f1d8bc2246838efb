''' <summary>
''' The ObneTorClient.ObneTorClient module that 016's Recorder imports. The control's settings
''' live in modMain, its protocol in clsProtocol.
''' </summary>
Public Module ObneTorClient
End Module
