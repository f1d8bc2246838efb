' Shared enumerations and structures for settings, sections, logging, language and client state;
' most values are plain constants whose order sets their numbers.
#Region "TGeneralSetting"
Public Enum TModeUse
    UserMode = 0
    AdminMode = 1
End Enum

Public Enum TValidation
    No = 0
    ''' <summary>
    ''' Yes is -1, the Integer value of True in Visual Basic, so CInt of a Boolean maps straight
    ''' onto this enum.
    ''' </summary>
    Yes = -1
End Enum

Public Structure TGeneralSetting
    Dim nModeUse As TModeUse
    Dim strArchivePath As String
    Dim nArchiveSize As Integer
    Dim nWithAccess As TValidation
    Dim nWithPlayer As TValidation
    Dim nDeleteMinCall As Integer
    Dim nHasLog As TValidation
    Dim nBackUpTime As Integer
    Dim nMaxSqlRow As Long

    Dim strServerName As String 'New in V1.2
    Dim strServerIP As String
    Dim strUserName As String
    Dim strPassword As String
    Dim bUseIP As Boolean

    Dim bSaveGDate As Boolean  'New in Ver1.31

    Dim nRecordDayCount As Integer  'New in V1.3.92.08

End Structure

''' <summary>
''' Each member is a distinct power of two, so modes can be combined and tested bitwise; Scheduling
''' Or VOX gives 10.
''' </summary>
Public Enum TSaveMode
    ManualSave = 1
    Scheduling = 2
    Signalling = 4
    VOX = 8
    Ring = 16
    CID = 32
    Time = 64
End Enum

Public Enum TWeekDay
    ''' <summary>
    ''' With unknown at -1, the days count up from Saturday as 0 to Friday as 6.
    ''' </summary>
    unknown = -1
    Saturday
    Sunday
    Monday
    Tuesday
    Wednesday
    Thursday
    Friday
End Enum

#End Region

#Region "Section"

Public Structure TSection
    Dim strName As String
    Dim bCardSet As Boolean
    Dim bReadSet As Boolean
    Dim bDeleteSet As Boolean
    Dim bEditSet As Boolean
    Dim bPlaySet As Boolean
End Structure

#End Region

Public Enum TLogType
    None = 0
    All
    ErrorEvent
    SuccessfulyEvent
    StartStop
    DataBaseInfo
    TcpIpEvent
    Exception
End Enum

Public Enum TLanguage
    English = 0
    Farsi
End Enum

Public Enum TRecorderServerType
    NorvivexVAS = 0
    NORDAREX
End Enum
Public Enum enmClientstate
    DisConnect
    LogOut
    inGetPassowrd
    inGetUserName
    Autenticated
    Rejected
    Unknown
End Enum
