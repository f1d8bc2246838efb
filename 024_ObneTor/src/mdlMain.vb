''' <summary>The service's shared state: the centralizer made by OnStart and its settings (tblCentralizerSetting).</summary>
Public Module mdlMain
    Public g_main As clsMainCentralizer
    Public g_Setting As New clsSetting
End Module
