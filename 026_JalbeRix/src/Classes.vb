''' <summary>
''' Plain data holders: TGeneralSetting mirrors the general setting columns named in each field's
''' comment, and TCartabl is one entry of the cartable lists in GVal.
''' </summary>
Public Structure TGeneralSetting
    Public nModeUse As TModeUse 'ModeUse
    Public strArchivePath As String 'ArchivePath
    Public nArchiveSize As Integer 'ArchiveSize
    Public nWithAccess As TValidation 'WithAccess
    Public nWithPlayer As TValidation 'WithPlayer
    Public nDeleteMinCall As Integer 'DeleteMinCall
    Public nHasLog As TValidation 'HasLog
    Public nBackUpTime As Integer 'BackUpTime
    Public nMaxSqlRow As Long 'MaxSqlRow

End Structure

Public Class TCartabl
    ''' <summary>
    ''' New entries start with ID -1, percent 60 and virtual on, and strQuery alone starts as
    ''' Nothing.
    ''' </summary>
    Public iID As Integer = -1

    Public sName As String = ""
    Public strDTMFCode As String = ""
    Public iPercent As Integer = 60
    Public strQuery As String
    Public bVirtual As Boolean = True
    Public strPath As String = ""
    Public bDelFiles As Boolean = False
    Public bDelLogs As Boolean = False
End Class
