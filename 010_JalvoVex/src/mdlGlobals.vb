''' <summary>
''' The service's shared objects. MainJob creates them in this order: log, target, database,
''' received-data file, serial port.
''' </summary>
Module mdlGlobals
    Public g_LogManager As BriraTix.clsLog
    ''' <summary>Folder of the executable, ending in a backslash.</summary>
    Public g_strTarget As String
    Public g_DBMng As clsDatabase
    Public g_RecDataFileMng As clsRecData
    Public g_SerialPort As clsComPort
End Module
