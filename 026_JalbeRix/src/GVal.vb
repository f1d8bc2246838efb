Imports System.Threading

Module GVal
    Public g_LogFile As CLogFile
    Public g_SettingMng As CSetting
    Public g_TCPServer As clsmTCPServer
    ''' <summary>
    ''' Both cartable lists are built at load, so they start empty rather than Nothing.
    ''' </summary>
    Public g_CartablList As ObjectModel.Collection(Of TCartabl) = New ObjectModel.Collection(Of TCartabl)
    Public g_QueryCartablList As New ObjectModel.Collection(Of TCartabl)
    ''' <summary>
    ''' Created unowned, so the first wait on it succeeds at once.
    ''' </summary>
    Public g_mutexCartablList As New Mutex(False)
    Public g_BlackListPhoneList As New ArrayList
    Public g_import As clsImportOldCartable
End Module
