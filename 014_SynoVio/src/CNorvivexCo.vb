' Creates and upgrades the NorvivexCo SQL Server database and answers the lookups that tie
' recorder servers, cards, channels, archive folders and storage locations to their IDs and file
' paths. InitNorvivexCo must run first: it creates the database, loops until Connect succeeds,
' then lets CreateTables build or upgrade the tables before the settings manager and the finder
' start. Each nested class pairs a table name with its column-name constants and a CValue record
' for one row. Most lookups share m_Connection, the single m_Command and the nTry retry counter,
' so calls on one instance affect each other. UpdateRecordServerList rebuilds the global server
' lists under a mutex and scans NORDAREX card folders.
Imports System.Data.SqlClient

Imports System.IO
Imports System.Threading

Imports SynoVio.NORDAREX

Partial Public Class CNorvivexCo
    Inherits CDatabase

#Region "Variables"
    ''' <summary>
    ''' Database name passed to CreateDatabase in InitNorvivexCo and to OpenConnection in Connect,
    ''' so the creation step and every later reconnect use the same name. It also appears in the
    ''' start-up log line.
    ''' </summary>
    Private m_strDBName As String = "NorvivexCo"
    ''' <summary>
    ''' Folder handed to CreateDatabase together with the name. GetTarget fills it with the
    ''' program's own folder, ending in a backslash; InitNorvivexCo puts in "c:\NorvivexDB" only
    ''' when it is still Nothing after that call.
    ''' </summary>
    Private m_strDBPath As String
    ''' <summary>
    ''' Finder object whose Enable flag is the only member used in this class: CloseNorvivexCo sets
    ''' it to False and UpdateRecordServerList sets it back to True after each refresh of the server
    ''' list.
    ''' </summary>
    Private m_FindTHWs As clsFindTHWs
    ''' <summary>
    ''' Retry counter shared by the lookup methods below. Each one allows further attempts while it
    ''' is below 3 and sets it back to 0 when it finishes. Because it is a single field, nested
    ''' calls and the insert loop in GetChannelIdNORDAREX count against the same value.
    ''' </summary>
    Private nTry As Integer = 0
    ''' <summary>
    ''' Single command object shared by IsTHisCardIsE1, GetRecordServerIdNORDAREX and GetCartableId.
    ''' Each call sets Connection and CommandText again before running it, and the two parameterised
    ''' callers clear Parameters before adding their own. Because it is one object, these three
    ''' methods must not run at the same time on one instance.
    ''' </summary>
    Private m_Command As New SqlCommand("")
#End Region

#Region "Classes and Others and constractor"

    ''' <summary>
    ''' Names the OfflineService table, which CreateService creates and fills with the two rows
    ''' 'ArchiveServer' and 'OfflineProcess' when it holds no rows. CCFeildName gives the column
    ''' names for queries and CValue holds one row in memory.
    ''' </summary>
    Public Class CService
#Region "Variables"
        Public Const tName As String = "OfflineService"
#End Region
        Public Class CCFeildName

#Region "Variables"
            Public Const fID As String = "iID"
            Public Const fServiceName As String = "chServiceName"
            Public Const fDes As String = "chDes"
#End Region


        End Class

        ' for use Service value and kind variable
        Public Class CValue

#Region "Variables"
            Public nID As Integer
            Public ServiceName As String
            Public Description As String
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Names the OfflineServiceScheduler table built by CreateServiceScheduler. Its fServerId
    ''' constant maps to the iServiceId column, and the creator, editor and time-stamp columns have
    ''' names in CCFeildName but no field in CValue, so code that moves a full row must handle them
    ''' on its own. The iWeekDay column is created as nvarchar while CValue keeps nWeekDay as an
    ''' Integer, so values cross that boundary as text in the table.
    ''' </summary>
    Public Class CServiceScheduler
#Region "Variables"
        Public Const tName As String = "OfflineServiceScheduler"
#End Region
        Public Class CCFeildName

#Region "Variables"
            Public Const fID As String = "iID"
            Public Const fServerId As String = "iServiceId"
            Public Const fStartTime As String = "chStartTime"
            Public Const fStopTime As String = "chStopTime"
            Public Const fWeekDay As String = "iWeekDay"
            Public Const fDescriprion As String = "chDes"
            Public Const fLastEditedTime As String = "chLastEditedTime"
            Public Const fCreationTime As String = "chCreationTime"
            Public Const fActive As String = "bActive"
            Public Const fCreatorUserId As String = "iCreatorUserId"
            Public Const fEditorUserId As String = "iEditorUserId"
#End Region


        End Class

        ' for use server value and kind variable
        Public Class CValue

#Region "Variables"
            Public nID As Integer
            Public nServerId As Integer
            Public sStartTime As String
            Public sStopTime As String
            Public nWeekDay As Integer
            Public Descriprion As String
            Public bActive As Boolean


#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineArchiveInfo, one row per archive folder with its size and three flags.
    ''' GetLastArchiveInfo picks a folder whose IsFull, IsDelete and IsArchive are all 0, and
    ''' TablesKey makes OfflineLocation.ArchiveFolderID a foreign key to its ID, so a folder row
    ''' must exist before locations in that folder are added.
    ''' </summary>
    Public Class CArchiveInfo
#Region "Variables"
        Public Const tName As String = "OfflineArchiveInfo"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fID As String = "ID"
            Public Const fFolderName As String = "FolderName"
            Public Const ffolderSize As String = "FolderSize"
            Public Const fIsArchive As String = "IsArchive"
            Public Const fIsFull As String = "IsFull"
            Public Const fIsDelete As String = "IsDelete"
#End Region


        End Class

        ' for use Location value and kind variable
        Public Class CValue

#Region "Variables"
            ''' <summary>
            ''' Filled from the identity column ID; GetLocationWithSpecifedArchiveFolder takes the
            ''' same kind of value and matches it against OfflineLocation.ArchiveFolderID.
            ''' </summary>
            Public nID As Integer
            Public strFolderName As String
            ''' <summary>
            ''' Long because FolderSize is a bigint column. IsArchive and IsFull are bit columns and
            ''' IsDelete an int, yet all three are held as Integer here and compared with 0 in the
            ''' query of GetLastArchiveInfo.
            ''' </summary>
            Public nFolderSize As Long
            Public nIsArchive As Integer
            Public nIsFull As Integer
            Public nIsDelete As Integer
#End Region

        End Class
    End Class

    ''' <summary>
    ''' Describes OfflineCallInfo, one row per recorded call keyed by the CallID GUID, with foreign
    ''' keys added by TablesKey to the card, cartabl, channel, fax, location and record-server
    ''' tables. CFeildName lists the stored columns; CValue also carries fields such as sServer,
    ''' strChannelName, strPath and strDTMFCode that have no matching constant in CFeildName.
    ''' </summary>
    Public Class CCallInfo
#Region "Variables"
        Public Const tName As String = "OfflineCallInfo"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fCallID As String = "CallID"
            Public Const fRow As String = "Row"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardID As String = "CardID"
            Public Const fChannelID As String = "ChannelID"
            Public Const fLocationID As String = "LocationID"
            Public Const fFileName As String = "FileName"
            Public Const fSaveType As String = "SaveType"
            Public Const fStartSaveDatePersian As String = "StartSaveDatePersian"
            Public Const fStartSaveDataGregorian As String = "StartSaveDataGregorian"
            Public Const fStartSaveTime As String = "StartSaveTime"
            Public Const fPersianStartSaveDateTime As String = "PersianStartSaveDateTime"
            Public Const fGregorianStartSaveDateTime As String = "GregorianStartSaveDateTime"
            Public Const fWeekDay As String = "WeekDay"
            Public Const fStartSaveMode As String = "StartSaveMode"
            Public Const fEndSaveMode As String = "EndSaveMode"
            Public Const fRingCount As String = "RingCount"
            Public Const fDuration As String = "Duration"
            Public Const fCallType As String = "CallType"
            Public Const fFilesCount As String = "FilesCount"
            Public Const fCallNumbers As String = "CallNumbers"
            Public Const fCallerID As String = "CallerID"
            Public Const fCallCenterSubscriber As String = "CallCenterSubscriber"
            Public Const fOfflineTone As String = "OfflineTone"
            Public Const fOfflineCid As String = "OfflineCid"
            Public Const fCallCenterTone As String = "CallCenterTone"
            Public Const fCallCenterCid As String = "CallCenterCid"
            Public Const fCallerIDType As String = "CallerIDType"
            Public Const fMdc As String = "Mdc"
            Public Const fPlayed As String = "Played"
            Public Const fPlayLock As String = "PlayLock"
            Public Const fCartablID As String = "CartablID"
            Public Const fSecurityCartablID As String = "SecurityCartablID"
            Public Const fFaxID As String = "FaxID"
            Public Const fIsDeleted As String = "IsDeleted"
            Public Const fIsProcessed As String = "IsProcessed"
            Public Const fIsArchived As String = "IsArchived"
            Public Const fPalsNumber As String = "PalsNumber"
            Public Const fPRICallerID As String = "PRICallerID"
            Public Const fPRINumber As String = "PRINumber"
            Public Const fPRISubscriber As String = "PRISubscriber"
            Public Const fPhoneBookID As String = "PhoneBookID"
            Public Const fPhoneBookName As String = "PhoneBookName"
            Public Const fPhoneBookPercent As String = "PhoneBookPercent"
            Public Const fComment As String = "Comment"
            Public Const fRef As String = "Refrence"
#End Region


        End Class

        ' for use Call value and kind variable
        Public Class CValue

#Region "Variables"
            Public sServer As String
            Public guidCallID As Guid
            Public nRow As Long
            Public nRecordServerID As Integer
            Public nCardID As Integer
            Public nChannelID As Integer
            Public strChannelName As String
            Public guidLocationID As Guid
            Public strFileName As String
            ''' <summary>
            ''' CreateCallInfo declares the columns behind the enum-typed fields from here down as
            ''' int or smallint, so the numeric value of an enum member is what fits them, not its
            ''' name.
            ''' </summary>
            Public nSaveType As TFileType
            Public nStartSaveDatePersian As Long
            Public nStartSaveDataGregorian As Long
            Public nStartSaveTime As Long
            Public nPersianStartSaveDateTime As Long
            Public nGregorianStartSaveDateTime As Long
            Public nWeekDay As TWeekDay
            Public nStartSaveMode As TSaveMode
            Public nEndSaveMode As TSaveMode
            Public nRingCount As Integer
            Public nDuration As Integer
            Public nCallType As TCallType
            Public nFilesCount As Integer
            Public strCallNumbers As String
            Public strCallerID As String
            Public strCallCenterSubscriber As String
            Public strOfflineTone As String
            Public strOfflineCid As String
            Public strCallCenterTone As String
            Public strCallCenterCid As String
            Public strMdc As String
            Public nCallerIDType As TCallerIDType
            Public nPlayed As Integer
            Public nPlayLock As Integer
            Public nCartablID As Integer
            ''' <summary>
            ''' Text, because SecurityCartablID is an nvarchar(50) column; GetCartableId returns
            ''' cartable IDs as text wrapped in bars.
            ''' </summary>
            Public strSecuritySecurityCartablID As String
            Public guidFaxID As Guid
            Public nIsDeleted As Integer
            Public nIsProcessed As TIsProcessedVaue
            Public nIsArchived As Integer
            Public strPalsNumber As String
            Public strPRICallerID As String
            Public strPRINumber As String
            Public strPRISubscriber As String
            Public nPhoneBookID As Integer
            Public strPhoneBookName As String
            Public nPhoneBookPercent As Integer
            Public strComment As String
            Public strPath As String
            Public strRefrence As String
            Public strDTMFCode As String

#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineRecordServers, one row per recorder server. UpdateRecordServerList turns
    ''' each row into a CValue for the global lists; iType, iConnectionType, NORDAREXPath and
    ''' ServerIP are nullable columns that CreateRecordServers also adds by ALTER to tables made
    ''' without them. IsActive is switched to AfterProcess by SetCards_Channels and by
    ''' UpdateRecordServerList.
    ''' </summary>
    Public Class CRecordServer

#Region "Variables"
        Public Const tName As String = "OfflineRecordServers"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fServerID As String = "ServerID"
            Public Const fServerName As String = "ServerName"
            Public Const fServerIP As String = "ServerIP"
            Public Const fUserName As String = "UserName"
            Public Const fPassword As String = "Password"
            Public Const fOfflineProcessShare As String = "OfflineProcessShare"
            Public Const fIsActive As String = "IsActive"
            Public Const fiType As String = "iType"
            Public Const fNORDAREXPath As String = "NORDAREXPath"
            Public Const fiConnectionType As String = "iConnectionType"
#End Region


        End Class

        ' for use server value and kind variable
        Public Class CValue

#Region "Variables"
            Public nServerID As Integer
            Public strServerName As String
            Public strServerIP As String
            Public strUserName As String
            ''' <summary>
            ''' Filled from NORDAREXPath, or "" when that column is NULL. CheckNORDAREXCards treats
            ''' it as the folder that holds CardIntro, and CheckRealExistance writes it back to the
            ''' table for the server's name.
            ''' </summary>
            Public strPath As String
            Public strPassword As String
            Public nOfflineProcessShare As Integer
            Public nIsActive As TRecordServerIsActiveInfo
            Public iType As TRecorderServerType = TRecorderServerType.NorvivexVAS
            Public iConnectionType As TConnectionType = TConnectionType.byDefault
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineCard, one row per card of a recorder server. SetCards_Channels adds a row
    ''' per card number and then reads its CardID back through the Name column, so the name
    ''' MakeCardName builds from server name and card number is what ties the new row to its ID. The
    ''' table also has an iActive column with no constant here.
    ''' </summary>
    Public Class CCard

#Region "Variables"
        Public Const tName As String = "OfflineCard"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fCardID As String = "CardID"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardNum As String = "CardNum"
            Public Const fName As String = "Name"
#End Region

        End Class

        ' for use card value and kind variable
        Public Class CValue

#Region "Variables"
            Public nCardID As Integer
            Public nRecordServerID As Integer
            Public nCardNum As Integer
            Public strName As String
#End Region

        End Class
    End Class

    ''' <summary>
    ''' Describes OfflineChannel, one row per channel of a card. SetCards_Channels and
    ''' GetChannelIdNORDAREX both add rows, with different defaults and name formats; GetChannelId,
    ''' FindInChannel and GetChannelIdNORDAREX find a row by CardID and ChannelNum. The TValidation
    ''' flags are bit columns, and SaveMode and chComment exist in the table without constants here.
    ''' </summary>
    Public Class CChannel

#Region "Variables"
        Public Const tName As String = "OfflineChannel"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fChannelID As String = "ChannelID"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardID As String = "CardID"
            Public Const fChannelNum As String = "ChannelNum"
            Public Const fName As String = "Name"
            Public Const fCallCenterCo As String = "CallCenterCo"
            Public Const fFaxDetection As String = "FaxDetection"
            Public Const fFaxDecoding As String = "FaxDecoding"
            Public Const fOutputFileType As String = "OutputFileType"
            Public Const fMdcDetection As String = "MdcDetection"
            Public Const fSilenceDetection As String = "SilenceDetection"
            Public Const fDeleteStars As String = "DeleteStars"
#End Region

        End Class

        ' for use channel value and kind variable
        Public Class CValue

#Region "Variables"
            Public nChannelID As Integer
            Public nRecordServerID As Integer
            Public nCardID As Integer
            Public nChannelNum As Integer
            Public strName As String
            Public strCallCenterCo As String
            Public nFaxDetection As TValidation
            Public nFaxDecoding As TValidation
            Public nOutputFileType As TFileType
            Public nMdcDetection As TValidation
            Public nSilenceDetection As TValidation
            Public nDeleteStars As TValidation
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineLocation, one row per archive folder, server, card and channel, keyed by a
    ''' GUID. GetLocationId finds or creates the row and MakePath turns one into a file path; the
    ''' table's iType column is not listed here, but GetLocationId filters on it.
    ''' </summary>
    Public Class CLocation

#Region "Variables"
        Public Const tName As String = "OfflineLocation"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fLocationID As String = "LocationID"
            Public Const fDBFoldrName As String = "DBFolderName"
            Public Const fArchiveFolderID As String = "ArchiveFolderID"
            Public Const fArchiveFolderName As String = "ArchiveFolderName"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardNum As String = "CardNum"
            Public Const fChannelNum As String = "ChannelNum"
#End Region

        End Class

        ' for use Location value and kind variable
        Public Class CValue

#Region "Variables"
            ''' <summary>
            ''' Created by CreateGuid in GetLocationId when no matching row exists; call rows point
            ''' at it through their LocationID column and the foreign key added in TablesKey.
            ''' </summary>
            Public guidLocationID As Guid
            Public strDBFolderName As String
            Public nArchiveFolderID As Integer
            Public strArchiveFolderName As String
            Public nRecordServerID As Integer
            Public nCardNum As Integer
            Public nChannelNum As Integer
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineFax, one row per fax result keyed by FaxID. OfflineCallInfo.FaxID refers
    ''' here through a foreign key, and CreateCallInfo declares that column NULL, so a call row may
    ''' carry no fax at all.
    ''' </summary>
    Public Class CFax

#Region "Variables"
        Public Const tName As String = "OfflineFax"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fFaxID As String = "FaxID"
            Public Const fResult As String = "Result"
            Public Const fPageNo As String = "PageNo"
            Public Const fDescription As String = "Description"
            Public Const fTiffLocationID As String = "TiffLocationID"
            Public Const fTiffName As String = "TiffName"
#End Region

        End Class

        ' for use Fax value and kind variable
        Public Class CValue

#Region "Variables"
            Public guidFaxID As Guid
            Public nResult As TFaxResult
            Public nPageNo As Integer
            Public strDescription As String
            Public guidTiffLocationID As Guid
            Public strTiffName As String
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Names OfflineCartabl, whose rows pair a numeric CartablID with a name and an English name.
    ''' SetDefCartablVal writes seven such rows keyed by TCartablValue members, and TablesKey adds
    ''' the CartablID primary key that OfflineCallInfo.CartablID refers to.
    ''' </summary>
    Public Class CCartabl

#Region "Variables"
        Public Const tName As String = "OfflineCartabl"
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fCartablID As String = "CartablID"
            Public Const fNameC As String = "NameC"
            Public Const fNameC_Eng As String = "NameC_Eng"
#End Region

        End Class

        Public Class CValue

#Region "Variables"
            Public nCartablID As Integer
            Public strNameC As String
            Public strNameC_Eng As String
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineGeneralSetting, the settings table. CreateGeneralSetting builds it and then
    ''' calls SetDefGeneralSetting, which fills a CValue with start values and adds it as a row.
    ''' </summary>
    Public Class CGeneralSetting

#Region "Variables"
        Public Const tName As String = "OfflineGeneralSetting"
        ''' <summary>
        ''' Version written into a new settings row.
        ''' </summary>
        Public Const nVersion As Integer = 1
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fID As String = "ID"
            Public Const fVersion As String = "Version"
            Public Const fModeUse As String = "ModeUse"
            Public Const fArchivePath As String = "ArchivePath"
            Public Const fbCD As String = "bCD"
            Public Const fArchiveSize As String = "ArchiveSize"
            Public Const fLogFileOption As String = "LogFileOption"
            Public Const fWithAccess As String = "WithAccess"
            Public Const fWithPlayer As String = "WithPlayer"
            Public Const fCodeMp3 As String = "CodeMp3"
            Public Const fLanguageSelection As String = "LanguageSelection"
            Public Const fDeleteMinCall As String = "DeleteMinCall"
            Public Const fHasLog As String = "HasLog"
            Public Const fBackUpTime As String = "BackUpTime"
            Public Const fMaxSqlRow As String = "MaxSqlRow"
            Public Const fServerName As String = "ServerName"
            Public Const fServerIP As String = "ServerIP"
            Public Const fUserName As String = "UserName"
            Public Const fPassword As String = "Password"
            Public Const fUseIP As String = "bUseIP"
            Public Const fSaveGdate As String = "bSaveGdate"
            Public Const fRecordDayCount As String = "RecordDayCount"
#End Region

        End Class

        ' for use GeneralSetting value and kind variable
        Public Class CValue

#Region "Variables"
            Public nID As Integer
            Public nVersion As Integer
            Public nModeUse As TModeUse
            Public strArchivePath As String
            Public nbCD As TValidation
            Public nArchiveSize As ULong
            Public nLogFileOption As TLogType
            Public nWithAccess As TValidation
            Public nWithPlayer As TValidation
            Public nCodeMp3 As TValidation
            Public nLanguageSelection As TLanguage
            Public nDeleteMinCall As Integer
            Public nHasLog As TValidation
            Public nBackUpTime As Integer
            Public nMaxSqlRow As Long
            Public strServerName As String
            Public strServerIP As String
            Public strUserName As String
            Public strPassword As String
            ''' <summary>
            ''' Start values of a new CValue. SetDefGeneralSetting does not assign either field, so
            ''' the row it builds carries True and -1 from here; both columns are nullable and are
            ''' added by ALTER to tables made without them.
            ''' </summary>
            Public bSaveGdate As Boolean = True
            Public RecordDayCount As Integer = -1
#End Region

        End Class
    End Class
    ''' <summary>
    ''' Describes OfflineLogEvent, one row per logged event with version, program, date and time as
    ''' text, option and message. CreateLog creates it and TablesKey makes ID its primary key.
    ''' </summary>
    Public Class CLog

#Region "Variables"
        Public Const tName As String = "OfflineLogEvent"
        Public Const nVersion As Integer = 1
#End Region

        Public Class CFeildName

#Region "Variables"
            Public Const fID As String = "ID"
            Public Const fVersion As String = "Version"
            Public Const fProgramName As String = "ProgramName"
            Public Const fLogDate As String = "LogDate"
            Public Const fLogTime As String = "LogTime"
            Public Const fLogOption As String = "LogOption"
            Public Const fLogEvent As String = "LogEvent"
#End Region

        End Class

        ' for use Log value and kind variable
        Public Class CValue

#Region "Variables"
            Public nID As Integer
            Public nVersion As Integer
            Public nProgramName As TProgramName
            Public strLogDate As String
            Public strLogTime As String
            Public nLogOption As TLogType
            Public strLogEvent As String
#End Region

        End Class
    End Class

#End Region

#Region "Functions"

    ' retrun application target
    Private Sub GetTarget()

        ' Locates the folder of the running assembly, where the database files are asked to go.
        ' Path.GetDirectoryName drops the file name and the check below adds a closing backslash
        ' when it is missing, so "C:\Rec\App.exe" gives "C:\Rec\", while a folder already ending
        ' in "\" is kept as it is.
        Dim strTarget As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        strTarget = Path.GetDirectoryName(strTarget)
        If strTarget.Chars(strTarget.Length - 1) <> "\" Then strTarget = strTarget & "\"
        m_strDBPath = strTarget

    End Sub

    ' try to connect to sql server 
    Public Function Connect() As Boolean
        ' Returns True at once when AliveConnection reports m_Connection as usable; only otherwise
        ' is OpenConnection asked to open the NorvivexCo database. InitNorvivexCo calls it over
        ' and over, with no pause, until it returns True.
        Try

            ' if our connection to sqlserver alives then try to conect to NorvivexCo database
            If AliveConnection(m_Connection) Then
                Connect = True

                ' Error in sql server connection
            ElseIf OpenConnection(m_strDBName) Then
                Connect = True

            Else
                Connect = False
            End If
        Catch Ex As Exception
            If Not Ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo Connect : " & Ex.StackTrace & " **** " & Ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo Connect : " & Ex.Message)
            End If
            ' Any exception counts as not connected, so the loop in InitNorvivexCo keeps trying.
            Connect = False
        End Try
    End Function

    ' Disconect connection
    Public Function Disconnect() As Boolean
        ' True when the connection was closed here or was not alive to begin with, so a second
        ' call also returns True. When an exception is caught the function value is never
        ' assigned, and the caller receives the default False.
        Try

            ' If our connection to sqlserver alive then close connection
            If AliveConnection(m_Connection) Then
                If CloseConnection() Then
                    Disconnect = True

                    ' Error in close connection
                Else
                    Disconnect = False
                End If

                ' Our connection to sqlserver already is closed 
            Else
                Disconnect = True
            End If
        Catch Ex As Exception
            g_LogFile.AddLog("ex in Disconnect : " & Ex.Message)
        End Try
    End Function

    ' create Offline Database
    Public Sub InitNorvivexCo()

        ' Start-up sequence whose order matters: the path is set before the database is created,
        ' the connection is open before CreateTables uses m_Connection, and the settings manager
        ' and finder start only after the tables. Any exception ends the sequence at that step,
        ' leaving later steps undone and g_bExistNorvivexCoDataBase as it was.
        Try

            ' Get Application target
            GetTarget()
            If m_strDBPath Is Nothing Then m_strDBPath = "c:\NorvivexDB"
            g_LogFile.AddLog("Database name : " & m_strDBName & ". Database path : " & m_strDBPath)

            ' Creating NorvivexCo database with its mdf and ldf files 
            If CreateDatabase(m_strDBName, m_strDBPath) Then
                g_LogFile.AddLog("Create NorvivexCo database.")

                ' Our DB cerated early
            Else
                g_LogFile.AddLog("Can not create NorvivexCo database.")
            End If

            ' Try to Connect to Offline Database 
            Do
            Loop Until (Connect() = True)
            ' Reached only after Connect returns True. The empty Do loop above has neither pause
            ' nor limit, so start-up waits there for as long as SQL Server refuses the connection.
            g_LogFile.AddLog("Connect to NorvivexCo database")

            ' Creaton needful tables
            CreateTables()
            ' CreateTables catches its own exceptions, so this flag is set once it returns, even
            ' if some tables could not be built.
            g_bExistNorvivexCoDataBase = True

            ' The settings manager is created and started only after the tables are in place and
            ' the flag above is set.
            g_SettingMng = New CSetting
            g_SettingMng.StartWork()

            g_LogFile.AddLog("Init Database")

            ' m_FindTHWs exists only after a successful init. CloseNorvivexCo and
            ' UpdateRecordServerList ignore the error when it is Nothing.
            m_FindTHWs = New clsFindTHWs()

        Catch Ex As Exception
            If Not Ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo.InitNorvivexCo : " & Ex.StackTrace & " **** " & Ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo.InitNorvivexCo : " & Ex.Message)
            End If
            g_LogFile.AddLog("ex in CNorvivexCo.InitNorvivexCo : " & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only switches the finder off; the database connection stays open, and Disconnect is the call
    ''' that closes it.
    ''' </summary>
    Public Sub CloseNorvivexCo()

        Try
            ' Nothing when InitNorvivexCo failed before creating it; the exception is ignored.
            m_FindTHWs.Enable = False
        Catch ex As Exception

        End Try

    End Sub

    ' Set some kind val for Cartabl
    Private Sub SetDefCartablVal()

        ' One CValue serves all seven rows: every block sets the ID and both names again before
        ' AddRowInCartabl, so no value carries over from one row to the next. All seven inserts
        ' share one Try, so an exception in any of them skips the rest, and the rows already
        ' passed to AddRowInCartabl are not undone here.
        Try
            Dim ds As New DataSet
            Dim dvCartabl As New CCartabl.CValue


            ' Insert kind values in database
            dvCartabl.nCartablID = TCartablValue.Fax
            ' NameC takes the non-English label and NameC_Eng the English one for the same ID; the
            ' blocks below follow the same pattern.
            dvCartabl.strNameC = "فکس"
            dvCartabl.strNameC_Eng = "Fax"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Sell
            dvCartabl.strNameC = "فروش"
            dvCartabl.strNameC_Eng = "Sell"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Suport
            dvCartabl.strNameC = "پشتیبانی"
            dvCartabl.strNameC_Eng = "Support"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Order
            dvCartabl.strNameC = "سفارش"
            dvCartabl.strNameC_Eng = "Order"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Technical
            dvCartabl.strNameC = "فنی"
            dvCartabl.strNameC_Eng = "Technical"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Personal
            dvCartabl.strNameC = "شخصی"
            dvCartabl.strNameC_Eng = "Personal"
            AddRowInCartabl(dvCartabl)

            dvCartabl.nCartablID = TCartablValue.Internet
            dvCartabl.strNameC = "اینترنت"
            dvCartabl.strNameC_Eng = "Internet"
            AddRowInCartabl(dvCartabl)
        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo SetDefCartablVal : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo SetDefCartablVal : " & ex.Message)
            End If
        End Try

    End Sub

    Private Sub SetDefGeneralSetting()

        ' Builds the single default settings row. The archive path comes from GetDefArchivePath of
        ' a new CArchive; the other values are set here as constants.
        Try
            Dim datArchive As New CArchive
            Dim dvGeneralSetting As New CGeneralSetting.CValue

            dvGeneralSetting.nVersion = CGeneralSetting.nVersion
            dvGeneralSetting.nModeUse = TModeUse.UserMode
            dvGeneralSetting.nHasLog = TValidation.No
            dvGeneralSetting.nLanguageSelection = TLanguage.English
            dvGeneralSetting.nLogFileOption = TLogType.All
            dvGeneralSetting.nWithAccess = TValidation.Yes
            dvGeneralSetting.nWithPlayer = TValidation.Yes
            dvGeneralSetting.nCodeMp3 = TValidation.No
            dvGeneralSetting.nDeleteMinCall = 10
            dvGeneralSetting.nbCD = TValidation.No
            dvGeneralSetting.strArchivePath = datArchive.GetDefArchivePath
            ' The 6.5 makes the product a Double: 100 * 1024 * 1024 is 104,857,600, times 6.5
            ' gives 681,574,400, which is then converted to ULong for nArchiveSize. That equals
            ' 650 times 1,048,576.
            dvGeneralSetting.nArchiveSize = 100 * 1024 * 1024 * 6.5
            dvGeneralSetting.nBackUpTime = 230000 '23:00:00
            ' 4,000,000 matches the DEFAULT constraint that CreateGeneralSetting and TablesKey put
            ' on MaxSqlRow, so a default row and a row filled by that constraint agree.
            dvGeneralSetting.nMaxSqlRow = 4000000
            dvGeneralSetting.strPassword = "1"
            dvGeneralSetting.strServerIP = "127.0.0.1"
            dvGeneralSetting.strServerName = "(Local)"
            dvGeneralSetting.strUserName = "Administrator"
            ' CreateGeneralSetting calls this only after its CREATE TABLE succeeds or, on an
            ' existing table, after the ALTER that adds MaxSqlRow succeeds, so a row is added only
            ' in those two cases.
            AddRowInGeneralSetting(dvGeneralSetting)
        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo SetDefGeneralSettingVal : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo SetDefGeneralSettingVal : " & ex.Message)
            End If
        End Try

    End Sub

    'Add/Modify new Card record and Channel record in their tables
    Public Function SetCards_Channels(ByRef dsVasChannel As DataSet, ByVal nServerID As Integer, ByVal strServerName As String) As Boolean

        ' Turns the rows of the first table of dsVasChannel into card and channel rows for one
        ' server. A card row is added each time the Card column differs from the row before, so
        ' the input must be grouped by card: rows (1,1), (1,2), (2,1) for Card and Channel give
        ' cards "SRV : Card 1" and "SRV : Card 2" and three channels, while a card number coming
        ' back after another card gets a second card row.
        Try
            SetCards_Channels = True

            ' Check VAS-Channel result
            If Not dsVasChannel.Tables(0).Rows.Count = 0 Then
                Dim i As Integer
                Dim nCardID As Integer
                ' Starts at 0, so a first row whose Card is 0 counts as already seen: no card row
                ' is added, and its channels get the Integer default 0 in nCardID.
                Dim nCardNum As Integer = 0
                For i = 0 To dsVasChannel.Tables(0).Rows.Count - 1

                    ' Create two new instance of CCard.CValue , CChannel.CValue
                    Dim dvCard As New CCard.CValue
                    Dim dvChannel As New CChannel.CValue

                    ' Check repeated card number 
                    If nCardNum <> dsVasChannel.Tables(0).Rows(i).Item("Card") Then
                        nCardNum = dsVasChannel.Tables(0).Rows(i).Item("Card")

                        ' Initialize Card values and Add it in table
                        dvCard.nCardNum = nCardNum
                        dvCard.nRecordServerID = nServerID
                        dvCard.strName = MakeCardName(strServerName, nCardNum)
                        AddRowInCard(dvCard)
                        ' The new card's ID is read back with GetValue, given the card table, its
                        ' Name column, the name in single quotes and the CardID column to return.
                        ' Every channel row up to the next card change uses this ID.
                        nCardID = GetValue(CCard.tName, CCard.CFeildName.fName, "'" & dvCard.strName & "'", CCard.CFeildName.fCardID)
                    End If
                    ' Channel defaults on this path: mp3 output and SilenceDetection on,
                    ' DeleteStars, FaxDecoding, FaxDetection and MdcDetection off.
                    ' GetChannelIdNORDAREX adds channels with other defaults.
                    dvChannel.nRecordServerID = nServerID
                    dvChannel.nCardID = nCardID
                    dvChannel.nChannelNum = dsVasChannel.Tables(0).Rows(i).Item("Channel")
                    dvChannel.nDeleteStars = TValidation.No
                    dvChannel.nFaxDecoding = TValidation.No
                    dvChannel.nFaxDetection = TValidation.No
                    dvChannel.nMdcDetection = TValidation.No
                    dvChannel.nOutputFileType = TFileType.mp3
                    dvChannel.nSilenceDetection = TValidation.Yes
                    ' Channel names come from MakeChannelName, built from the server name and the
                    ' row's Name column; unlike card names, they are not used here to read an ID
                    ' back.
                    dvChannel.strName = MakeChannelName(strServerName, dsVasChannel.Tables(0).Rows(i).Item("Name"))

                    ' Initialize Channel values and add it in table
                    AddRowInChannel(dvChannel)
                Next


                ' Runs once after the loop and only when the input had rows: the server row is
                ' marked AfterProcess and g_ReadyToArchiveEvent is signalled. An empty input
                ' therefore changes nothing and still returns True.
                SetValue(CRecordServer.tName, CRecordServer.CFeildName.fServerID, nServerID, CRecordServer.CFeildName.fIsActive, TRecordServerIsActiveInfo.AfterProcess)

                g_ReadyToArchiveEvent.Set()
            End If
            nTry = 0
        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo SetCards_Channels : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo SetCards_Channels : " & ex.Message)
            End If
            ' False only when an exception escaped; channel rows added before the failing row are
            ' not removed, and the server is then not marked AfterProcess.
            SetCards_Channels = False
        End Try

    End Function

    ' return CardId
    Private Function FindInCard(ByVal nServerID As Integer, ByVal nCardNum As Integer) As Integer

        ' Returns the CardID of the first OfflineCard row for the server and card number, or 0
        ' when there is none. A failed Fill goes back through the label while nTry is below 3, one
        ' second apart; with nTry at 0 on entry that is at most four attempts. After the last one
        ' the error is logged and 0 returned, so 0 stands both for not found and for failure.
        ConnectionTest()
        Dim ds As New DataSet
        Dim adp As SqlDataAdapter
CHECK_IF_CONNECTION_BROKE:
1:
        Dim strCmd As String = "SELECT * FROM OfflineCard WHERE RecordServerID=" & nServerID & " and CardNum=" & nCardNum
        adp = New SqlDataAdapter(strCmd, m_Connection)

        Try

            adp.Fill(ds)

            If ds.Tables(0).Rows.Count <> 0 Then
                Me.nTry = 0
                Return ds.Tables(0).Rows(0).Item("CardID")
            Else
                Me.nTry = 0
                Return 0
            End If

        Catch ex As Exception
            If Me.nTry < 3 Then
                Thread.Sleep(1000)
                Me.nTry = Me.nTry + 1
                GoTo CHECK_IF_CONNECTION_BROKE
            End If

            Me.nTry = 0
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo FindInCard : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo FindInCard : " & ex.Message)
            End If
            Return 0
        End Try

    End Function

    ' return ChannelID   
    Private Function FindInChannel(ByVal nCardID As Integer, ByVal nChannelNum As Integer) As Integer

        ' Same lookup pattern as FindInCard, for the ChannelID of a card's channel number. Here
        ' the DataSet and adapter are made anew on each attempt, because they are declared after
        ' the label.
        ConnectionTest()
CHECK_IF_CONNECTION_BROKE:
1:
        Dim ds As New DataSet
        Dim adp As SqlDataAdapter
        Dim strCmd As String = "SELECT * FROM OfflineChannel WHERE CardID=" & nCardID & " and ChannelNum=" & nChannelNum

        adp = New SqlDataAdapter(strCmd, m_Connection)
        Try
            adp.Fill(ds)

            If ds.Tables(0).Rows.Count <> 0 Then
                Me.nTry = 0
                Return ds.Tables(0).Rows(0).Item("ChannelID")
            Else
                Me.nTry = 0
                Return 0
            End If

        Catch ex As Exception
            If Me.nTry < 3 Then
                Thread.Sleep(1000)
                Me.nTry = Me.nTry + 1
                GoTo CHECK_IF_CONNECTION_BROKE
            End If


            Me.nTry = 0
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CNorvivexCo FindInChannel : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CNorvivexCo FindInChannel : " & ex.Message)
            End If
            Return 0
        End Try

    End Function

    ' Make Card name with use Server name and cardnumber
    Private Function MakeCardName(ByVal strServerName As String, ByVal nCardNum As Integer) As String

        ' Builds the text stored in OfflineCard.Name, e.g. server "SRV1" and card 3 give "SRV1 :
        ' Card 3". SetCards_Channels relies on this exact text to find the new card's ID, so
        ' changing the format changes which rows later lookups by name will match.
        Do
            Try
1:
                Return strServerName & " : Card " & nCardNum.ToString
            Catch ex As Exception
                g_LogFile.AddLog("ex in CNorvivexCo.MakeCardName : " & ex.Message)
            End Try
        Loop

    End Function

    ' Make channel name with use server name and its current name
    Private Function MakeChannelName(ByVal strServerName As String, ByVal strVasChannelName As String)

        Do
            Try
1:
                Return strServerName & ": " & strVasChannelName
            Catch ex As Exception
                g_LogFile.AddLog("ex in MakeChannelName : " & ex.Message)
            End Try
        Loop

    End Function

    Public Function MakePath(ByVal guidLocationID As Guid, ByVal strServerName As String, ByVal strSaveName As String, ByVal nFiletype As TFileType) As String
        ' Looks up the location row by GUID and builds the file path from it. The GUID is written
        ' as '{...}' inside the SQL text, a string form SQL Server converts to uniqueidentifier
        ' for the comparison. Failures are retried while nTry is below 3, one second apart.
        ConnectionTest()

        Dim strPath As String = ""
        Do

            Try
1:
                Dim ds As New DataSet
                Dim adp As New SqlDataAdapter
                Dim strCmd As String = "SELECT * FROM dbo.OfflineLocation WHERE LocationID= '{" & guidLocationID.ToString & "}'"
                adp.SelectCommand = New SqlCommand(strCmd, m_Connection)
                adp.Fill(ds)

                ' Only exactly one matching row builds a path; no row, or duplicate rows for the
                ' same GUID, leave strPath as "" and the loop still exits normally.
                If ds.Tables(0).Rows.Count = 1 Then
                    ' Worked example: DBFolderName "D:\Rec\", ArchiveFolderName "F1", server
                    ' "SRV1", card 2, channel 5, save name "A100" and mp3 give
                    ' "D:\Rec\F1\SRV1\card2channel5\A100.MP3". The first two parts are joined with
                    ' no separator, so DBFolderName must end in a backslash.
                    strPath = ds.Tables(0).Rows(0).Item("DBFolderName")
                    strPath += ds.Tables(0).Rows(0).Item("ArchiveFolderName")
                    strPath = strPath & "\" & strServerName
                    strPath = strPath & "\card" & ds.Tables(0).Rows(0).Item("CardNum").ToString
                    strPath = strPath & "channel" & ds.Tables(0).Rows(0).Item("ChannelNum").ToString
                    strPath = strPath & "\" & strSaveName
                    ' Both wav types get ".WAV", while tif and tls are returned without an
                    ' extension.
                    Select Case nFiletype
                        Case TFileType.wavAlaw_8000HZ
                            strPath = strPath & ".WAV"
                        Case TFileType.wav24_48000HZ
                            strPath = strPath & ".WAV"
                        Case TFileType.tif
                        Case TFileType.tls
                        Case TFileType.mp3
                            strPath = strPath & ".MP3"
                    End Select
                End If

                Exit Do

            Catch ex As Exception
                ' Continue Do makes a new DataSet and adapter and runs the query again. Once nTry
                ' reaches 3, the log line includes strPath as built so far, and that same value is
                ' what the function returns.
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    Continue Do
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in CNorvivexCo MakePath, : " & strPath & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in CNorvivexCo MakePath, : " & strPath & ex.Message)
                End If
                Exit Do
            End Try
        Loop

        ' nTry is reset whichever way the loop ended, so the next lookup on this instance starts
        ' from 0.
        Me.nTry = 0
        Return strPath
    End Function


    ' return channelid
    Public Function GetChannelIdNORDAREX(ByVal nCardID As Integer, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal sServername As String, ByVal nRecordServerID As Integer, ByRef strChannelName As String) As Integer
        ' Finds the channel row for a card and channel number and, when none exists, adds one and
        ' queries again. On a hit the ID is returned and the row's Name goes back through
        ' strChannelName. Starting with nTry at 0, up to four query-and-insert passes run;
        ' normally the second pass finds the row the first one added, and if none does, 0 is
        ' returned without any log line.
        ConnectionTest()
        Dim sCmd As String = " SELECT *  FROM OfflineChannel WHERE CardID=" & nCardID & " AND ChannelNum=" & nChannelNum
        Dim nChannelID As Integer
        Dim ds As DataSet
        Dim da As SqlDataAdapter

CHECK_IF_CONNECTION_BROKE:
        Try
            Do
1:
                ds = New DataSet
                da = New SqlDataAdapter
                da.SelectCommand = New SqlCommand(sCmd, m_Connection)
                da.Fill(ds)
                If Not ds Is Nothing Then
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then

                            nChannelID = ds.Tables(0).Rows(0).Item("ChannelID")
                            strChannelName = ds.Tables(0).Rows(0).Item("Name")

                            ' Exit Try leaves both the loop and the Try at once, landing on the
                            ' nTry reset and the return of nChannelID after End Try.
                            Exit Try
                        End If
                    End If
                End If

                Dim dvChan As New CChannel.CValue
                dvChan.nCardID = nCardID
                dvChan.nChannelNum = nChannelNum
                dvChan.nDeleteStars = TValidation.No
                ' Defaults differ from SetCards_Channels: FaxDecoding is Yes here, and
                ' FaxDetection and SilenceDetection are not set, so they keep the zero value of
                ' TValidation.
                dvChan.nFaxDecoding = TValidation.Yes
                dvChan.nMdcDetection = TValidation.No
                dvChan.nOutputFileType = TFileType.mp3
                dvChan.nRecordServerID = nRecordServerID
                dvChan.strCallCenterCo = ""
                ' Built without spaces around the numbers, e.g. server "SRV2", card 1, channel 7
                ' give "SRV2:Card1Channel7"; it reaches the caller through strChannelName once the
                ' next pass reads the row back.
                dvChan.strName = sServername & ":Card" & nCardNum.ToString & "Channel" & nChannelNum.ToString

                AddRowInChannel(dvChan)

                nTry = nTry + 1

            Loop Until nTry > 3
            Me.nTry = 0
            Return 0
        Catch ex As Exception

            ' A failed Fill jumps back to the label before the Try and starts the whole loop
            ' again, the pause and nTry step coming first.
            If Me.nTry < 3 Then
                Thread.Sleep(1000)
                Me.nTry = Me.nTry + 1
                GoTo CHECK_IF_CONNECTION_BROKE
            End If

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in GetChannelID ," & sCmd & " : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in GetChannelID ," & sCmd & " : " & ex.Message)
            End If

        End Try

        Me.nTry = 0
        Return nChannelID
    End Function


    ''' <summary>
    ''' Counts OfflineChannel rows for the card and returns True only when there are more than 25;
    ''' e.g. 30 rows give True and 25 give False. A NULL or missing result and any exception all
    ''' return False, so a database error looks the same as a card with few channels.
    ''' </summary>
    Public Function IsTHisCardIsE1(ByVal iCardId As Integer) As Boolean
        Try
            ConnectionTest()
            Dim i As Integer = 0

            Try
1:
                m_Command.Connection = m_Connection
                m_Command.CommandText = "Select Count(*) as M From OfflineChannel Where CardId = " & iCardId.ToString
                Dim oM As Object = m_Command.ExecuteScalar
                If IsDBNull(oM) OrElse oM Is Nothing Then
                    Return False
                End If

                If oM > 25 Then
                    Return True
                Else
                    Exit Try
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

        Return False
    End Function

    ' return recordServerId
    Public Function GetRecordServerIdNORDAREX(ByVal sServer As String) As Integer
        ' A Nothing name returns 0 before any query. The name is then upper-cased, stripped of
        ' spaces, Unicode-normalised and trimmed, so " srv 1 " becomes "SRV1"; ServerName in
        ' OfflineRecordServers has to hold names in that same form for the match to succeed.
        If sServer Is Nothing Then
            Return 0
        End If
        sServer = sServer.ToUpper.Replace(" ", "").Normalize.Trim

        Dim nRecordServerId As Integer
        Dim sCmd As String = " SELECT  ServerID FROM OfflineRecordServers WHERE ServerName=@ServerName"
        ConnectionTest()
        nRecordServerId = 0
        Do

            Try
1:
                m_Command.Connection = m_Connection
                m_Command.CommandText = sCmd
                m_Command.Parameters.Clear()
                ' The name goes in as a parameter, and Parameters is cleared before and after, so
                ' after a successful query m_Command carries no parameter into the next user of
                ' the shared command.
                m_Command.Parameters.AddWithValue("@ServerName", sServer)
                Dim o As Object = m_Command.ExecuteScalar
                m_Command.Parameters.Clear()

                If Not IsDBNull(o) AndAlso Not o Is Nothing Then
                    ' ServerID is returned straight from the Object ExecuteScalar gives; no row
                    ' gives Nothing and a NULL gives DBNull, and both return 0.
                    Return o
                Else
                    Return 0
                End If

            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in recordserver id," & sCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in recordserver id ," & sCmd & " : " & ex.Message)
                End If
                Exit Do
            End Try
' The label sits at the end of the loop body, so the GoTo in the Catch simply starts the next pass
' of the Do and runs the query again.
CHECK_IF_CONNECTION_BROKE:
        Loop

        ' Reached only after the retries are used up: the error has been logged and
        ' nRecordServerId is still 0.
        Me.nTry = 0
        Return nRecordServerId


    End Function

    Private Function ProcessCardFiles(ByVal SPath As String, ByRef v As CRecordServer.CValue) As Boolean
        ' Reads one card description file: the text of the first and second child of the
        ' document's first node give the card number and the channel count. The card number is
        ' taken as 0-based and raised by 1, so texts "0" and "30" mean card 1 with channels 1 to
        ' 30. An exception falls through the empty Catch, and the function then returns its
        ' default False.
        Try
            Dim xdoc As New Xml.XmlDocument
            xdoc.Load(SPath)
            Dim nCardNum As Integer
            Dim nChannelCount As Integer
            nCardNum = xdoc.FirstChild.ChildNodes(0).InnerText
            nChannelCount = xdoc.FirstChild.ChildNodes(1).InnerText
            nCardNum += 1
            Dim nCardID As Integer = GetCardIdNORDAREX(v.nServerID, nCardNum)
            If nCardID = 0 Then
                Return False
            End If
            Dim sChannelName As String = ""
            ' Channels are numbered from 1 to the count; the first 0 from GetChannelIdNORDAREX
            ' returns False and leaves the remaining channels of this file unchecked.
            For nChannelNum As Integer = 1 To nChannelCount
                If GetChannelIdNORDAREX(nCardID, nCardNum, nChannelNum, v.strServerName, v.nServerID, sChannelName) = 0 Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception

        End Try
    End Function

    Public Function CheckNORDAREXCards(ByRef rs As CNorvivexCo.CRecordServer.CValue) As Boolean

        Try
            ' "CardIntro" is appended directly, so strPath must end with a path separator. For
            ' example, "NORDAREX\" gives "NORDAREX\CardIntro".
            Dim sPath As String = rs.strPath + "CardIntro"
            ' A server set to connect by IP has its ServerIP passed to CRecorderServer.MakePath,
            ' any other setting its ServerName, each together with the CardIntro folder.
            If rs.iConnectionType = TConnectionType.byIP Then sPath = CRecorderServer.MakePath(rs.strServerIP, sPath) Else sPath = CRecorderServer.MakePath(rs.strServerName, sPath)

            ' CValue is a class, so setting nServerID here changes the very object the caller
            ' holds, including the one UpdateRecordServerList has already put in both global
            ' lists.
            If rs.nServerID = 0 Then
                rs.nServerID = GetRecordServerIdNORDAREX(rs.strServerName)
            End If

            ' A missing CardIntro folder returns False without looking at any file.
            If My.Computer.FileSystem.DirectoryExists(sPath) Then
                Dim sCardFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(sPath)
                For ni As Integer = 0 To sCardFiles.Count - 1

                    ' Each file's result is ignored, so one bad card file neither stops the others
                    ' nor changes the True returned when the folder exists.
                    ProcessCardFiles(sCardFiles(ni), rs)
                Next

            Else
                Return False
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in chec NORDAREX kcards :" & ex.Message)
            Return False
        End Try
        Return True
    End Function

    Public Function GetCardID(ByVal nRecordServerID As Integer, ByVal nCardNum As Integer) As Integer
        ' Returns the CardID for a server and card number. With no matching row, Rows(0) throws,
        ' which this loop treats like a failed query: with nTry at 0 on entry, three retries one
        ' second apart, then a logged error and 0, so a missing card costs about three seconds.
        ConnectionTest()
        Dim nCardID As Integer
        Dim sCmd As String = " SELECT *  FROM OfflineCard WHERE RecordServerID=" & nRecordServerID & " AND CardNum=" & nCardNum

        Do

            Try
1:
                Dim ds As New DataSet
                Dim da As New SqlDataAdapter
                da.SelectCommand = New SqlCommand(sCmd, m_Connection)
                da.Fill(ds)
                nCardID = ds.Tables(0).Rows(0).Item("CardID")
                Exit Do

            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in GetCardID ," & sCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in GetCardID ," & sCmd & " : " & ex.Message)
                End If
                Exit Do
            End Try

' The GoTo in the Catch lands here at the end of the loop body, so the next pass of the Do repeats
' the query.
CHECK_IF_CONNECTION_BROKE:
        Loop

        Me.nTry = 0
        Return nCardID
    End Function

    ' return channelId
    Public Function GetChannelId(ByVal nCardID As Integer, ByVal nChannelNum As Integer, ByRef strChannelName As String) As Integer
        ' Same pattern as GetCardID for a channel. strChannelName is written only when a row is
        ' found, so on a miss the caller keeps the value it passed in while 0 is returned after
        ' the retries.
        ConnectionTest()
        Dim nChannelID As Integer
        Dim sCmd As String = " SELECT *  FROM OfflineChannel WHERE CardID=" & nCardID & " AND ChannelNum=" & nChannelNum


        Do

            Try
1:
                Dim ds As New DataSet
                Dim da As New SqlDataAdapter
                da.SelectCommand = New SqlCommand(sCmd, m_Connection)
                da.Fill(ds)
                nChannelID = ds.Tables(0).Rows(0).Item("ChannelID")
                strChannelName = ds.Tables(0).Rows(0).Item("Name")
                Exit Do

            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in GetChannelID ," & sCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else : g_LogFile.AddLog("ex in GetChannelID ," & sCmd & " : " & ex.Message)
                End If
                Exit Do
            End Try

CHECK_IF_CONNECTION_BROKE:
        Loop

        Me.nTry = 0
        Return nChannelID
    End Function

    ' return cartableId
    Public Function GetCartableId(ByVal strDTMFCode As String) As String
        ' Maps a DTMF code to a SECURITYCARTABLE ID. An empty code returns "" at once, and a
        ' Nothing code throws at the Length check and ends in the Catch. Spaces, line feeds and
        ' carriage returns are removed first, so "12 3" followed by CR LF is looked up as "123".
        Try

            If strDTMFCode.Length = 0 Then
                Return ""
            End If

            ConnectionTest()
            strDTMFCode = strDTMFCode.Replace(" ", "").Replace(vbLf, "").Replace(vbCr, "")
            Dim oCartableID As Object
            Dim sCmd As String = "SELECT ID FROM SECURITYCARTABLE WHERE DTMFCODE  = @DTMFCode"
            m_Command.Connection = m_Connection
            m_Command.CommandText = sCmd
            m_Command.Parameters.Clear()
            m_Command.Parameters.AddWithValue("@DTMFCode", strDTMFCode)

            oCartableID = m_Command.ExecuteScalar
            m_Command.Parameters.Clear()
            ' No match returns ""; a match comes back wrapped in bars, e.g. ID 5 gives "|5|".
            If IsDBNull(oCartableID) OrElse oCartableID Is Nothing Then
                Return ""
            End If
            Return "|" & oCartableID.ToString & "|"
        Catch ex As Exception
            ' Errors are logged and also sent through g_TCPServer with "$" and CR LF after the
            ' message; the method then returns "".
            g_LogFile.AddLog(ex.Message & " in get cartableid")
            g_TCPServer.SendCommand(ex.Message & " in get cartableid$" & vbCrLf)
        End Try
        Return ""
    End Function

    ' return locationID
    Public Function GetLocationId(ByVal nServerID As Integer, ByVal nCard As Integer, ByVal nChannel As Integer, ByVal strArchive As String, ByVal strArchiveFolderName As String, ByVal nArchiveFolderID As Integer) As Guid
        ' Finds the location row for an archive folder, server, card and channel, or creates one
        ' with a new GUID. The filter iType <> 1 also leaves out rows whose iType is NULL, since a
        ' comparison with NULL is not true in SQL. Fill failures retry 500 ms apart, reading or
        ' inserting failures one second apart, and nTry is set back to 0 after every successful
        ' Fill.
        ConnectionTest()
        Dim strCmd As String = " SELECT *  FROM OfflineLocation WHERE iType <> 1 And ArchiveFolderID=" & nArchiveFolderID & " AND RecordServerID=" & nServerID & " AND CardNum=" & nCard & " AND ChannelNum=" & nChannel
        Dim guidLocationID As New Guid

        Try
            Do
1:
                Dim ds As New DataSet
                Dim dal As New SqlDataAdapter
                dal.SelectCommand = New SqlCommand(strCmd, m_Connection)
                Try
                    dal.Fill(ds)
                Catch ex As Exception
                    If Me.nTry < 3 Then
                        Thread.Sleep(500)
                        Me.nTry = Me.nTry + 1
                        Continue Do
                    End If

                    If Not ex.StackTrace Is Nothing Then
                        g_LogFile.AddLog("ex in GetCardID ," & strCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                    Else
                        g_LogFile.AddLog("ex in GetCardID ," & strCmd & " : " & ex.Message)
                    End If
                    Exit Do
                End Try
                Me.nTry = 0
                Try
                    If ds.Tables(0).Rows.Count = 0 Then
                        ' The new GUID is returned right after AddRowInLocation; the row is not
                        ' read back here.
                        guidLocationID = CreateGuid()

                        Dim dvLoc As New CLocation.CValue
                        dvLoc.guidLocationID = guidLocationID
                        dvLoc.strDBFolderName = strArchive
                        dvLoc.nArchiveFolderID = nArchiveFolderID
                        dvLoc.strArchiveFolderName = strArchiveFolderName
                        dvLoc.nRecordServerID = nServerID
                        dvLoc.nCardNum = nCard
                        dvLoc.nChannelNum = nChannel
                        AddRowInLocation(dvLoc)
                        Exit Do

                    End If

                    ' When several rows match, the first one returned is used.
                    guidLocationID = CType(ds.Tables(0).Rows(0).Item(CLocation.CFeildName.fLocationID), Guid)
                    Exit Do
                Catch ex As Exception
                    If Me.nTry < 3 Then
                        Thread.Sleep(1000)
                        Me.nTry = Me.nTry + 1
                        Continue Do
                    End If

                    If Not ex.StackTrace Is Nothing Then
                        g_LogFile.AddLog("ex in GetLocationID : " & ex.StackTrace & " **** " & ex.Message)
                    Else
                        g_LogFile.AddLog("ex in GetLocationID : " & ex.Message)
                    End If
                    Exit Do
                End Try
            Loop
        Catch ex As Exception

        End Try

        ' If every Fill failed, the loop was left by Exit Do and guidLocationID still holds the
        ' value it was declared with.
        Me.nTry = 0
        Return guidLocationID

    End Function

    'Return last archiveInfo
    Public Function GetLastArchiveInfo(ByRef v As CArchiveInfo.CValue) As Boolean
        ' Fills v from a folder row still open for use, with IsFull, IsDelete and IsArchive all 0.
        ' With several such rows the last one of the result is used, the query having no ORDER BY.
        ' No row returns False and leaves v untouched.
        ConnectionTest()
        Dim strCmd As String = "SELECT * FROM OfflineArchiveInfo WHERE IsFull=0 AND IsDelete=0 AND IsArchive=0"
        Do
            Try
1:
                Dim ds As New DataSet
                Dim dal As New SqlDataAdapter(strCmd, m_Connection)
                dal.Fill(ds)

                If ds.Tables(0).Rows.Count <> 0 Then
                    v.nID = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.fID)
                    v.nFolderSize = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.ffolderSize)
                    v.nIsArchive = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.fIsArchive)
                    v.nIsDelete = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.fIsDelete)
                    v.nIsFull = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.fIsFull)
                    v.strFolderName = ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item(CArchiveInfo.CFeildName.fFolderName)
                    Me.nTry = 0
                    Return True
                Else
                    Me.nTry = 0
                    Return False
                End If

            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in GetLastArchiveInfo ," & strCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in GetLastArchiveInfo ," & strCmd & " : " & ex.Message)
                End If
                Me.nTry = 0
                Return False
            End Try

' GoTo target at the end of the loop body; jumping here starts the next pass and repeats the
' query.
CHECK_IF_CONNECTION_BROKE:
        Loop

    End Function

    'Return first archiveIfo
    Public Function GetFirstArchiveFolderID() As Integer

        ' Returns the first column of the single row the query yields. When no row comes back, or
        ' the retries are used up, the loop exits without a Return, and the caller gets the
        ' Integer default 0.
        ConnectionTest()
        Dim strCmd As String = " SELECT TOP 1ID FROM OfflineArchiveInfo"
        Do
1:
            Dim ds As New DataSet
            Dim dal As New SqlDataAdapter(strCmd, m_Connection)

            Try
                dal.Fill(ds)

                If ds.Tables(0).Rows.Count = 1 Then
                    Return ds.Tables(0).Rows(0).Item(0)
                End If

            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in GetFirstArchiveInfo ," & strCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in GetFirstArchiveInfo ," & strCmd & " : " & ex.Message)
                End If
            End Try
            Exit Do
CHECK_IF_CONNECTION_BROKE:
        Loop

    End Function

    Public Function GetLocationWithSpecifedArchiveFolder(ByVal nID As Integer) As DataSet
        ' Returns every OfflineLocation row in one archive folder. A new DataSet is made per
        ' attempt, so after the last failed retry the method returns the DataSet of that attempt
        ' rather than Nothing, which a caller cannot tell from a folder with no locations.
        ConnectionTest()
        Dim strCmd As String = "SELECT * FROM OfflineLocation WHERE ArchiveFolderID=" & nID
        Dim ds As DataSet
        Do
1:
            ds = New DataSet
            Dim dal As New SqlDataAdapter(strCmd, m_Connection)

            Try
                dal.Fill(ds)
                Exit Do
            Catch ex As Exception
                If Me.nTry < 3 Then
                    Thread.Sleep(1000)
                    Me.nTry = Me.nTry + 1
                    GoTo CHECK_IF_CONNECTION_BROKE
                End If

                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in GetLocationWithSpecifedArchiveFolder ," & strCmd & " : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in GetLocationWithSpecifedArchiveFolder ," & strCmd & " : " & ex.Message)
                End If
                Exit Do
            End Try

CHECK_IF_CONNECTION_BROKE:
        Loop

        Return ds

    End Function

    ' Update records info in Database
    Public Sub UpdateRecordServerList()
        ' Rebuilds the in-memory server lists from OfflineRecordServers, then checks the card
        ' folders of NORDAREX servers. The mutex is released in Finally, so it is freed even when
        ' a row fails to convert; the finder is re-enabled afterwards, outside the mutex.
        Try
            ' get New recordServerList
            g_mutexRecordServerList.WaitOne()
            ' The shared list is rebuilt while g_mutexRecordServerList is held, and the NORDAREX card
            ' scan below also runs under it.
            g_RecordServerList.Clear()

            ' GetTable is given the server table name and an empty second argument; each row of
            ' its first table becomes one CValue below.
            Dim ds As DataSet = GetTable(CRecordServer.tName, "")
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim cv As New CRecordServer.CValue
                ' ServerID, OfflineProcessShare, IsActive, Password, ServerName and UserName are
                ' converted without a NULL check. Password is a nullable column, and a NULL there
                ' cannot be converted to String, so such a row ends the loop in the Catch with
                ' only the servers read before it in the list.
                cv.nServerID = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fServerID)
                cv.nOfflineProcessShare = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fOfflineProcessShare)
                cv.nIsActive = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fIsActive)
                cv.strPassword = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fPassword)
                cv.strServerName = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fServerName)
                cv.strUserName = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fUserName)

                ' iType, NORDAREXPath, ServerIP and iConnectionType are NULL-able columns. NULL maps to
                ' "" or to the same defaults a new CValue starts with.
                If IsDBNull(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fiType)) Then
                    cv.iType = TRecorderServerType.NorvivexVAS
                Else
                    cv.iType = CType(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fiType), TRecorderServerType)
                End If

                If IsDBNull(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fNORDAREXPath)) Then
                    cv.strPath = ""
                Else
                    cv.strPath = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fNORDAREXPath)
                End If

                If IsDBNull(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fServerIP)) Then
                    cv.strServerIP = ""
                Else
                    cv.strServerIP = ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fServerIP)
                End If

                If IsDBNull(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fiConnectionType)) Then
                    cv.iConnectionType = TConnectionType.byDefault
                Else
                    cv.iConnectionType = CType(ds.Tables(0).Rows(i).Item(CRecordServer.CFeildName.fiConnectionType), TConnectionType)
                End If

                ' The same CValue object goes into both global lists, so a change made through one
                ' list, such as the server ID CheckNORDAREXCards may set, shows through the other.
                g_RecordServerList.Add(cv)
                g_NORDAREXServerList.Add(cv)

                ' Only NORDAREX servers not disabled by the user are scanned. A server whose CardIntro
                ' folder is found is marked AfterProcess.
                If cv.iType = TRecorderServerType.NORDAREX Then
                    If Not (cv.nIsActive = TRecordServerIsActiveInfo.DisableByUser) Then
                        If CheckNORDAREXCards(cv) Then
                            ' SetValue is given the server table, its ServerID column, the ID, the
                            ' IsActive column and AfterProcess; the stored row changes, while
                            ' cv.nIsActive in the lists keeps the value read above.
                            SetValue(CRecordServer.tName, CRecordServer.CFeildName.fServerID, cv.nServerID, CRecordServer.CFeildName.fIsActive, TRecordServerIsActiveInfo.AfterProcess)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in UpdateRecordServerList : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in UpdateRecordServerList : " & ex.Message)
            End If
        Finally
            g_mutexRecordServerList.ReleaseMutex()
        End Try

        Try
            ' The NORDAREX finder is re-enabled even when the refresh above failed. If it was never
            ' created, the error is ignored.
            m_FindTHWs.Enable = True
        Catch ex As Exception

        End Try

    End Sub

#Region "Create Required Table For Offline Database"

    ''' <summary>
    ''' Runs every table step in a fixed order. The base tables come first and TablesKey follows
    ''' them, because its keys need those tables; CheckOfflineBlackList and CheckOfflineFax follow
    ''' CreateSecurityTables, which creates the SecurityCartable table they insert into. Most steps
    ''' catch their own errors, so one failing table does not stop the rest; an exception that does
    ''' escape skips every later step and is logged once.
    ''' </summary>
    Private Sub CreateTables()
        Try

            CreateArchiveInfo()
            CreateCallInfo()
            CreateCard()
            CreateChannel()
            CreateFax()
            CreateGeneralSetting()
            CreateLocatin()
            CreateLog()
            CreateRecordServers()

            ' set keys
            TablesKey()
            ' The billing and security tables get their keys inside their own Create methods, not
            ' from TablesKey.
            CreateBillingTables()
            CreateSecurityTables()
            CreateServiceScheduler()
            CreateService()
            CreateCartabl()
            CreateBlackList()
            CheckOfflineBlackList()
            CheckOfflineFax()
            CreateUser()
            CreatetbltblPlayLog()
            CreatetblSecurityObjects()
            g_LogFile.AddLog("Create tables.")

        Catch ex As Exception
            g_LogFile.AddLog("ex in Create tables : " & ex.Message)
        End Try
    End Sub

    Private Function CreateArchiveInfo() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        ' Creates OfflineArchiveInfo behind an IF NOT EXISTS test on sysobjects. A failure is
        ' logged and reported as False, a result CreateTables does not look at.
        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineArchiveInfo]') and " & _
                        "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineArchiveInfo] (" & _
                        "[ID]          [int] IDENTITY (1, 1)                   NOT NULL ," & _
                        "[FolderName]  [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL ," & _
                        "[FolderSize]  [bigint]                                NOT NULL ," & _
                        "[IsArchive]   [bit]                                   NOT NULL ," & _
                        "[IsFull]      [bit]                                   NOT NULL ," & _
                        "[IsDelete]    [int]                                   NOT NULL  ) ON [PRIMARY]"
        cm.Connection = m_Connection

        Try
            cm.ExecuteNonQuery()
            cm.Dispose()
            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateArchiveInfo tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateArchiveInfo tbl : " & ex.Message)
            End If

            Return False
        End Try

    End Function

    Private Function CreateCallInfo() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' A plain CREATE with no existence test: on a new database it builds the full table
            ' and returns True without running the ALTERs. When the table already exists the
            ' CREATE fails, and the Catch below upgrades that table instead, which also returns
            ' True.
            cm.CommandText = "CREATE TABLE [dbo].[OfflineCallInfo] (" & _
            "[CallID]                      [uniqueidentifier]                   NOT NULL ," & _
            "[Row]                         [int] IDENTITY (1, 1)                NOT NULL ," & _
            "[RecordServerID]              [int]                                NOT NULL ," & _
            "[CardID]                      [int]                                NOT NULL ," & _
            "[ChannelID]                   [int]                                NOT NULL ," & _
            "[LocationID]                  [uniqueidentifier]                   NOT NULL ," & _
            "[FileName]                    [nvarchar] (60) COLLATE Arabic_CI_AS NOT NULL ," & _
            "[SaveType]                    [int]                                NOT NULL ," & _
            "[StartSaveDatePersian]        [int]                                NOT NULL ," & _
            "[StartSaveDataGregorian]      [int]                                NOT NULL ," & _
            "[StartSaveTime]               [int]                                NOT NULL ," & _
            "[PersianStartSaveDateTime]    [bigint]                             NOT NULL ," & _
            "[GregorianStartSaveDateTime]  [bigint]                             NOT NULL ," & _
            "[WeekDay]                     [smallint]                           NOT NULL ," & _
            "[StartSaveMode]               [smallint]                           NOT NULL ," & _
            "[EndSaveMode]                 [smallint]                           NOT NULL ," & _
            "[RingCount]                   [smallint]                               NULL ," & _
            "[Duration]                    [int]                                NOT NULL ," & _
            "[CallType]                    [int]                                NOT NULL ," & _
            "[FilesCount]                  [smallint]                           NOT NULL ," & _
            "[CallNumbers]                 [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[CallerID]                    [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[CallCenterSubscriber]        [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[OfflineTone]                 [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[OfflineCid]                  [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[CallCenterTone]              [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[CallCenterCid]               [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[Mdc]                         [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[CallerIDType]                [smallint]                           NOT NULL ," & _
            "[Played]                      [smallint]                           NOT NULL ," & _
            "[PlayLock]                    [smallint]                           NOT NULL ," & _
            "[CartablID]                   [int]                                    NULL ," & _
            "[SecurityCartablID]           [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[FaxID]                       [uniqueidentifier]                       NULL ," & _
            "[IsDeleted]                   [smallint]                           NOT NULL ," & _
            "[IsProcessed]                 [smallint]                               NULL ," & _
            "[IsArchived]                  [smallint]                           NOT NULL ," & _
            "[PalsNumber]                  [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[PRICallerID]                 [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[PRINumber]                   [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[PRISubscriber]               [nvarchar] (50) COLLATE Arabic_CI_AS     NULL ," & _
            "[PhoneBookID]                 [int]                                    NULL ," & _
            "[PhoneBookName]               [nvarchar] (100) COLLATE Arabic_CI_AS    NULL ," & _
            "[PhoneBookPercent]            [int]                                    NULL ," & _
            "[Comment]                     [nvarchar] (500) COLLATE Arabic_CI_AS    NULL ," & _
             " [Refrence]                    [nvarchar] (50)                          NULL " & _
            " ) ON [PRIMARY]"

            cm.Connection = m_Connection
            Try
                cm.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                cm.Dispose()
                If Not ex.StackTrace Is Nothing Then
                    g_LogFile.AddLog("ex in CreateCallInfo tbl : " & ex.StackTrace & " **** " & ex.Message)
                Else
                    g_LogFile.AddLog("ex in CraeteCallInfo tbl : " & ex.Message)
                End If

                ' Each ALTER has its own empty Catch, so one that fails because the column is
                ' already there, or for any other reason, does not stop the next.
                cm.CommandText = "ALTER TABLE OfflineCallInfo ADD SecurityCartablID [nvarchar] (50) COLLATE Arabic_CI_AS  NULL "
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try

                ' Lets FaxID hold NULL, as the CREATE above declares it, on an existing table
                ' where it does not.
                cm.CommandText = "ALTER TABLE OfflineCallInfo ALTER COLUMN FaxID [uniqueidentifier]   NULL"
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try


                cm.CommandText = "ALTER TABLE OfflineCallInfo ADD PhoneBookPercent [int] NULL"
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try

                ' Added as NULL although the CREATE declares CardID and Row NOT NULL; adding a NOT
                ' NULL column without a default fails on a table that already has rows.
                cm.CommandText = "ALTER TABLE OfflineCallInfo ADD CardID [int] NULL "
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try

                cm.CommandText = "ALTER TABLE OfflineCallInfo ADD Row [int]   NULL "
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try

                cm.CommandText = "ALTER TABLE OfflineCallInfo ADD Refrence [nvarchar](50)   NULL "
                Try
                    cm.ExecuteNonQuery()
                Catch exp As Exception

                End Try

                cm.Dispose()
                Return True
            End Try
        Catch ex As Exception

        End Try

        Return False

    End Function

    Private Function CreateCard() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' Creates OfflineCard behind the sysobjects test. Its iActive column is nullable and
            ' has no constant in CCard.CFeildName.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineCard]') and " & _
                    "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineCard] (" & _
                                     "[CardID]          [int] IDENTITY (1, 1)                 NOT NULL ," & _
                                     "[RecordServerID]  [int]                                 NOT NULL ," & _
                                     "[CardNum]         [int]                                 NOT NULL ," & _
                                     "[iActive]         [int]                                  NULL ," & _
                                     "[Name]            [varchar] (100) COLLATE Arabic_CI_AS  NOT NULL  ) ON [PRIMARY]"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateCard tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CreateCard tbl : " & ex.Message)
            End If
            Return False
        End Try

    End Function

    Private Function CreateChannel() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' The CREATE's own failure is swallowed, then SaveMode is added for tables that lack
            ' it, so this returns True whether the table was created, upgraded or already had
            ' every column.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineChannel]') and " & _
                       "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineChannel] (" & _
                                        "[ChannelID]           [int] IDENTITY (1, 1)                   NOT NULL ," & _
                                        "[RecordServerID]      [int]                                   NOT NULL ," & _
                                        "[CardID]              [int]                                   NOT NULL ," & _
                                        "[ChannelNum]          [int]                                   NOT NULL ," & _
                                        "[Name]                [varchar] (100) COLLATE Arabic_CI_AS    NOT NULL ," & _
                                        "[CallCenterCo]        [varchar] (50) COLLATE Arabic_CI_AS         NULL ," & _
                                        "[FaxDetection]        [bit]                                   NOT NULL ," & _
                                        "[FaxDecoding]         [bit]                                   NOT NULL ," & _
                                        "[OutputFileType]      [int]                                   NOT NULL ," & _
                                        "[MdcDetection]        [bit]                                   NOT NULL ," & _
                                        "[SilenceDetection]    [bit]                                   NOT NULL ," & _
                                        "[DeleteStars]         [bit]                                   NOT NULL , " & _
                                        "[SaveMode]           [varchar] (50) COLLATE Arabic_CI_AS         NULL ," & _
                                        "[chComment]          [varchar] (50) COLLATE Arabic_CI_AS         NULL " & _
                                         " ) ON [PRIMARY]"

            cm.Connection = m_Connection
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.CommandText = "ALTER TABLE offlineChannel ADD SaveMode [varchar](50) COLLATE Arabic_CI_AS NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.Dispose()
            Return True
        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateChannel tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in CreateChannel tbl : " & ex.Message)
            End If

            cm.Dispose()
            Return False
        End Try

    End Function

    Private Function CreateRecordServers() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' Creates OfflineRecordServers, then adds one by one the nullable columns that
            ' UpdateRecordServerList reads with IsDBNull checks; each ALTER's error is ignored
            ' when the column already exists.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineRecordServers]') and " & _
            "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineRecordServers] (" & _
                                           "[ServerID]            [int] IDENTITY (1, 1)                   NOT NULL ," & _
                                           "[ServerName]          [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL ," & _
                                           "[ServerIP]            [nvarchar] (50) COLLATE Arabic_CI_AS    NULL ," & _
                                           "[UserName] [nvarchar] (50) COLLATE Arabic_CI_AS               NOT NULL ," & _
                                           "[Password] [nvarchar] (50) COLLATE Arabic_CI_AS                   NULL ," & _
                                           "[OfflineProcessShare] [int]                                   NOT NULL ," & _
                                           "[IsActive]            [smallint]                              NOT NULL ," & _
                                           "[iType]               [smallint]                                  NULL ," & _
                                           "[iConnectionType]     [smallint]                                  NULL ," & _
                                           "[NORDAREXPath] [nvarchar]  (256) COLLATE Arabic_CI_AS                  NULL" & _
                                            ") ON [PRIMARY]"
            cm.Connection = m_Connection

            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception
            End Try

            cm.CommandText = "ALTER TABLE OfflineRecordServers ADD iType [smallint] NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.CommandText = "ALTER TABLE OfflineRecordServers ADD iConnectionType [smallint] NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.CommandText = "ALTER TABLE OfflineRecordServers ADD NORDAREXPath [nvarchar]  (256) COLLATE Arabic_CI_AS  NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.CommandText = "ALTER TABLE OfflineRecordServers ADD ServerIP [nvarchar]  (256) COLLATE Arabic_CI_AS  NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            ' Returns True whenever setting up the command did not throw; the results of the
            ' CREATE and of the ALTERs do not change it.
            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateRecordServers tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CraeteRecordServers tbl : " & ex.Message)
            End If

            Return False
        End Try

    End Function

    Private Function CreateLocatin() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand
        Try
            ' The table the client's lists join, where AddRowInLocation files each location's folder (as 017 makes it).
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflinePath]') and " & _
                             "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflinePath] ( [TF_Id] [uniqueidentifier] NOT NULL ," & _
                             " [Path] [nvarchar] (260) NOT NULL , [Type] [int] NULL , [GeneralSettingPointer] [uniqueidentifier] NULL ) ON [PRIMARY]"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            ' Runs only if the OfflinePath CREATE above did not throw, because both share this
            ' Try; a failure there skips OfflineLocation and returns False.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineLocation]') and " & _
                             "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineLocation] (" & _
                              "[LocationID]          [uniqueidentifier]                      NOT NULL ," & _
                             "[DBFolderName]        [varchar] (100) COLLATE Arabic_CI_AS    NOT NULL ," & _
                             "[ArchiveFolderID]     [int]                                   NOT NULL ," & _
                             "[ArchiveFolderName]   [varchar] (100) COLLATE Arabic_CI_AS    NOT NULL ," & _
                             "[RecordServerID]      [int]                                   NOT NULL ," & _
                             "[CardNum]             [int]                                   NOT NULL ," & _
                             "[ChannelNum]          [int]                                   NOT NULL ," & _
                             "[iType]               [int]                                   NULL  ) ON [PRIMARY]"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            Try
                ' Adds the nullable iType column to an OfflineLocation table made without it;
                ' GetLocationId filters on this column.
                cm.CommandText = "Alter table OfflineLocation Add iType int null"
                cm.Connection = m_Connection
                cm.ExecuteNonQuery()

                cm.Dispose()
            Catch exp As Exception

            End Try

            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateLocation tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateLocation tbl : " & ex.Message)
            End If

            Return False
        End Try
    End Function

    Private Function CreateCartabl() As Boolean

        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' Creates OfflineCartable, whose rows link a CallId to a CartableId with optional user
            ' and edit-date text. There is no existence test, so when the table is already there
            ' the CREATE fails, is logged and returns False.
            cm.CommandText = "CREATE TABLE [dbo].[OfflineCartable](" & _
       " [iId] [int] IDENTITY(1,1) NOT NULL," & _
       " [CallId] [uniqueidentifier] NOT NULL," & _
       " [CartableId] [int] NOT NULL," & _
       " [iUserId] [int]  NULL," & _
       " [chCreateDate] [nvarchar](50) NULL," & _
       " [chEditDate] [nvarchar](50) NULL," & _
       " ) ON [PRIMARY]"

            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            Return True
        Catch ex As Exception

            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateCartabl tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateCartabl tbl : " & ex.Message)
            End If

            cm.Dispose()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Encodes the text with Windows code page 1256 and decodes those bytes as UTF-8, which undoes
    ''' text whose UTF-8 bytes were read as code page 1256. SetUTF8 below does the reverse. ASCII
    ''' text is unchanged by either, e.g. "abc" stays "abc", as both encodings use the same single
    ''' bytes for it.
    ''' </summary>
    Public Function GetUTF8(ByVal wa As String) As String
        Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim encoding2 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1256)
        Dim unicodeBytes As Byte() = encoding2.GetBytes(wa)
        Return encoding.GetString(unicodeBytes)

    End Function
    ''' <summary>
    ''' Encodes as UTF-8 and reads those bytes as code page 1256, so each non-ASCII character
    ''' becomes two or more characters; GetUTF8 turns such text back.
    ''' </summary>
    Public Function SetUTF8(ByVal wa As String) As String
        Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim encoding2 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1256)
        Dim unicodeBytes As Byte() = encoding.GetBytes(wa)
        Return encoding2.GetString(unicodeBytes)

    End Function

    Private Function CheckOfflineBlackList() As Boolean

        ConnectionTest()
        Dim cm As New SqlCommand
        Try
            ' Looks for a SecurityCartable row named 'BlackList' and inserts one, marked editable,
            ' only when none is found, so calling this on every start does not add a second one.
            cm.CommandText = "select  Id From  [dbo].[SecurityCartable] Where CartableName = 'BlackList'"
            cm.Connection = m_Connection
            Dim oId As Object = cm.ExecuteScalar
            If IsDBNull(oId) OrElse oId Is Nothing Then
                cm.CommandText = "Insert into [dbo].[SecurityCartable] (CartableName, CartableColor, Comment,Editable) " & _
                "Values  ('BlackList' ,'#0000', 'Build in Cartable by OfflineProcess service',1)  "
                cm.ExecuteNonQuery()

            End If

            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in Add blacklist Cartable: " & ex.Message)
            Return False
        End Try

    End Function

    Private Function CheckOfflineFax() As Boolean

        ConnectionTest()
        Dim cm As New SqlCommand
        Try
            ' Same check-then-insert as CheckOfflineBlackList, for the 'Fax' cartable with colour
            ' '#0000FF'.
            cm.CommandText = "select  Id From  [dbo].[SecurityCartable] Where CartableName = 'Fax'"
            cm.Connection = m_Connection
            Dim oId As Object = cm.ExecuteScalar
            If IsDBNull(oId) OrElse oId Is Nothing Then
                cm.CommandText = "Insert into [dbo].[SecurityCartable] (CartableName, CartableColor, Comment,Editable) " & _
                "Values  ('Fax' ,'#0000FF', 'Build in Cartable by OfflineProcess service',1)  "
                cm.ExecuteNonQuery()

            End If

            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in Add blacklist Cartable: " & ex.Message)
            Return False
        End Try

    End Function

    Private Function CreateBlackList() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand
        Try
            'ID not null , CartableId int not null , Number nvarchar 50 , pcetage int  , userId  int not null
            cm.CommandText = "CREATE TABLE [dbo].[OfflineBlackList](" & _
                " [iId] [int] IDENTITY(1,1) NOT NULL," & _
                " [iCartableId] [int] NOT NULL," & _
                " [chNum] [nvarchar](50) NOT NULL," & _
                " [chDes] [ntext] NULL," & _
                " [iPercent] [int] NULL," & _
                " [iUserId] [int] NOT NULL," & _
                " [chLastEditTime] [nvarchar](50) NOT NULL," & _
                " [chCreateTime] [nvarchar](50) NOT NULL " & _
                ") ON [PRIMARY] "
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
        Catch ex As Exception
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateCartabl tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateCartabl tbl : " & ex.Message)
            End If
            cm.Dispose()
        End Try


        Try
            cm.CommandText = "ALTER TABLE [dbo].[OfflineBlackList] ADD " & _
               "[iCartableId] [int]  NULL "
            cm.ExecuteNonQuery()
        Catch ex As Exception
        End Try

        ' The result depends only on this last ALTER: True when iPercent was missing and could be
        ' added, False when it already exists, which includes right after the CREATE above made
        ' it.
        Try
            cm.CommandText = "ALTER TABLE [dbo].[OfflineBlackList] ADD " & _
              "[iPercent] [int]  NULL "
            cm.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function CreateFax() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' Plain CREATE: True only when the table is new. Otherwise the Catch adds PageNo as a
            ' nullable int, ignoring a failure when it is already there, logs the CREATE error and
            ' returns False.
            cm.CommandText = "CREATE TABLE [dbo].[OfflineFax] (" & _
                                             "[FaxID]           [uniqueidentifier]                      NOT NULL ," & _
                                             "[Result]          [smallint]                              NOT NULL ," & _
                                             "[PageNo]          [smallint]                                  NULL ," & _
                                             "[Description]     [nvarchar] (255) COLLATE Arabic_CI_AS       NULL ," & _
                                             "[TiffLocationID]  [uniqueidentifier]                          NULL ," & _
                                             "[TiffName]        [varchar] (100) COLLATE Arabic_CI_AS        NULL  ) ON [PRIMARY]"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            cm.Dispose()
            Return True
        Catch ex As Exception
            cm.CommandText = "ALTER TABLE OfflineFax ADD  PageNo [int] NULL"
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateFax tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateFax tbl : " & ex.Message)
            End If

            Return False
        End Try
    End Function

    Private Function CreateGeneralSetting() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            ' Plain CREATE. On success the default row is added at once; on failure the Catch
            ' treats the table as existing and adds the later columns, each in its own Try.
            cm.CommandText = "CREATE TABLE [dbo].[OfflineGeneralSetting](" & _
                             "[ID]                   [int] IDENTITY (1, 1)                   NOT NULL ," & _
                             "[Version]              [smallint]                              NOT NULL ," & _
                             "[ModeUse]              [smallint]                              NOT NULL ," & _
                             "[ArchivePath]          [nvarchar] (200) COLLATE Arabic_CI_AS   NOT NULL ," & _
                             "[bCD]                  [bit]                                   NOT NULL ," & _
                             "[ArchiveSize]          [bigint]                                NOT NULL ," & _
                             "[LogFileOption]        [smallint]                              NOT NULL ," & _
                             "[WithAccess]           [bit]                                   NOT NULL ," & _
                             "[WithPlayer]           [bit]                                   NOT NULL ," & _
                             "[CodeMp3]              [bit]                                   NOT NULL ," & _
                             "[LanguageSelection]    [smallint]                              NOT NULL ," & _
                             "[DeleteMinCall]        [smallint]                              NOT NULL ," & _
                             "[HasLog]               [bit]                                   NOT NULL ," & _
                             "[BackUpTime]           [int]                                   NOT NULL ," & _
                             "[MaxSqlRow]            [bigint]                                NULL ," & _
                             "[ServerName]           [nvarchar] (50) COLLATE Arabic_CI_AS    NULL ," & _
                             "[ServerIP]             [nvarchar] (50) COLLATE Arabic_CI_AS    NULL ," & _
                             "[UserName] [nvarchar]  (50) COLLATE Arabic_CI_AS               NULL ," & _
                             "[Password] [nvarchar]  (50) COLLATE Arabic_CI_AS               NULL ," & _
                             "[bUseIP]   [bit]                                               NULL ," & _
                             "[bSaveGdate] [bit]                                             NULL ," & _
                             "[RecordDayCount]  [int]                                        NULL ) ON [PRIMARY]"

            cm.Connection = m_Connection
            Try
                cm.ExecuteNonQuery()
                SetDefGeneralSetting()

            Catch exc As Exception
                ' MaxSqlRow is added NOT NULL with a DEFAULT, which SQL Server writes into the
                ' rows already in the table; without the default the ADD would fail on a table
                ' with rows.
                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD MaxSqlRow [bigint] NOT NULL " & _
                            "CONSTRAINT [DF_OfflineGeneralSetting_MaxSqlRow] DEFAULT (4000000)"
                Try
                    cm.ExecuteNonQuery()
                    ' Runs only when that ALTER succeeded, so an existing settings table that
                    ' gains MaxSqlRow here also receives another default row.
                    SetDefGeneralSetting()
                Catch exp As Exception

                End Try


                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [ServerName] [nvarchar] (50) COLLATE Arabic_CI_AS    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try

                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [ServerIP] [nvarchar] (50) COLLATE Arabic_CI_AS    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try

                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [UserName] [nvarchar] (50) COLLATE Arabic_CI_AS    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try
                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [Password] [nvarchar] (50) COLLATE Arabic_CI_AS    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try
                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [bUseIP] bit    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try
                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [bSaveGdate] bit    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try
                cm.CommandText = "ALTER TABLE OfflineGeneralSetting ADD [RecordDayCount] int    NULL"
                Try
                    cm.ExecuteNonQuery()

                Catch exp As Exception

                End Try


            End Try
            cm.Dispose()

            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateGeneralSetting tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateGeneralSetting tbl : " & ex.Message)
            End If
            Return False
        End Try
    End Function

    Private Function CreateLog() As Boolean
        ConnectionTest()

        Dim cm As New SqlCommand

        Try
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineLogEvent]') and " & _
                             "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineLogEvent](" & _
                              "[ID]           [int] IDENTITY (1, 1)                   NOT NULL ," & _
                             "[Version]      [smallint]                              NOT NULL ," & _
                             "[ProgramName]  [int]                                   NOT NULL ," & _
                             "[LogDate]      [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL ," & _
                             "[LogTime]      [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL ," & _
                             "[LogOption]    [int]                                   NOT NULL ," & _
                             "[LogEvent]     [nvarchar] (500) COLLATE Arabic_CI_AS   NOT NULL  ) ON [PRIMARY]"
            cm.Connection = m_Connection
            cm.ExecuteNonQuery()
            cm.Dispose()
            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in CreateLog tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in CreateLog tbl : " & ex.Message)
            End If

            Return False

        End Try
    End Function

    ' Set primary key 
    Private Function TablesKey() As Boolean
        ConnectionTest()

        Try
            ' One command runs every constraint; each ALTER has its own empty Catch, so a
            ' constraint that already exists, a missing table, or rows that break it only skip
            ' that step. The primary keys come first because each foreign key below references one
            ' of them.
            Dim cm As New SqlCommand
            cm.Connection = m_Connection

            ' Add ID field as primary key in ArchiveInfo table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineArchiveInfo] ADD " & _
                             " CONSTRAINT [PK_OfflineArchiveInfo] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [ID] " & _
                             ")  ON [PRIMARY] "

            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            ' Add CallID as primary key in CallInfo table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [PK_OfflineCallInfo] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [CallID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            ' Add CardID as primary key in Card talbe
            cm.CommandText = " ALTER TABLE [dbo].[OfflineCard] ADD " & _
                             " CONSTRAINT [PK_OfflineCard] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [CardID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' The CartablID foreign key of OfflineCallInfo, added further down, needs this primary
            ' key on OfflineCartabl.
            cm.CommandText = " ALTER TABLE [dbo].[OfflineCartabl] ADD " & _
                             " CONSTRAINT [PK_OfflineCartabl] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "        [CartablID]  " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Add ChannelID as primary key in Channel talbe   
            cm.CommandText = " ALTER TABLE [dbo].[OfflineChannel] ADD " & _
                             " CONSTRAINT [PK_OfflineChannel] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [ChannelID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Add FaxID as primary key in Fax table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineFax] ADD " & _
                             " CONSTRAINT [PK_OfflineFax] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [FaxID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Add ID as primary key in GeneralSetting talbe
            cm.CommandText = " ALTER TABLE [dbo].[OfflineGeneralSetting] ADD " & _
                             " CONSTRAINT [DF_OfflineGeneralSetting_MaxSqlRow] DEFAULT (4000000) FOR [MaxSqlRow], " & _
                             "CONSTRAINT [PK_OfflineGeneralSetting] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [ID] " & _
                             ")  ON [PRIMARY] "
            ' The DEFAULT and the primary key are in one ALTER statement, so they succeed or fail
            ' together: when either constraint is already present, neither is added here.
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Add LocationID as primary key in Location talbe
            cm.CommandText = " ALTER TABLE [dbo].[OfflineLocation] ADD " & _
                             " CONSTRAINT [PK_OfflineLocation] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [LocationID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try


            ' Add ID as primary key in Log talbe
            cm.CommandText = " ALTER TABLE [dbo].[OfflineLogEvent] ADD " & _
                             " CONSTRAINT [PK_OfflineLogEvent] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [ID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            'Add ServerID as primary key in RecordServers table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineRecordServers] ADD " & _
                             " CONSTRAINT [PK_OfflineRecordServers] PRIMARY KEY  CLUSTERED " & _
                             " (" & _
                             "       [ServerID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try


            ' Foreign Key in CallInfo Table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineCard] FOREIGN KEY " & _
                             " (" & _
                             "       [CardID] " & _
                             ") REFERENCES [dbo].[OfflineCard] " & _
                             "(" & _
                             "       [CardID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineCartabl] FOREIGN KEY " & _
                             " (" & _
                             "       [CartablID] " & _
                             ") REFERENCES [dbo].[OfflineCartabl] " & _
                             "(" & _
                             "       [CartablID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineChannel] FOREIGN KEY " & _
                             " (" & _
                             "       [ChannelID] " & _
                             ") REFERENCES [dbo].[OfflineChannel] " & _
                             "(" & _
                             "       [ChannelID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineFax] FOREIGN KEY " & _
                             " (" & _
                             "       [FaxID] " & _
                             ") REFERENCES [dbo].[OfflineFax] " & _
                             "(" & _
                             "       [FaxID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineLocation] FOREIGN KEY " & _
                             " (" & _
                             "       [LocationID] " & _
                             ") REFERENCES [dbo].[OfflineLocation] " & _
                             "(" & _
                             "       [LocationID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineCallInfo] ADD " & _
                             " CONSTRAINT [FK_OfflineCallInfo_OfflineRecordServers] FOREIGN KEY " & _
                             " (" & _
                             "       [RecordServerID] " & _
                             ") REFERENCES [dbo].[OfflineRecordServers] " & _
                             "(" & _
                             "       [ServerID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Foreign key in Cards tables
            cm.CommandText = " ALTER TABLE [dbo].[OfflineCard] ADD " & _
                             " CONSTRAINT [FK_OfflineCard_OfflineRecordServers] FOREIGN KEY " & _
                             " (" & _
                             "       [RecordServerID] " & _
                             ") REFERENCES [dbo].[OfflineRecordServers] " & _
                             "(" & _
                             "       [ServerID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try


            ' Foreign key in Channel table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineChannel] ADD " & _
                             " CONSTRAINT [FK_OfflineChannel_OfflineCard] FOREIGN KEY " & _
                             " (" & _
                             "       [CardID] " & _
                             ") REFERENCES [dbo].[OfflineCard] " & _
                             "(" & _
                             "       [CardID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineChannel] ADD " & _
                             " CONSTRAINT [FK_OfflineChannel_OfflineRecordServers] FOREIGN KEY " & _
                             " (" & _
                             "       [RecordServerID] " & _
                             ") REFERENCES [dbo].[OfflineRecordServers] " & _
                             "(" & _
                             "       [ServerID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' Foreign key in Location Table
            cm.CommandText = " ALTER TABLE [dbo].[OfflineLocation] ADD " & _
                             " CONSTRAINT [FK_OfflineLocation_OfflineArchiveInfo] FOREIGN KEY " & _
                             " (" & _
                             "       [ArchiveFolderID] " & _
                             ") REFERENCES [dbo].[OfflineArchiveInfo] " & _
                             "(" & _
                             "       [ID] " & _
                             ")"

            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            cm.CommandText = " ALTER TABLE [dbo].[OfflineLocation] ADD " & _
                             " CONSTRAINT [FK_OfflineLocation_OfflineRecordServers] FOREIGN KEY " & _
                             " (" & _
                             "       [RecordServerID] " & _
                             ") REFERENCES [dbo].[OfflineRecordServers] " & _
                             "(" & _
                             "       [ServerID] " & _
                             ")"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            Return True
        Catch ex As Exception
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in Set Archive tbl keys : " & ex.StackTrace & " **** " & ex.Message)
            Else
                g_LogFile.AddLog("ex in Set Archive tbl keys : " & ex.Message)
            End If
            Return False
        End Try


    End Function

    'Set billing tables
    Private Sub CreateBillingTables()

        ' Creates the four billing tables in turn; each step catches and logs its own errors, so a
        ' failure in one does not stop the others.
        CreateBillingCity()
        CreateBillingCityCode()
        CreateBillingOperators()
        CreateBillingPulseSetting()


    End Sub

    ' Create Billing city table
    Private Sub CreateBillingCity()

        ' Unlike the Create methods that call ConnectionTest, this one uses m_Connection as it is,
        ' which works because CreateTables runs after Connect. The primary key is added only when
        ' the CREATE statement ran without throwing, since it sits inside the same Try.
        Dim cm As New SqlCommand
        cm.Connection = m_Connection

        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[BillingCity]') and " & _
                "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[BillingCity] (" & _
                                         "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                                         "[StateID] [int] NULL ," & _
                                         "[CityName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ) ON [PRIMARY]"
        ' Add primary key1
        Try

            cm.ExecuteNonQuery()

            cm.CommandText = "ALTER TABLE [dbo].[BillingCity] ADD " & _
                              "CONSTRAINT [PK_BillingCity] PRIMARY KEY  CLUSTERED " & _
                              "(" & _
                              "       [ID]" & _
                              ")  ON [PRIMARY] "

            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set BillingCity tbl key : " & ex.Message)

            End Try

        Catch ex As Exception
            g_LogFile.AddLog("ex in Create BillingCity tbl : " & ex.Message)
        End Try

    End Sub

    ' Create Billing cityCode table
    Private Sub CreateBillingCityCode()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection

        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[BillingCityCode]') and " & _
                "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[BillingCityCode] (" & _
                                         "[ID] [bigint] IDENTITY (1, 1) NOT NULL ," & _
                                         "[CityID] [int] NOT NULL ," & _
                                         "[CityCode] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," & _
                                         "[CodeMode] [smallint] NOT NULL ) ON [PRIMARY]"
        ' Add primary key2
        Try

            cm.ExecuteNonQuery()

            cm.CommandText = "ALTER TABLE [dbo].[BillingCityCode] ADD " & _
                              "CONSTRAINT [PK_BillingCityCode] PRIMARY KEY  CLUSTERED " & _
                              "(" & _
                              "       [ID]" & _
                              ")  ON [PRIMARY]"

            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set BillingCityCode tbl key : " & ex.Message)
            End Try
        Catch ex As Exception
            g_LogFile.AddLog("ex in Create BillingCityCode tbl : " & ex.Message)
        End Try

    End Sub

    ' Create Billing Operators table
    Private Sub CreateBillingOperators()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[BillingOperators]') and " & _
                "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[BillingOperators] (" & _
                                         "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                                         "[OperatorName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ) ON [PRIMARY]"
        ' Add primary key3
        Try

            cm.ExecuteNonQuery()

            cm.CommandText = "ALTER TABLE [dbo].[BillingOperators] ADD " & _
                              "CONSTRAINT [PK_BillingOperators] PRIMARY KEY  CLUSTERED " & _
                              "(" & _
                              "   [ID]" & _
                              ")  ON [PRIMARY] "

            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set BillingOperators tbl key : " & ex.Message)
            End Try
        Catch ex As Exception
            g_LogFile.AddLog("ex in Create BillingOperators tbl : " & ex.Message)
        End Try

    End Sub

    ' Create Billing Pulse setting table
    Private Sub CreateBillingPulseSetting()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        ' Plain CREATE, with its key added only for a new table. On an existing table the Catch
        ' drops a CallMode column and adds FirstCallMode and SecondCallMode as nullable, each
        ' failure ignored, then logs the CREATE error.
        cm.CommandText = "CREATE TABLE [dbo].[BillingPulseSetting] (" & _
                                           "[ID] [bigint] IDENTITY (1, 1) NOT NULL ," & _
                                           "[FirstCityID] [int] NOT NULL ," & _
                                           "[SecondCityID] [int] NOT NULL ," & _
                                           "[Pulse] [int] NOT NULL ," & _
                                           "[FirstCallMode] [smallint] NOT NULL ," & _
                                           "[SecondCallMode] [smallint] NOT NULL ) ON [PRIMARY]"
        ' Add primary key 4
        Try
            cm.ExecuteNonQuery()


            cm.CommandText = "ALTER TABLE [dbo].[BillingPulseSetting] ADD " & _
                              "CONSTRAINT [PK_BillingPulseSetting] PRIMARY KEY  CLUSTERED " & _
                              "(" & _
                              "      [ID]" & _
                              ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set BillingPulseSetting tbl key : " & ex.Message)
            End Try
        Catch ex As Exception

            cm.CommandText = "ALTER TABLE [dbo].[BillingPulseSetting] DROP column [CallMode]"
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[BillingPulseSetting] ADD [FirstCallMode] [smallint] NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[BillingPulseSetting] ADD [SecondCallMode] [smallint] NULL "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            g_LogFile.AddLog("ex in Create BillingPulseSetting tbl : " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills SecuritySoftware and SecuritySections from the list CXMLMng.GetFile returns.
    ''' CreateSecuritySoftware and CreateSecuritySections, called just before, drop and recreate
    ''' those tables when their CREATE fails, so on a normal start both are empty here and each
    ''' software in the list gets its rows anew.
    ''' </summary>
    Private Sub InsertIntoSequrtySoftwareAndSection()
        Dim xmlMng As New CXMLMng
        Dim SWArr As ArrayList = xmlMng.GetFile()
        Dim SWcount As Integer = SWArr.Count
        For i As Integer = 0 To SWcount - 1
            Dim Software As TSoftware = SWArr.Item(i)
            Dim cm As New SqlCommand
            cm.Connection = m_Connection
            cm.CommandText = "INSERT INTO SecuritySoftware (Software) VALUES (@Software)"
            ' If(..., "") turns a Nothing name into "", so the NOT NULL Software column receives a
            ' value.
            cm.Parameters.AddWithValue("@Software", If(Software.strName, ""))

            Try
                cm.ExecuteNonQuery()
                Dim ds As New DataSet
                Dim strCmd As String = "SELECT ID FROM SecuritySoftware WHERE Software=@Software"
                Dim dal As New SqlDataAdapter(strCmd, m_Connection)
                dal.SelectCommand.Parameters.AddWithValue("@Software", If(Software.strName, ""))
                Try

                    dal.Fill(ds)
                    ' Sections are added only when exactly one row has this name; a name listed
                    ' twice gives two rows on its second pass, and that pass then adds no
                    ' sections.
                    If ds.Tables(0).Rows.Count = 1 Then
                        Dim SoftwareID As Integer = ds.Tables(0).Rows(0).Item(0)
                        Dim ScNo As Integer = Software.SectionArr.Count
                        For n As Integer = 0 To ScNo - 1
                            Dim Section As TSection = Software.SectionArr.Item(n)
                            cm.Connection = m_Connection
                            ' SoftwareID is written into the SQL text as a number, while the
                            ' section name goes in as a parameter. The five flags follow as 1 or 0
                            ' in column order, e.g. only bCardSet True gives "@SectionName, 1, 0,
                            ' 0, 0, 0)".
                            Dim str As String = "INSERT INTO SecuritySections    " & _
                            "(SoftwareID, SectionName, CardSet, ReadSet, DeleteSet, EditSet, PlaySet)    " & _
                            "VALUES    (" & SoftwareID & ",@SectionName, "

                            If Section.bCardSet = True Then
                                str = str & "1, "
                            Else
                                str = str & "0, "
                            End If

                            If Section.bReadSet = True Then
                                str = str & "1, "
                            Else
                                str = str & "0, "
                            End If

                            If Section.bDeleteSet = True Then
                                str = str & "1, "
                            Else
                                str = str & "0, "
                            End If

                            If Section.bEditSet = True Then
                                str = str & "1, "
                            Else
                                str = str & "0, "
                            End If

                            If Section.bPlaySet = True Then
                                str = str & "1)"
                            Else
                                str = str & "0)"
                            End If

                            cm.CommandText = str
                            ' cm still carries @Software from the software insert; clearing first
                            ' leaves only @SectionName for each section statement.
                            cm.Parameters.Clear()
                            cm.Parameters.AddWithValue("@SectionName", If(Section.strName, ""))

                            Try
                                cm.ExecuteNonQuery()
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try

        Next
    End Sub

    ' Create Security tables
    Private Sub CreateSecurityTables()

        ' Creates the security tables, then links SecurityChannelAccess.UserID to SecurityUsers.ID
        ' with cascading delete and update, so removing or renumbering a user carries over to that
        ' user's channel-access rows. The constraint is added after both tables exist, and its
        ' error is ignored when it is already there. The software and section rows are filled
        ' last.
        CreateScheduleSave()
        CreateSecurityAccess()
        CreateSecurityCartableAccess()
        CreateSecuritySections()
        CreateSecuritySoftware()
        CreateSecurityUsers()
        CreateSecurityChannelAccess()
        CreateSecurityCartable()
        Try
            Dim cm As New SqlCommand
            cm.Connection = m_Connection
            cm.CommandText = "ALTER TABLE [dbo].[SecurityChannelAccess] ADD" & _
                       " CONSTRAINT [FK_SecurityChannelAccess_SecurityUsers] FOREIGN KEY" & _
                      " (   [UserID]" & _
                      ") REFERENCES [dbo].[SecurityUsers] (" & _
                    "   [ID]" & _
                    ") ON DELETE CASCADE  ON UPDATE CASCADE "
            cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Call InsertIntoSequrtySoftwareAndSection()

    End Sub

    Private Function CreateService() As Boolean

        ConnectionTest()

        Dim cm As New SqlCommand
        Try
            ' Creates OfflineService if missing; the two seed rows go in as one batch only when
            ' the table has no rows, so they are written once per empty table.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineService]') and " & _
                             "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineService] (" & _
                             "[iID]            [int] IDENTITY (1, 1) NOT NULL ," & _
                             "[chServiceName]   [nvarchar] (50) NOT NULL ) ON [PRIMARY]"
            cm.Connection = m_Connection
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            Try
                cm.CommandText = "Select count(*) as m from OfflineService"

                Dim om As Object = cm.ExecuteScalar
                If IsDBNull(om) OrElse om = 0 Then
                    cm.CommandText = "insert into OfflineService (chServiceName) Values( 'ArchiveServer') insert into OfflineService (chServiceName) Values( 'OfflineProcess') "
                    cm.ExecuteNonQuery()
                End If
            Catch exp As Exception

            End Try

            Return True
        Catch ex As Exception


            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in OfflineServiceScheduler tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in OfflineServiceScheduler tbl : " & ex.Message)
            End If

            Return False

        End Try
    End Function

    Private Function CreateServiceScheduler() As Boolean

        ConnectionTest()

        Dim cm As New SqlCommand
        Try
            ' Creates OfflineServiceScheduler behind the sysobjects test, ignoring a CREATE error;
            ' the method returns True unless setting up the command throws.
            cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[OfflineServiceScheduler]') and " & _
                             "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[OfflineServiceScheduler] (" & _
                             "[iID]             [int] IDENTITY (1, 1) NOT NULL ," & _
                             "[iServiceId]       [int] NOT NULL ," & _
                             "[chStartTime]      [nvarchar] (50) NOT NULL ," & _
                             "[chStopTime]       [nvarchar] (50) NOT NULL ," & _
                             "[iWeekDay]        [nvarchar] (50) NOT NULL ," & _
                             "[bActive]         [bit]           NOT  NULL ," & _
                             "[iCreatorUserId]  [int]           NOT NULL ," & _
                             "[chCreationTime]   [nvarchar] (50) NOT NULL ," & _
                             "[iEditorUserId]   [int]           NOT NULL ," & _
                             "[chLastEditedTime] [nvarchar] (50) NOT NULL ," & _
                             "[chDes]   nText       NULL ,) ON [PRIMARY]"
            cm.Connection = m_Connection
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try

            Return True
        Catch ex As Exception

            cm.Dispose()
            If Not ex.StackTrace Is Nothing Then
                g_LogFile.AddLog("ex in OfflineServiceScheduler tbl : " & ex.StackTrace & " **** " & ex.Message)
            Else : g_LogFile.AddLog("ex in OfflineServiceScheduler tbl : " & ex.Message)
            End If

            Return False

        End Try
    End Function

    ' Create Security ScheduleSave table
    Private Sub CreateScheduleSave()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection

        ' Plain CREATE, with its primary key added only for a new table; every error, including
        ' the table already existing, is ignored without logging.
        cm.CommandText = "CREATE TABLE [dbo].[ScheduleSave] (" & _
                           "    [ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                           "    [ChannelID] [int] NOT NULL ," & _
                           "    [StartTime] [nvarchar] (10) COLLATE Arabic_CI_AS NULL ," & _
                           "    [EndTime] [nvarchar] (10) COLLATE Arabic_CI_AS NULL ," & _
                           "    [WeekDay] [nchar] (10) COLLATE Arabic_CI_AS NULL ," & _
                           "    [Enable] [tinyint] NOT NULL  ) ON [PRIMARY]"
        ' Add primary key1
        Try
            cm.ExecuteNonQuery()

            cm.CommandText = "ALTER TABLE [dbo].[ScheduleSave] ADD " & _
                             "CONSTRAINT [PK_ScheduleSave] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "        [ID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ' Create Security SecurityAccess table
    Private Sub CreateSecurityAccess()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection

        ' The column drops and the AccessMode add below run only when this guarded CREATE
        ' statement ran without throwing; each then has its own empty Catch, so a column already
        ' gone, or already there, is skipped.
        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[SecurityAccess]') and " & _
                "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[SecurityAccess] (" & _
                         "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                         "[UserID] [int] NOT NULL ," & _
                         "[SoftwareID] [int] NOT NULL ," & _
                         "[SectionID] [int] NOT NULL ," & _
                         "[AccessMode] [tinyint] NOT NULL " & _
                         ") ON [PRIMARY]"

        Try
            cm.ExecuteNonQuery()

            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [IsReadable]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [IsWriteable]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [IsDeleteable]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [RecorderID]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [CardID]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [ChannelID]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] DROP column [CoID]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] ADD [AccessMode] [tinyint] NULL "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            ' Add primary key2
            cm.CommandText = "ALTER TABLE [dbo].[SecurityAccess] ADD " & _
                             "CONSTRAINT [PK_SecurityAccess] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "       [ID]" & _
                             ")  ON [PRIMARY]"
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set SecurityAccess tbl key : " & ex.Message)
            End Try
        Catch ex As Exception
            g_LogFile.AddLog("ex in Create SecurityAccess tbl : " & ex.Message)

        End Try

    End Sub

    Private Sub CreateSecurityChannelAccess()
        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        Try
            ' CREATE and primary key share one Try: on a new database both run, while on a
            ' database that already has the table the CREATE fails, the key step is skipped and
            ' the error is logged at each start.
            cm.CommandText = "CREATE TABLE [dbo].[SecurityChannelAccess] (" & _
                             "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                             "[UserID] [int] NOT NULL ," & _
                             "[ServerID] [nvarchar] (20) COLLATE Arabic_CI_AS NULL ," & _
                             "[CardID] [nvarchar] (30) COLLATE Arabic_CI_AS NULL ," & _
                             "[ChannelID] [nvarchar] (100) COLLATE Arabic_CI_AS NULL  ) ON [PRIMARY]"
            cm.ExecuteNonQuery()
            cm.CommandText = "ALTER TABLE [dbo].[SecurityChannelAccess] ADD " & _
                             "CONSTRAINT [PK_SecurityChannelAccess] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "       [ID]" & _
                             ")  ON [PRIMARY] "
            cm.ExecuteNonQuery()
        Catch ex As Exception
            g_LogFile.AddLog("ex in CreateSecurityChannelAccess : " & ex.Message)
        End Try
    End Sub

    ' Create Security SecurityCartableAccess table
    Private Sub CreateSecurityCartableAccess()

        Dim cm As New SqlCommand
        Dim i As Integer
Create_again:
1:
        cm.Connection = m_Connection
        cm.CommandText = "IF OBJECT_ID(N'dbo.SecurityCartableAccess') IS NULL CREATE TABLE [dbo].[SecurityCartableAccess] (" & _
                         "[iId]       [int] IDENTITY(1,1) NOT NULL, " & _
                         " [CartbleId] [int] NOT NULL, " & _
                         "  [UserId]    [int] NOT NULL, " & _
                         " [Creator]   [int] NOT NULL, " & _
                         " [bRead]     [bit] NOT NULL, " & _
                         " [bWrite]    [bit] NOT NULL, " & _
                         " [bPlay]     [bit] NOT NULL, " & _
                         " [bDelete]   [bit] NOT NULL, " & _
                         " [Edit]      [int] NOT NULL, ) ON [PRIMARY]"
        Try
            cm.ExecuteNonQuery()
            ' Add primary key3
            cm.CommandText = "ALTER TABLE [dbo].[SecurityCartableAccess] ADD " & _
                             "CONSTRAINT [PK_SecurityCartableAccess] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "  [iId](Asc) " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set SecurityCartableAccess tbl key : " & ex.Message)

            End Try
        Catch ex As Exception

            ' An existing SecurityCartableAccess table is kept, since the CREATE above runs only
            ' when it is missing. If the CREATE fails, this catch drops the table and creates it
            ' again empty. A failing DROP ends the attempts. Otherwise the
            ' drop-and-create round repeats, with up to five CREATE attempts in all.
            Dim cm1 As New SqlCommand
            cm1.Connection = m_Connection
            cm1.CommandText = "DROP TABLE SecurityCartableAccess"
            Try
                cm1.ExecuteNonQuery()
                i += 1
                If i < 5 Then
                    GoTo Create_again
                End If
            Catch exp As Exception
            End Try


            g_LogFile.AddLog("ex in Create SecurityCartableAccess tbl : " & ex.Message)
        End Try




    End Sub

    ' Create Security sections table
    Private Sub CreateSecuritySections()

        Dim cm As New SqlCommand
        Dim i As Integer
Create_again:
1:
        cm.Connection = m_Connection
        cm.CommandText = "CREATE TABLE [dbo].[SecuritySections] (" & _
                         "[ID]           [int] IDENTITY (1, 1) NOT NULL ," & _
                         "[SoftwareID]   [int] NOT NULL ," & _
                         "[SectionName]  [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," & _
                         "[CardSet]      [tinyint] NOT NULL ," & _
                         "[ReadSet]      [tinyint] NOT NULL ," & _
                         "[DeleteSet]    [tinyint] NOT NULL ," & _
                         "[EditSet]      [tinyint] NOT NULL ," & _
                         "[PlaySet]      [tinyint] NOT NULL ) ON [PRIMARY]"
        Try
            cm.ExecuteNonQuery()
            ' Add primary key3
            cm.CommandText = "ALTER TABLE [dbo].[SecuritySections] ADD " & _
                             "CONSTRAINT [PK_SecuritySections] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "      [ID]" & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set SecuritySections tbl key : " & ex.Message)
            End Try
        Catch ex As Exception


            ' Drop-and-recreate rule. An existing SecuritySections
            ' table is dropped with its rows and created again.
            ' InsertIntoSequrtySoftwareAndSection refills it from the XML file afterwards. Up to
            ' five CREATE attempts are made.
            Dim cm1 As New SqlCommand
            cm1.Connection = m_Connection
            cm1.CommandText = "DROP TABLE SecuritySections"
            Try
                cm1.ExecuteNonQuery()
                i += 1
                If i < 5 Then
                    GoTo Create_again
                End If
            Catch exp As Exception
            End Try

            g_LogFile.AddLog("ex in Create SecuritySections tbl : " & ex.Message)
        End Try


    End Sub

    ' Create Security softwere table
    Private Sub CreateSecuritySoftware()

        ' Same drop-and-recreate rule as the two methods above: the plain CREATE fails on an
        ' existing table, the Catch drops it with its rows and tries again, up to five CREATE
        ' attempts in all; a failing DROP stops the attempts and the error is logged.
        ' InsertIntoSequrtySoftwareAndSection then refills the table.
        Dim cm As SqlCommand
        Dim iCount As Integer = 0
        cm = New SqlCommand
Create_again:
1:
        cm.Connection = m_Connection
        cm.CommandText = "CREATE TABLE [dbo].[SecuritySoftware] (" & _
                         "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                         "[Software] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ) ON [PRIMARY]"
        Try
            cm.ExecuteNonQuery()
            ' Add primpary key4
            cm.CommandText = "ALTER TABLE [dbo].[SecuritySoftware] ADD " & _
                             "CONSTRAINT [PK_SecuritySoftware] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "    [ID]" & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set SecuritySoftware tbl key : " & ex.Message)
            End Try
        Catch ex As Exception
            Dim cm1 As New SqlCommand
            cm1.Connection = m_Connection
            cm1.CommandText = "DROP TABLE SecuritySoftware"
            Try
                cm1.ExecuteNonQuery()
                iCount += 1
                If iCount < 5 Then
                    GoTo Create_again
                End If
            Catch exp As Exception
            End Try

            g_LogFile.AddLog("ex in CreateSecuritySoftware tbl and Insert DefVal : " & ex.Message)
        End Try

    End Sub

    ' Create User table
    Private Sub CreateUser()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        ' Plain CREATE. When it fails, iLevel is added for tables made without it and the CREATE
        ' error is logged; the ADDs after that run at each start, each ignoring a failure when the
        ' column exists.
        cm.CommandText = "CREATE TABLE [dbo].[User](" & _
                        "  [Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL )"

        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
            Try
                cm.CommandText = "ALTER TABLE [dbo].[User] ADD  [iLevel] [int] NULL "
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            g_LogFile.AddLog("ex in CreateSecurityUsers tbl : " & ex.Message)
        End Try
        Try
            cm.CommandText = "ALTER TABLE [dbo].[User] ADD  [bSync] [bit] NULL "
            cm.ExecuteNonQuery()
        Catch exp As Exception

        End Try
        Try
            cm.CommandText = "ALTER TABLE [dbo].[User] ADD  [iLastLoginUpdate] [bigint] NULL "
            cm.ExecuteNonQuery()
        Catch exp As Exception

        End Try
        Try
            cm.CommandText = "ALTER TABLE [dbo].[User] ADD [chSysUserName] [nvarchar](50) NULL  "
            cm.ExecuteNonQuery()
        Catch exp As Exception

        End Try
        Try
            cm.CommandText = "ALTER TABLE [dbo].[User] ADD  [bLogUserActivit0] [bit] NULL "
            cm.ExecuteNonQuery()
        Catch exp As Exception

        End Try

        Try
            cm.CommandText = "ALTER TABLE [dbo].[User] ADD  [bLogUserActivit] [bit] NULL "
            cm.ExecuteNonQuery()
        Catch exp As Exception

        End Try
        ' An administrator "Admin" with password "1" when [User] has none, stored as clsUsers.Save stores a user.
        Try
            cm.CommandText = "SELECT COUNT(*) FROM [dbo].[User]"
            ' The count comes back as an Object compared with 0 through late binding; the admin
            ' row goes only into an empty table, so any existing user, admin or not, prevents it.
            If cm.ExecuteScalar() = 0 Then
                cm.CommandText = "INSERT INTO [dbo].[User] (Id, NickName, Password, iLevel) VALUES (1, 'ADMIN', @Password, 2)"
                cm.Parameters.AddWithValue("@Password", SelveRia.clsHSA.ComputeHash("1", "SHA256", Nothing))
                cm.ExecuteNonQuery()
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in Default User : " & ex.Message)
        End Try

    End Sub

    ' Create Security SecurityUsers table
    Private Sub CreateSecurityUsers()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection

        ' Create table
        cm.CommandText = "IF NOT EXISTS (SELECT name FROM master.dbo.sysobjects WHERE id = object_id(N'[dbo].[SecurityUsers]') and " & _
                        "OBJECTPROPERTY(id, N'IsUserTable') = 1)CREATE TABLE [dbo].[SecurityUsers] (" & _
                                         "[ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                                         "[Username] [nvarchar] (20) COLLATE Arabic_CI_AS NOT NULL ," & _
                                         "[Password] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," & _
                                         "[Email] [nvarchar] (50) COLLATE Arabic_CI_AS NULL ," & _
                                         "[AccessMode] [tinyint] NOT NULL ) ON [PRIMARY]"

        Try
            cm.ExecuteNonQuery()

            ' Add primary key 3
            cm.CommandText = "ALTER TABLE [dbo].[SecurityUsers] ADD " & _
                             "CONSTRAINT [PK_SecurityUsers] PRIMARY KEY  CLUSTERED" & _
                             "(" & _
                             "       [ID]" & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_LogFile.AddLog("ex in Set SecurityUsers tbl key : " & ex.Message)
            End Try
            cm.CommandText = "INSERT INTO SecurityUsers (Username, Password, AccessMode) " & _
                             "VALUES ('Admin', 'c4ca4238a0b923820dcc509a6f75849b', 1)"
            cm.ExecuteNonQuery()

        Catch ex As Exception

            g_LogFile.AddLog("ex in CreateSecurityUsers tbl : " & ex.Message)
        End Try

    End Sub

    Private Sub CreatetbltblPlayLog()
        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        ' Plain CREATE for tblPlayLog; every error, including the table already existing, is
        ' ignored, and no key or later column is added here.
        cm.CommandText = " CREATE TABLE [dbo].[tblPlayLog]( " & _
"	[iId] [bigint] IDENTITY(1,1) NOT NULL, " & _
"	[iCPId] [int] NULL, " & _
"	[chSystemUserName] [nvarchar](50) NOT NULL, " & _
"	[chUserName] [nvarchar](50) NULL, " & _
"	[iUserId] [int] NOT NULL, " & _
"	[chIP] [nvarchar](20) NOT NULL, " & _
"	[CallId] [uniqueidentifier] ROWGUIDCOL  NOT NULL, " & _
"	[chDateP] [nvarchar](50) NOT NULL, " & _
"	[chDateG] [nvarchar](50) NOT NULL, " & _
"	[chTime] [nvarchar](50) NOT NULL, " & _
"	[bProfPlay] [bit] NULL, " & _
"	[iProjectCd] [int] NULL, " & _
"	[iType] [int] NULL, " & _
"	[chCommet] [nvarchar](500) NULL, " & _
"	[chComment] [nvarchar](500) NULL " & _
") "

        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
        End Try

    End Sub


    Private Sub CreatetblSecurityObjects()
        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        ' Same pattern as CreatetbltblPlayLog, for tblSecurityObjects: one plain CREATE with every
        ' error ignored.
        cm.CommandText = " CREATE TABLE [dbo].[tblSecurityObjects](  " & _
" [iId] [int] IDENTITY(1,1) NOT NULL, " & _
"   [chProject] [nvarchar](50) NULL, " & _
"	[chObjectName] [nvarchar](100) NOT NULL, " & _
"	[iAccessMode] [int] NULL, " & _
"	[iUserId] [int] NULL, " & _
"	[iAccessLevel] [int] NULL, " & _
"	[iDate] [int] NULL, " & _
"	[iObjectId] [int] NULL, " & _
"	[chAdv] [ntext] NULL " & _
" ) ON [PRIMARY] "

        Try
            cm.ExecuteNonQuery()

        Catch ex As Exception
        End Try

    End Sub

    ' Create Security cartable table
    Private Sub CreateSecurityCartable()

        Dim cm As New SqlCommand
        cm.Connection = m_Connection
        Try
            ' Opens m_Connection itself when it is closed; an error opening it is ignored, and the
            ' CREATE below then fails into its empty Catch.
            If m_Connection.State = ConnectionState.Closed Then m_Connection.Open()
        Catch ex As Exception

        End Try

        cm.CommandText = "CREATE TABLE [dbo].[SecurityCartable] (  " & _
                         " [ID] [int] IDENTITY (1, 1) NOT NULL , " & _
                         "   [CartableName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL , " & _
                         "   [CartableColor] [nvarchar] (20) COLLATE Arabic_CI_AS NOT NULL , " & _
                         "   [DTMFCode] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " & _
                         "   [Comment] [nvarchar] (70) COLLATE Arabic_CI_AS NULL , " & _
                         "   [Editable] [tinyint] NOT NULL , " & _
                         "   [Virtual] [bit]  NULL , " & _
                         "   [Path]  [nvarchar](500) Null , " & _
                         "   [DelFiles] [bit] Null " & _
                         ") ON [PRIMARY]"
        Try
            cm.ExecuteNonQuery()

            ' Add primary key
            cm.CommandText = "ALTER TABLE [dbo].[SecurityCartable] ADD " & _
                             "CONSTRAINT [PK_SecurityCartable] PRIMARY KEY  CLUSTERED " & _
                             "(" & _
                             "        [ID] " & _
                             ")  ON [PRIMARY] "
            Try
                cm.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ' Runs at each start, whatever the CREATE did: Virtual, Path and DelFiles are added to a
        ' SecurityCartable made without them, each failure ignored when the column exists.
        Try

            cm.CommandText = "Alter table [SecurityCartable] Add Virtual bit null"
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            cm.CommandText = "Alter table [SecurityCartable] Add Path nvarchar(500) null "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
            cm.CommandText = "Alter table [SecurityCartable] Add DelFiles bit null "
            Try
                cm.ExecuteNonQuery()
            Catch exp As Exception

            End Try
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Appends ", " only to a non-empty string, so a list built with it has no leading separator:
    ''' "" stays "" and "a" becomes "a, ".
    ''' </summary>
    Private Sub AddSemiColon(ByRef str As String)

        If str.Length > 0 Then
            str = str & ", "
        End If

    End Sub

    ''' <summary>
    ''' Updates the NORDAREXPath of a known server. The connection is opened here if closed, with
    ''' any error ignored, before the name is normalised and looked up.
    ''' </summary>
    Public Function CheckRealExistance(ByRef v As CRecordServer.CValue) As Boolean
        Try
            Try

                If m_Connection.State = ConnectionState.Closed Then
                    Try
                        m_Connection.Open()
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try

            ' v is ByRef, so the caller gets the normalised name back. The rules are the same as
            ' in GetRecordServerIdNORDAREX.
            v.strServerName = v.strServerName.ToUpper.Replace(" ", "").Normalize.Trim

            Dim sCmd As String = "Select [NORDAREXPath]  from OfflineRecordServers Where ServerName = @ServerName "

            Dim oRes As Object = New Object
            Dim cm As New SqlCommand(sCmd, m_Connection)
            cm.Parameters.AddWithValue("@ServerName", v.strServerName)
            oRes = cm.ExecuteScalar
            ' Returns False when no server has this name, and also when that server's NORDAREXPath is
            ' NULL. Any error is logged and the function still returns True.
            If IsDBNull(oRes) OrElse oRes Is Nothing Then
                Return False
            End If

            ' Reached only when the server has a non-NULL path. The same command keeps @ServerName
            ' from the SELECT and gains @NORDAREXPath, so the UPDATE matches the same normalised
            ' name; a Nothing path is stored as "".
            cm.CommandText = "Update OfflineRecordServers Set NORDAREXPath = @NORDAREXPath Where ServerName = @ServerName"
            cm.Parameters.AddWithValue("@NORDAREXPath", If(v.strPath, ""))
            cm.ExecuteNonQuery()

        Catch ex As Exception
            g_LogFile.AddLog(ex.Message & " in checking RecordServer real existance...")
        End Try

        Return True

    End Function

#End Region

#End Region

End Class
