' Provides the data access layer for the NorvivexCo SQL Server database: it connects through the
' CDatabase base class, describes the offline tables and reads and writes calls, locations, faxes
' and cartables. Each nested table class pairs a table name (tName) with column-name constants
' (CFeildName) and a plain row holder (CValue), so queries and row objects refer to one spelling
' of each column. Most methods call TestConnection first and then work on m_Connection, and
' several reuse the shared m_command and m_cmb objects after clearing their parameters. Cartable
' settings flow from SecurityCartable and the valid-cartable tables into the global g_CartablList
' and g_QueryCartablList, guarded by g_mutexCartablList. Call rows flow the other way: GetCallInfo
' hands out batches of unprocessed calls with their file paths built in SQL.
Partial Public Class CNorvivexCo
    Inherits CDatabase
    ''' <summary>
    ''' Database name handed to OpenConnection by Connect whenever no live connection exists.
    ''' </summary>
    Private m_strDBName As String = "NorvivexCo"
#Region " Decleration "

#Region " Structures "

    ''' <summary>
    ''' Row layout of OfflineArchiveInfo; the Is* flags are kept as Integer values rather than
    ''' Boolean.
    ''' </summary>
    Public Class CArchiveInfo
        Public Class CFeildName
            Public Const fID As String = "ID"
            Public Const fFolderName As String = "FolderName"
            Public Const ffolderSize As String = "FolderSize"
            Public Const fIsArchive As String = "IsArchive"
            Public Const fIsFull As String = "IsFull"
            Public Const fIsDelete As String = "IsDelete"
        End Class
        Public Const tName As String = "OfflineArchiveInfo"
        Public Class CValue
            Public nID As Integer
            Public strFolderName As String
            Public nFolderSize As Integer
            Public nIsArchive As Integer
            Public nIsFull As Integer
            Public nIsDelete As Integer
        End Class
    End Class
    ''' <summary>
    ''' Layout of OfflineCallInfo, the central call table that GetCallInfo, ImportAdd and
    ''' UpdateImporttedCartable query. The constant values must match the column names exactly,
    ''' including the spelling StartSaveDataGregorian, which the SQL in this class also uses.
    ''' </summary>
    Public Class CCallInfo
        Public Class CFeildName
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
        End Class
        Public Const tName As String = "OfflineCallInfo"
        ''' <summary>
        ''' Besides the table columns, this holder carries working fields such as strPath,
        ''' ArchiveFolderId, DBFolderName, CardNum and ChannelNum, which are filled from the
        ''' location join and used as parameters by GetCartableLocationId.
        ''' </summary>
        Public Class CValue
            Public guidCallID As Guid
            Public nRow As Long
            Public nRecordServerID As Integer
            Public nCardID As Integer
            Public nChannelID As Integer
            Public strChannelName As String
            Public guidLocationID As Guid
            Public strFileName As String
            Public nSaveType As TFileType
            ''' <summary>
            ''' Save dates and times are numeric; GetCartableLocationId turns one of the two date
            ''' numbers into text and uses it as a date folder name.
            ''' </summary>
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
            ''' Pipe-separated list of cartable IDs, parsed by DetectCatable. ImportAdd selects only
            ''' rows where this is non-empty, and UpdateImporttedCartable sets it back to NULL.
            ''' </summary>
            Public strSecurityCartablID As String
            Public guidFaxID As Guid
            Public nIsDeleted As Integer
            ''' <summary>
            ''' GetCallInfo selects only calls whose IsProcessed column equals -1.
            ''' </summary>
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
            ''' <summary>
            ''' These four are strings even though the matching location columns are numeric,
            ''' because they are passed straight into SQL parameters.
            ''' </summary>
            Public ArchiveFolderId As String
            Public DBFolderName As String
            Public CardNum As String
            Public ChannelNum As String
            Public bDelFiles As Boolean = False
            Public bDelLogs As Boolean = False
            Public bStereo = False
        End Class
    End Class
    ''' <summary>
    ''' Recording servers; GetCallInfo joins on ServerId and puts ServerName into each call's file
    ''' path.
    ''' </summary>
    Public Class CRecordServer
        Public Class CFeildName
            Public Const fServerID As String = "ServerID"
            Public Const fServerName As String = "ServerName"
            Public Const fUserName As String = "UserName"
            Public Const fPassword As String = "Password"
            Public Const fOfflineProcessShare As String = "OfflineProcessShare"
            Public Const fIsActive As String = "IsActive"
        End Class
        Public Const tName As String = "OfflineRecordServers"
        Public Class CValue
            Public nServerID As Integer
            Public strServerName As String
            Public strUserName As String
            Public strPassword As String
            Public nOfflineProcessShare As Integer
            Public nIsActive As TRecordServerIsActiveInfo
        End Class
    End Class
    ''' <summary>
    ''' Card rows keyed by CardID, belonging to a recording server through RecordServerID.
    ''' </summary>
    Public Class CCard
        Public Class CFeildName
            Public Const fCardID As String = "CardID"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardNum As String = "CardNum"
            Public Const fName As String = "Name"
        End Class
        Public Const tName As String = "OfflineCard"
        Public Class CValue
            Public nCardID As Integer
            Public nRecordServerID As Integer
            Public nCardNum As Integer
            Public strName As String
        End Class
    End Class
    ''' <summary>
    ''' Per-channel recording options; GetCallInfo joins OfflineChannel on ChannelId, so a call
    ''' whose channel row is missing is not returned.
    ''' </summary>
    Public Class CChannel
        Public Class CFeildName
            Public Const fChannelID As String = "ChannelID"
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
        End Class
        Public Const tName As String = "OfflineChannel"
        Public Class CValue
            Public nChannelID As Integer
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
        End Class
    End Class
    ''' <summary>
    ''' A location row names one storage folder for a server, card and channel.
    ''' GetCartableLocationId finds a row like this or inserts one, and calls refer to it through
    ''' LocationID.
    ''' </summary>
    Public Class CLocation
        Public Class CFeildName
            Public Const fLocationID As String = "LocationID"
            ''' <summary>
            ''' The constant name is spelled differently, but its value is the real column name
            ''' DBFolderName.
            ''' </summary>
            Public Const fDBFoldrName As String = "DBFolderName"
            Public Const fArchiveFolderID As String = "ArchiveFolderID"
            Public Const fArchiveFolderName As String = "ArchiveFolderName"
            Public Const fRecordServerID As String = "RecordServerID"
            Public Const fCardNum As String = "CardNum"
            Public Const fChannelNum As String = "ChannelNum"
        End Class
        Public Const tName As String = "OfflineLocation"
        Public Class CValue
            Public guidLocationID As Guid
            Public strDBFolderName As String
            Public nArchiveFolderID As Integer
            Public strArchiveFolderName As String
            Public nRecordServerID As Integer
            Public nCardNum As Integer
            Public nChannelNum As Integer
        End Class
    End Class
    ''' <summary>
    ''' Fax results linked from a call through FaxID; GetFaxID inserts rows through AddRowInFax.
    ''' </summary>
    Public Class CFax
        Public Class CFeildName
            Public Const fFaxID As String = "FaxID"
            Public Const fResult As String = "Result"
            Public Const fPageNo As String = "PageNo"
            Public Const fDescription As String = "Description"
            Public Const fTiffLocationID As String = "TiffLocationID"
            Public Const fTiffName As String = "TiffName"
        End Class
        Public Const tName As String = "OfflineFax"
        Public Class CValue
            Public guidFaxID As Guid
            Public nResult As TFaxResult
            Public nPageNo As Integer
            Public strDescription As String
            Public guidTiffLocationID As Guid
            Public strTiffName As String
        End Class
    End Class
    ''' <summary>
    ''' Link table between calls and cartables. Unlike the other tables, these column constants
    ''' include the square brackets, so they can be placed directly in SQL text.
    ''' </summary>
    Public Class COfflineCartable
        Public Class CFeildName
            Public Const fiID As String = "[iId]"
            Public Const fCallId As String = "[CallId]"
            Public Const fCartableId As String = "[CartableId]"
            Public Const fiUserId As String = "[iUserId]"
            Public Const fchCreateDate As String = "[chCreateDate]"
            Public Const fchEditDate As String = "[chEditDate]"
        End Class
        Public Const tName As String = "OfflineCartable"
        Public Class CValue
            Public iID As Integer
            Public CallId As String
            Public CartableId As Integer
            Public iUserId As String
            Public chCreateDate As String

        End Class
    End Class
    ''' <summary>
    ''' Names of the built-in cartables. CheckOfflineCartableId compares a requested name with the
    ''' SetUTF8 form of each of these to choose a colour when it creates the cartable.
    ''' </summary>
    Public Const BlackList As String = "BlackList"
    Public Const Fax As String = "Fax"
    Public Const PrivateCall As String = "مکالمات خصوصی"
    Public Const TreeStart As String = "سه ستاره"
    Public Class CCartabl
        Public Class CFeildName
            Public Const fCartablID As String = "CartablID"
            Public Const fNameC As String = "NameC"
            Public Const fNameC_Eng As String = "NameC_Eng"
        End Class
        Public Const tName As String = "OfflineCartabl"
        Public Class CValue
            Public nCartablID As Integer
            Public strNameC As String
            Public strNameC_Eng As String
        End Class
    End Class
    ''' <summary>
    ''' Layout of OfflineGeneralSetting; the class-level nVersion constant is separate from the
    ''' per-row nVersion field.
    ''' </summary>
    Public Class CGeneralSetting
        Public Class CFeildName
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
            Public Const fbSaveGDate As String = "bSaveGDate"
        End Class
        Public Const tName As String = "OfflineGeneralSetting"
        Public Const nVersion As Integer = 1
        Public Class CValue
            Public nID As Integer
            Public nVersion As Integer
            Public nModeUse As TModeUse
            Public strArchivePath As String
            Public nbCD As TValidation
            ''' <summary>
            ''' Archive size is held as ULong, so it cannot be negative.
            ''' </summary>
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
        End Class
    End Class
    ''' <summary>
    ''' Layout of OfflineLogEvent, with date and time kept as strings.
    ''' </summary>
    Public Class CLog
        Public Class CFeildName
            Public Const fID As String = "ID"
            Public Const fVersion As String = "Version"
            Public Const fProgramName As String = "ProgramName"
            Public Const fLogDate As String = "LogDate"
            Public Const fLogTime As String = "LogTime"
            Public Const fLogOption As String = "LogOption"
            Public Const fLogEvent As String = "LogEvent"
        End Class
        Public Const tName As String = "OfflineLogEvent"
        Public Const nVersion As Integer = 1
        Public Class CValue
            Public nID As Integer
            Public nVersion As Integer
            Public nProgramName As TProgramName
            Public strLogDate As String
            Public strLogTime As String
            Public nLogOption As TLogType
            Public strLogEvent As String
        End Class
    End Class
#End Region
    ''' <summary>
    ''' Shared command and adapter objects. The methods that use them clear Parameters before adding
    ''' new ones, so two calls must not run on the same instance at the same time. m_da pairs with
    ''' m_command in ImportAdd.
    ''' </summary>
    Private m_command As New SqlClient.SqlCommand
    Private m_da As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' m_cmb is reused by GetCartableLocationId and GetOneCallInfo.
    ''' </summary>
    Private m_cmb As New SqlClient.SqlCommand
#End Region

    ''' <summary>
    ''' Reuses the connection if AliveConnection reports it open; otherwise it opens the NorvivexCo
    ''' database. Every outcome is logged, and both failure and an exception return False rather
    ''' than throwing.
    ''' </summary>
    Public Function Connect() As Boolean
        Try
            If AliveConnection(m_Connection) Then
                Return True
            End If

            If OpenConnection(m_strDBName) Then
                g_LogFile.AddLog("Open connection to SQL.")
                Return True
            Else
                g_LogFile.AddLog("Can not open connection to SQL.")
                Return False
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in open connection to SQL, ex : " + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when there is nothing to close; otherwise it returns CloseConnection's result.
    ''' </summary>
    Public Function Disconnect() As Boolean
        If AliveConnection(m_Connection) Then
            Return CloseConnection()
        Else
            Return True
        End If
    End Function

#Region " Add DB "

    Private m_pl As New CUsedLogs
    ''' <summary>
    ''' Reset to zero at the end of GetCallInfo and GetOneCallInfo.
    ''' </summary>
    Dim nTry As Integer = 0

    ''' <summary>
    ''' Adds up to 100 rows of CallId and SecurityCartablID to the caller's table, keeping any rows
    ''' the table already holds. This works as a batch feed with UpdateImporttedCartable: once that
    ''' method sets a call's SecurityCartablID to NULL, the call no longer matches this filter, so
    ''' later calls reach further rows. Errors are logged and return False.
    ''' </summary>
    Public Function ImportAdd(ByRef tb As DataTable) As Boolean
        Try
            TestConnection()

            m_command.Connection = m_Connection
            m_command.Parameters.Clear()
            ' TOP (100) has no ORDER BY, so the server decides which matching rows are returned.
            m_command.CommandText = "SELECT top (100) CallId,SecurityCartablID FROM OfflineCallInfo Where  not (SecurityCartablID is null) and len(SecurityCartablID) > 0 "

            m_da.SelectCommand = m_command
            m_da.Fill(tb)
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Error in Import Old Cartables: " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a new fax ID and inserts an OfflineFax row that records no TIFF, with the given page
    ''' number and the comment as its description, then returns the ID. Exceptions are swallowed: if
    ''' CreateGuid fails the result is Guid.Empty, and if only the insert fails the new ID is still
    ''' returned.
    ''' </summary>
    Public Function GetFaxID(ByVal strComment As String, ByVal nPageNo As Integer) As Guid
        Dim FaxId As Guid
        Try
            FaxId = CreateGuid()
            Dim MyNewFaxV As New CFax.CValue
            MyNewFaxV.guidFaxID = FaxId
            MyNewFaxV.nResult = TFaxResult.IsFaxWhitoutTiff
            MyNewFaxV.nPageNo = nPageNo
            MyNewFaxV.strDescription = strComment
            AddRowInFax(MyNewFaxV)

        Catch ex As Exception
        End Try
        Return FaxId
    End Function

    ''' <summary>
    ''' Reverses SetUTF8 by encoding the text as code page 1256 bytes and reading those bytes as
    ''' UTF-8. ASCII passes through unchanged, because a character such as "A" is the single byte
    ''' 0x41 in both encodings.
    ''' </summary>
    Public Shared Function GetUTF8(ByVal wa As String) As String


        Dim win1256 As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes(wa)
        Return System.Text.Encoding.UTF8.GetString(win1256)

    End Function

    ''' <summary>
    ''' Encodes the text as UTF-8 and reads the bytes back as code page 1256, so each byte becomes
    ''' one character. Cartable names in SecurityCartable are compared and stored in this form, and
    ''' GetUTF8 turns them back.
    ''' </summary>
    Public Function SetUTF8(ByVal wa As String) As String

        Dim u8 As Byte() = System.Text.Encoding.UTF8.GetBytes(wa)
        Return System.Text.Encoding.GetEncoding(1256).GetString(u8)

    End Function
    ''' <summary>
    ''' Returns the SecurityCartable Id for a name, creating the cartable first if it does not
    ''' exist. The creating insert gives it a colour: for example, a name equal to
    ''' SetUTF8(BlackList) gets "#000000", and any name that is not one of the four built-in names
    ''' gets an empty colour. Any failure returns -1.
    ''' </summary>
    Private Function CheckOfflineCartableId(ByVal sCartableName As String) As Integer
        TestConnection()
        Dim lcmd As New SqlClient.SqlCommand
        Dim objExec As Object = Nothing
        Dim sColor As String
        Try
            lcmd.Parameters.AddWithValue("@CartableName", sCartableName)
            lcmd.CommandText = "select  Id From  [dbo].[SecurityCartable] Where CartableName = @CartableName"
            lcmd.Connection = m_Connection
            objExec = lcmd.ExecuteScalar()
            sColor = ""
            ' ExecuteScalar gives Nothing when no row matches and DBNull when the Id column is
            ' NULL; both lead to creating the cartable.
            If IsDBNull(objExec) OrElse objExec Is Nothing Then
                Select Case sCartableName
                    Case SetUTF8(BlackList)
                        sColor = "#000000"
                    Case SetUTF8(Fax)
                        sColor = "#0000FF"
                    Case SetUTF8(CNorvivexCo.PrivateCall)
                        sColor = "#800000"
                    Case SetUTF8(CNorvivexCo.TreeStart)
                        sColor = "#800080"
                End Select
                lcmd.CommandText = "Insert into [dbo].[SecurityCartable] (CartableName, CartableColor, Comment,Editable) Values  (@CartableName ,'" & sColor & "', 'Build in Cartable by OfflineProcess service',1)  "
                lcmd.ExecuteNonQuery()
            Else
                Return CInt(objExec)
            End If
            ' The insert does not supply an Id, so the new row's Id is read back by name with the
            ' same parameter.
            lcmd.CommandText = "select  Id From  [dbo].[SecurityCartable] Where CartableName = @CartableName"
            lcmd.Connection = m_Connection
            objExec = lcmd.ExecuteScalar()
            If IsDBNull(objExec) Then
                g_LogFile.AddLog("Can not add fax to cartables")
                Return -1
            Else
                Return CInt(objExec)
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in Add blacklist Cartable: " & ex.Message)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Cached cartable IDs. The value -1 means not resolved yet and matches
    ''' CheckOfflineCartableId's failure result; UpdateBlackListTelPhonelList sets
    ''' nBlackListCartableId.
    ''' </summary>
    Private nFaxCartableId As Integer = -1
    Private nBlackListCartableId As Integer = -1
    Private nPrivateCall As Integer = -1
    Public nTreeStart As Integer = -1
    ''' <summary>
    ''' Sets SecurityCartablID to NULL for one call, so that ImportAdd stops returning it.
    ''' </summary>
    Public Function UpdateImporttedCartable(ByVal sCallId As String) As Boolean
        Try
            TestConnection()

            m_command.Connection = m_Connection
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@CallId", sCallId)
            m_command.CommandText = "Update OfflineCallInfo Set SecurityCartablID = Null Where CallId = @CallId"
            m_command.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            g_LogFile.AddLog("Error in UpdateImporttedCartable: " & ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Links a call to a cartable in OfflineCartable unless that link already exists. It returns
    ''' True after inserting and False for an existing link. An exception is logged and also returns
    ''' True. CallId is passed ByRef but is not changed.
    ''' </summary>
    Public Function AddOfflineCartable(ByRef CallId As String, ByVal iCartableId As Integer) As Boolean
        Try
            TestConnection()
            Dim lcmd As New SqlClient.SqlCommand
            Dim objExec As Object = Nothing
            lcmd.Connection = m_Connection
            lcmd.Parameters.AddWithValue("@CallId", CallId)
            ' The integer cartable ID is written into the SQL text, while the call ID goes in as a
            ' parameter.
            lcmd.CommandText = "SELECT [iId] from OfflineCartable Where [CartableId] = " & iCartableId.ToString & " And [CallId] = @CallId"
            objExec = lcmd.ExecuteScalar()
            If IsDBNull(objExec) OrElse objExec Is Nothing Then
                lcmd.CommandText = " Insert into OfflineCartable([CartableId],[CallId]) Values (" & iCartableId.ToString & ",@CallId )"
                lcmd.ExecuteNonQuery()
                Return True
            Else
                Return (False)
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in update OfflineCartable : " & CallId.ToString & ", ex : " & ex.Message)
            Return (True)
        End Try
    End Function

    ''' <summary>
    ''' Links a call to every numeric ID in a pipe-separated list. For example, "3|x|7" adds links 3
    ''' and 7. Empty parts, such as those from "3||7", fail TryParse and are skipped.
    ''' AddOfflineCartable's results are ignored.
    ''' </summary>
    Private Sub DetectCatable(ByVal sAllCartables As String, ByVal sCallId As String)
        If Not sAllCartables Is Nothing AndAlso sAllCartables.Length > 0 Then
            Dim parts() As String = sAllCartables.Split("|")

            Dim nId As Integer = 0
            For i As Integer = 0 To parts.Length - 1
                If Integer.TryParse(parts(i), nId) Then
                    AddOfflineCartable(sCallId, nId)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Finds or creates the OfflineLocation row for an archive folder (name plus a date folder) on
    ''' a given server, card and channel, and returns its LocationID. With name "Arch" and a date
    ''' number of 1234, ArchiveFolderName becomes "Arch\1234". Errors are logged, reported through
    ''' g_TCPServer with dots changed to underscores, and return Guid.Empty.
    ''' </summary>
    Public Function GetCartableLocationId(ByRef callinfov As CCallInfo.CValue, ByVal name As String, ByVal path As String) As Guid
        TestConnection()
        Dim objExec As Object = Nothing
        Try

            m_cmb.Connection = m_Connection
            Dim dateFolder As String = ""
            ' A GetGDate setting of 1 selects the Gregorian date number; any other value selects
            ' the Persian one.
            If g_SettingMng.GetGDate = 1 Then
                dateFolder = callinfov.nStartSaveDataGregorian.ToString
            Else
                dateFolder = callinfov.nStartSaveDatePersian.ToString
            End If
            m_cmb.Parameters.Clear()
            m_cmb.Parameters.AddWithValue("@ArchiveFolderName", name & "\" & dateFolder)
            ' Nothing is replaced with an empty string so that each parameter carries a value.
            m_cmb.Parameters.AddWithValue("@Path", If(path, ""))
            m_cmb.Parameters.AddWithValue("@DBFolderName", If(callinfov.DBFolderName, ""))
            m_cmb.Parameters.AddWithValue("@RecordServerID", callinfov.nRecordServerID)
            ' If CardNum or ChannelNum is Nothing, ToString throws here, and the method ends in
            ' the catch block with Guid.Empty.
            m_cmb.Parameters.AddWithValue("@CardNum", callinfov.CardNum.ToString)
            m_cmb.Parameters.AddWithValue("@ChannelNum", callinfov.ChannelNum.ToString)
            ' A path longer than one character also restricts DBFolderName to that path. An empty
            ' or one-character path matches a location with any DBFolderName.
            If Not path Is Nothing AndAlso path.Length > 1 Then
                m_cmb.CommandText = "Select LocationId From OfflineLocation Where ArchiveFolderName = @ArchiveFolderName and DBFolderName = @Path and [RecordServerID] = @RecordServerID and [CardNum] = @CardNum and [ChannelNum] = @ChannelNum"
                objExec = m_cmb.ExecuteScalar()
            Else
                m_cmb.CommandText = "Select LocationId From OfflineLocation Where ArchiveFolderName = @ArchiveFolderName and [RecordServerID] = @RecordServerID and [CardNum] = @CardNum and [ChannelNum] = @ChannelNum"
                objExec = m_cmb.ExecuteScalar()
            End If
            If objExec Is Nothing OrElse IsDBNull(objExec) Then
                ' Parameters are not cleared, so the lookup parameters remain and this one is
                ' added only for the insert.
                m_cmb.Parameters.AddWithValue("@ArchiveFolderID", callinfov.ArchiveFolderId.ToString)
                If Not path Is Nothing AndAlso path.Length > 1 Then
                    ' The new LocationID is generated here and written as text. The path branch
                    ' also sets iType to 1, while the other branch leaves iType to the table
                    ' default.
                    m_cmb.CommandText = "INSERT INTO [NorvivexCo].[dbo].[OfflineLocation]   ([LocationID],[DBFolderName],[ArchiveFolderID],[ArchiveFolderName],[RecordServerID],[CardNum],[ChannelNum],[iType]) VALUES ('" + System.Guid.NewGuid.ToString + "',@Path,@ArchiveFolderID,@ArchiveFolderName,@RecordServerID,@CardNum,@ChannelNum,1)"
                Else
                    m_cmb.CommandText = "INSERT INTO [NorvivexCo].[dbo].[OfflineLocation]   ([LocationID],[DBFolderName],[ArchiveFolderID],[ArchiveFolderName],[RecordServerID],[CardNum],[ChannelNum]) VALUES ('" + System.Guid.NewGuid.ToString + "',@DBFolderName,@ArchiveFolderID,@ArchiveFolderName,@RecordServerID,@CardNum,@ChannelNum)"
                End If

                m_cmb.ExecuteNonQuery()
                If Not path Is Nothing AndAlso path.Length > 1 Then
                    ' The row is read back using the same keys plus DBFolderName. If several rows
                    ' match, ExecuteScalar returns the first one.
                    m_cmb.CommandText = "Select LocationId From OfflineLocation Where DBFolderName = @Path And ArchiveFolderName = @ArchiveFolderName and [RecordServerID] = @RecordServerID and [CardNum] = @CardNum and [ChannelNum] = @ChannelNum"
                Else
                    m_cmb.CommandText = "Select LocationId From OfflineLocation Where DBFolderName = @DBFolderName And ArchiveFolderName = @ArchiveFolderName and [RecordServerID] = @RecordServerID and [CardNum] = @CardNum and [ChannelNum] = @ChannelNum"
                End If

                objExec = m_cmb.ExecuteScalar()
                Return CType(objExec, Guid)
            End If
            Return CType(objExec, Guid)
        Catch ex As Exception
            g_LogFile.AddLog(ex.Message & " in Adding to cartable ")
            g_TCPServer.SendReport(ex.Message.Replace(".", "_"))
            Return System.Guid.Empty
        End Try
    End Function
#End Region

#Region " Get From DB "

    ''' <summary>
    ''' Returns up to 15 calls that are not deleted and have IsProcessed = -1, with a full file Path
    ''' built in SQL. The path is DBFolderName + ArchiveFolderName + \server\card#channel#\FileName
    ''' + extension. For example, with "D:\Rec\", "A1", server "S1", card 2, channel 5, file "f" and
    ''' SaveType 6, it gives "D:\Rec\A1\S1\card2channel5\f.MP3". On an error the log entry is
    ''' written and an empty or partly filled DataSet is returned.
    ''' </summary>
    Public Function GetCallInfo() As DataSet
        TestConnection()
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As New DataSet

        ' SaveType 0 or 1 maps to .BIN, 6 maps to .MP3, and any other value maps to .WAV.
        ' DBFolderName and ArchiveFolderName are joined with no separator, so any backslash
        ' between them must already be in the stored value. Under SQL Server's default setting, a
        ' NULL in any part makes Path NULL.
        Dim strsql As String = " SELECT TOP 15 l.[DBFolderName] + l.[ArchiveFolderName]+ '\'+  rs.[servername]  +  '\' + 'card' + " & vbTab & vbTab & _
            "ltrim(str(l.CardNum)) + 'channel' + ltrim(str(l.ChannelNum)) + '\' +        i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN'         WHEN 1 THEN '.BIN' WHEN 6 THEN '.MP3' ELSE '.WAV' END as Path ," & _
            "        i.[CallID], i.[SaveType], i.[ChannelID], i.[Duration], i.[CallerID], i.[CallNumbers],i.[PRISubscriber]," & _
            "        l.ArchiveFolderId,l.DBFolderName,l.CardNum,l.ChannelNum,l.RecordServerId,i.StartSaveDatePersian,i.[filename]," & _
            "        i.StartSaveDataGregorian,i.locationid, i.[startsavetime]  FROM [NorvivexCo].[dbo].[OfflineCallInfo] i" & _
            "        inner join OfflineLocation l  on  i.[LocationID] = l.[LocationID] " & _
            "        inner join OfflineChannel c on c.ChannelId = i.ChannelId" & _
            "        inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] Where IsDeleted = 0 and (IsProcessed=-1 ) "
        da = New SqlClient.SqlDataAdapter(strsql, m_Connection)
        Try
            da.Fill(ds)
            g_LogFile.AddLog("Get CallInfo.")
        Catch ex As Exception
            g_LogFile.AddLog("ex in Get CallInfo, ex : " & ex.Message)
        End Try
        nTry = 0
        Return ds
    End Function
    ''' <summary>
    ''' Builds the file path for one call as DBFolderName + ArchiveFolderName + \FileName +
    ''' extension, without the server, card and channel folders that GetCallInfo adds. A missing
    ''' call, a NULL path or an exception all return Nothing.
    ''' </summary>
    Public Function GetOneCallInfo(ByVal CallId As String) As String
        TestConnection()
        Dim sql As String = " SELECT  l.[DBFolderName] + l.[ArchiveFolderName]+ '\'+          i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN'         WHEN 1 THEN '.BIN' WHEN 6 THEN '.MP3' ELSE '.WAV' END as Path  FROM [NorvivexCo].[dbo].[OfflineCallInfo] i        inner join OfflineLocation l  on  i.[LocationID] = l.[LocationID]         inner join OfflineChannel c on c.ChannelId = i.ChannelId        inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] Where CallId = @CallId"
        Dim objExec As Object = Nothing
        Try
            m_cmb.CommandText = sql
            m_cmb.Connection = m_Connection
            m_cmb.Parameters.Clear()
            m_cmb.Parameters.AddWithValue("@CallId", CallId)
            objExec = m_cmb.ExecuteScalar()
            Return CType(objExec, String)
        Catch ex As Exception
            g_LogFile.AddLog("ex in Get CallInfo, ex : " & ex.Message)
        End Try
        nTry = 0
        Return Nothing
    End Function
    ''' <summary>
    ''' Rebuilds g_BlackListPhoneList from the chNum values of OfflineBlackList rows that belong to
    ''' the BlackList cartable, creating that cartable if needed. If the ID lookup fails, the filter
    ''' uses -1. Any exception returns False, and the list may be left cleared or partly filled.
    ''' </summary>
    Public Function UpdateBlackListTelPhonelList() As Boolean
        Dim myDs As DataSet
        Dim lchNum As String = ""
        Try
            g_BlackListPhoneList.Clear()
            myDs = GetTable("OfflineBlackList")
            nBlackListCartableId = CheckOfflineCartableId(CNorvivexCo.BlackList)
            ' DataTable.Select applies the filter in memory to the table loaded by GetTable.
            Dim myDr() As DataRow = myDs.Tables(0).Select("iCartableId = " & nBlackListCartableId.ToString)
            If myDr.Length > 0 Then
                For i As Integer = 0 To myDr.Length - 1
                    lchNum = CType(myDr(i).Item("chNum"), String)
                    g_BlackListPhoneList.Add(lchNum)
                Next
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves each non-NULL DTMFCode in SecurityCartable into AddInBL, passing the row ID and -1.
    ''' When AddInBL succeeds, the code is blanked so the row is not handed over again on the next
    ''' run. Each row has its own Try, so one bad row does not stop the loop.
    ''' </summary>
    Private Function UpdateBl() As Boolean
        Try
            Dim myDs As DataSet = GetTable("SecurityCartable")
            TestConnection()
            Dim lcmd As New SqlClient.SqlCommand("", m_Connection)

            Dim sDTMF As String = ""
            For i As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                Try
                    If IsDBNull(myDs.Tables(0).Rows(i).Item("DTMFCode")) Then
                        sDTMF = ""
                    Else
                        sDTMF = CType(myDs.Tables(0).Rows(i).Item("DTMFCode"), String)
                        If AddInBL(CType(myDs.Tables(0).Rows(i).Item("ID"), Integer), sDTMF, -1) Then
                            lcmd.CommandText = "Update SecurityCartable Set DTMFCode = '' Where ID = " & myDs.Tables(0).Rows(i).Item("ID").ToString
                            lcmd.ExecuteNonQuery()
                        End If
                    End If
                Catch : End Try
            Next

        Catch
        End Try

    End Function

    ''' <summary>
    ''' Adds the Virtual and DelFiles bit columns to SecurityCartable. Each ALTER has its own Try,
    ''' so if the first fails (for example, because the column already exists) the second still
    ''' runs. UpdateCartablList reads both columns.
    ''' </summary>
    Private Sub AlterTable()
        Dim lcmd As New SqlClient.SqlCommand("Alter Table SecurityCartable Add Virtual bit null ")
        lcmd.Connection = m_Connection
        Try
            lcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        lcmd.CommandText = "Alter Table SecurityCartable Add DelFiles bit null "
        lcmd.Connection = m_Connection
        Try
            lcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes both global cartable lists. While holding g_mutexCartablList it clears them, runs
    ''' UpdateBl and AlterTable, and releases the mutex. It then fills g_CartablList from
    ''' GetValidBlTable and g_QueryCartablList from GetValidQueryTable, adding one entry per mutex
    ''' hold, so another holder of the mutex can see the lists part-way filled. It returns False
    ''' only when an exception reaches the outer catch.
    ''' </summary>
    Public Function UpdateCartablList() As Boolean
        g_mutexCartablList.WaitOne()
        g_CartablList.Clear()
        g_QueryCartablList.Clear()
        UpdateBl()
        AlterTable()
        g_mutexCartablList.ReleaseMutex()
        Dim tb As DataTable
        Dim oCart As TCartabl
        Try
            tb = GetValidBlTable()
            If tb.Rows.Count <> 0 Then
                For i As Integer = 0 To tb.Rows.Count - 1
                    oCart = New TCartabl
                    ' Rows from GetValidBlTable supply iCartableId, CartableName, chNum, iPercent,
                    ' Virtual, Path, DelFiles and DelLogs.
                    oCart.iID = CType(tb.Rows(i).Item("iCartableId"), Integer)
                    oCart.sName = CType(tb.Rows(i).Item("CartableName"), String)
                    Try
                        ' Names are stored in their SetUTF8 form; if the conversion fails, the raw
                        ' name is kept.
                        oCart.sName = GetUTF8(oCart.sName)
                    Catch : End Try


                    If IsDBNull(tb.Rows(i).Item("chNum")) Then
                        oCart.strDTMFCode = ""
                    Else
                        oCart.strDTMFCode = CType(tb.Rows(i).Item("chNum"), String)
                    End If

                    If IsDBNull(tb.Rows(i).Item("iPercent")) Then
                        ' A NULL iPercent defaults to 60.
                        oCart.iPercent = 60
                    Else
                        oCart.iPercent = CInt(tb.Rows(i).Item("iPercent"))
                    End If

                    ' A NULL Virtual counts as virtual.
                    If IsDBNull(tb.Rows(i).Item("Virtual")) Then
                        oCart.bVirtual = True
                    Else
                        Try
                            ' The flag may arrive as a number or a Boolean, so four separate
                            ' comparisons are tried. A comparison that throws is ignored, and a
                            ' later comparison that holds overrides an earlier one. For a bit
                            ' column read as Boolean True, the "= True" check sets the flag.
                            If tb.Rows(i).Item("Virtual") = 1 Then
                                oCart.bVirtual = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = 0 Then
                                oCart.bVirtual = False
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = True Then
                                oCart.bVirtual = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = False Then
                                oCart.bVirtual = False
                            End If
                        Catch ex As Exception
                        End Try

                    End If

                    If IsDBNull(tb.Rows(i).Item("Path")) Then
                        oCart.strPath = ""
                    Else
                        oCart.strPath = CType(tb.Rows(i).Item("Path"), String)
                    End If
                    ' NULL DelFiles means files are not deleted; non-NULL values use the same four
                    ' comparisons as Virtual.
                    If IsDBNull(tb.Rows(i).Item("DelFiles")) Then
                        oCart.bDelFiles = False
                    Else

                        Try
                            If tb.Rows(i).Item("DelFiles") = 1 Then
                                oCart.bDelFiles = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = 0 Then
                                oCart.bDelFiles = False
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = True Then
                                oCart.bDelFiles = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = False Then
                                oCart.bDelFiles = False
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    ' NULL DelLogs means logs are not deleted; non-NULL values use the same four
                    ' comparisons.
                    If IsDBNull(tb.Rows(i).Item("DelLogs")) Then
                        oCart.bDelLogs = False
                    Else
                        Try
                            If tb.Rows(i).Item("DelLogs") = 1 Then
                                oCart.bDelLogs = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelLogs") = 0 Then
                                oCart.bDelLogs = False
                            End If
                        Catch ex As Exception
                        End Try


                        Try
                            If tb.Rows(i).Item("DelLogs") = True Then
                                oCart.bDelLogs = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelLogs") = False Then
                                oCart.bDelLogs = False
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    g_mutexCartablList.WaitOne()
                    g_CartablList.Add(oCart)
                    g_mutexCartablList.ReleaseMutex()
                Next
            End If

            tb = GetValidQueryTable()
            If tb.Rows.Count > 0 Then
                For i As Integer = 0 To tb.Rows.Count - 1
                    ' Query cartables read Id, CartableName, Virtual, Query, Path and DelFiles;
                    ' they take no DTMF code, percent or DelLogs.
                    Dim Cart As New TCartabl
                    Cart.iID = CType(tb.Rows(i).Item("Id"), Integer)
                    Cart.sName = CType(tb.Rows(i).Item("CartableName"), String)
                    Try
                        Cart.sName = GetUTF8(Cart.sName)
                    Catch : End Try
                    If IsDBNull(tb.Rows(i).Item("Virtual")) Then
                        Cart.bVirtual = True
                    Else
                        Try
                            If tb.Rows(i).Item("Virtual") = 1 Then
                                Cart.bVirtual = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = 0 Then
                                Cart.bVirtual = False
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = True Then
                                Cart.bVirtual = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("Virtual") = False Then
                                Cart.bVirtual = False
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                    ' A cartable is skipped when its Query is NULL or shorter than 5 characters
                    ' after each $ is turned into a single quote. For example, "$x$" becomes
                    ' "'x'", which has 3 characters and is left out. An exception here is
                    ' swallowed and the row continues.
                    Try
                        If IsDBNull(tb.Rows(i).Item("Query")) Then
                            Cart.strQuery = ""
                            GoTo Lbl
                        Else
                            Cart.strQuery = tb.Rows(i).Item("Query").ToString.Replace("$", "'")
                            If Cart.strQuery.Length < 5 Then
                                GoTo Lbl
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    If IsDBNull(tb.Rows(i).Item("Path")) Then
                        Cart.strPath = ""
                    Else
                        Cart.strPath = CType(tb.Rows(i).Item("Path"), String)
                    End If

                    If IsDBNull(tb.Rows(i).Item("DelFiles")) Then
                        Cart.bDelFiles = False
                    Else
                        Try
                            If tb.Rows(i).Item("DelFiles") = 1 Then
                                Cart.bDelFiles = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = 0 Then
                                Cart.bDelFiles = False
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = True Then
                                Cart.bDelFiles = True
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If tb.Rows(i).Item("DelFiles") = False Then
                                Cart.bDelFiles = False
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    g_mutexCartablList.WaitOne()
                    g_QueryCartablList.Add(Cart)
                    g_mutexCartablList.ReleaseMutex()
' Jump target for skipped query cartables, so they move to the next row without being added.
Lbl:
                Next
            End If
            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in UpdateCartablList, ex : " & ex.Message)
            Return False
        End Try
    End Function
#End Region

End Class
