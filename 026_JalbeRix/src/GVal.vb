Imports System.Threading

Public Module GVal
    Public g_LogFile As CLogFile
    Public g_SettingMng As CSetting
    ''' <summary>
    ''' The console server of the service that runs: 026's clsmTCPServer (2025) or 014's (2021).
    ''' </summary>
    Public g_TCPServer As TCTCPConnection.clsTCPServer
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

    ''' <summary>
    ''' The archive server's (014) lists and flags: recorders found (CNorvivexCo.CRecordServer.CValue
    ''' items of 014), the record-server rows, the event set when a recorder is ready to archive.
    ''' </summary>
    Public g_NORDAREXServerList As New ArrayList
    Public g_RecordServerList As New ArrayList
    Public g_mutexRecordServerList As New Mutex(False)
    Public g_ReadyToArchiveEvent As New AutoResetEvent(False)
    Public g_bExistNorvivexCoDataBase As Boolean = False
    Public g_strVersion As String = ""
End Module
