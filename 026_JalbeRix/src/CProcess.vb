' Runs a worker thread that polls the database for recorded calls and takes each row through a
' pipeline. An 8 kHz A-law wave has its header fixed and is converted to an intermediate file (PCM
' ".out" for mono, a "_mono" copy for stereo). That file is scanned for DTMF, FSK, MDC, silence
' and fax, and the call is matched to cartables. The call is then turned into a tagged MP3 or tls
' file, or renamed, copied, marked or deleted. StartWork connects to the database, loads the
' cartable lists and starts the thread running OnProcess, which hands each pending row to Work
' until StopWork clears m_bContiniu. Work carries one CValue and one TDeleteMode through every
' step; the delete mode decides which later steps run, and the CValue is saved with
' UpdateCallInfo. GetRecordInfo and SetRecordInfo share the f stream and b buffer to carry a text
' block from the source wave into the converted file, while CRM.xml can ask for a copy of each
' wave or MP3.
Imports NorvivexMp3Convertion
Imports ConvertToWav24Bit
Imports bsp_m_api
Imports NorvivexStereoConvertion
Imports DataConversion
Imports System.Threading
Imports System.IO
Imports Mp3Tags
Imports TelsaMDCDetectionWrapper
Imports System.Math
Imports System.Data.SqlClient.SqlConnection
Imports NetworkApi
Imports System.Xml
Imports System.Reflection
Imports System.Windows.Forms

Public Class CProcess
    ''' <summary>
    ''' Database gateway created in StartWork; every query, update and delete in this class goes
    ''' through it, so no processing method can run before StartWork has connected it.
    ''' </summary>
    Private m_NorvivexCo As CNorvivexCo
    ''' <summary>
    ''' Loop flag for OnProcess: StartWork sets it and StopWork clears it. The loop tests it only at
    ''' the top of each pass, so a batch that has already been fetched is finished before the thread
    ''' stops.
    ''' </summary>
    Private m_bContiniu As Boolean
    ''' <summary>
    ''' The thread is bound to OnProcess when the instance is built and started by StartWork. A .NET
    ''' Thread object cannot be started twice, so a second StartWork on the same instance throws
    ''' ThreadStateException.
    ''' </summary>
    Private m_thProcess As New Thread(AddressOf OnProcess)
#Region "WaveAlaw Banck Stuff"
    ''' <summary>
    ''' Number of header bytes CodeMp3 writes in front of the MP3 data. Its copy loop runs from 0 to
    ''' 11, exactly this many bytes, so the loop bound and this constant must change together or the
    ''' MP3 data would start at the wrong offset.
    ''' </summary>
    Public Const nHeader As Integer = 12

    ' Declare variables
    Dim f As FileStream = Nothing
    ' The FileStream is used for reading and writing to files
    Dim b(2000) As Byte
    ' We will use this in the Read() Method of the Stream class
#End Region

    Enum TAudioType
        WaveAlawType = 1
        WavePcm16Type = 2
        Mp3Type = 3
    End Enum
    ''' <summary>
    ''' Result of ProcessDtmf, telling which outputs it filled: Tone when only the tone string is
    ''' set, Cid when only the caller ID is set, Both when the string held both parts.
    ''' </summary>
    Enum TDtmfType
        Tone = 0
        Cid = 1
        Both = 2
    End Enum
    ' DTMFDetection.dll and FSKDetection.dll are native Windows DLLs; their managed stand-ins (stubs/) do the work.
    Function FileDTMFDetectionV1( _
      ByVal vtFileName As Object, ByRef vtDTMFs As Object) As Integer
        ' DetectDtmf treats 0 as success and reads vtDTMFs only in that case.
        Return DTMFDetection.DTMFDetectionDll.FileDTMFDetectionV1(vtFileName, vtDTMFs)
    End Function
    Function FileFSKDetectionV1( _
      ByVal vtFileName As Object, ByRef vtFSK As Object) As Integer
        ' DetectFsk treats 0 as success; on any other value it clears the caller ID it was given.
        Return FSKDetection.FSKDetectionDll.FileFSKDetectionV1(vtFileName, vtFSK)
    End Function
    ''' <summary>
    ''' ConnectToArchiveServer calls this with ForceCond 1 before opening a new session. The result
    ''' is stored but never checked, and any exception is swallowed.
    ''' </summary>
    Declare Function NetUseDel Lib "NETAPI32" ( _
      ByRef UncServerName As String, ByRef UseName As String, ByVal ForceCond As Integer) As Integer
    ''' <summary>
    ''' Return codes of the DataConversion converters. ConvertToOut and the mono branch of
    ''' ConverToMp3 map each one to a log line and a report; a value outside this list matches no
    ''' Case, so those functions return False.
    ''' </summary>
    Enum TDataConversionDLLRetVal
        CONVERSION_SUCCESSFULL = 0
        ERROR_IN_OPENING_INPUT_FILE = 1
        ERROR_IN_OPENING_OUTPUT_FILE = 2
        NO_CONVERTOR_FOUND = 3
        ERROR_IN_CONVERSION = 4
        INVALID_ARG = 5
    End Enum
    ''' <summary>
    ''' How Work sets it: both cartable delete flags give ActualDeleted, so the row and file are
    ''' removed and nothing else runs. Files only gives DeleteFile, so detections still run, no MP3
    ''' is made and the file is deleted at the end. Logs only gives VirtualDeleted, so detections
    ''' are skipped and the row is kept with nIsDeleted = 1. "***" in the DTMF forces DeleteFile,
    ''' and a fully silent file forces ActualDeleted.
    ''' </summary>
    Enum TDeleteMode
        NotDeleted = 0
        ActualDeleted = 1
        VirtualDeleted = 2
        DeleteFile = 3
    End Enum

    ''' <summary>
    ''' One-letter codes for the start and end save mode. MakeCommentTag writes these letters and
    ''' MakeMp3TagCode adds their character codes, so changing a letter changes both tag strings.
    ''' </summary>
    Const strConstManualSave As String = "a"
    Const strConstScheduling As String = "b"
    Const strConstSignaling As String = "c"
    Const strConstVox As String = "d"
    Const strConstRing As String = "e"
    Const strConstCid As String = "f"
    Const strConstUnknown As String = "g"

    ''' <summary>
    ''' One-letter codes for the call type, used the same way by MakeCommentTag and MakeMp3TagCode.
    ''' </summary>
    Const strConstManual As String = "a"
    Const strConstNone As String = "b"
    Const strConstMissedCall As String = "c"
    Const strConstIncomming As String = "d"
    Const strConstOutgoing As String = "e"
    Const strConstNoCallType As String = "f"

    ''' <summary>
    ''' One-letter codes for the caller ID type, used the same way by MakeCommentTag and
    ''' MakeMp3TagCode.
    ''' </summary>
    Const strConstCIDDtmf As String = "a"
    Const strConstCIDFsk As String = "b"
    Const strConstCIDSignaling As String = "c"
    Const strConstNoCidType As String = "d"

    ''' <summary>
    ''' Declared WithEvents so the three handlers at the end of the class are attached. CheckStereo
    ''' creates it on first use and keeps it for every later row.
    ''' </summary>
    WithEvents mp3convertion As NorvivexMp3Convertion.NorvivexMP3Converter = Nothing

    ''' <summary>
    ''' Built in New; any failure there is swallowed and leaves this Nothing. Only Work's fax path
    ''' uses it.
    ''' </summary>
    Dim stereoToMono As clsNorvivexConvertion

    Public Sub New()
        Try
            stereoToMono = New clsNorvivexConvertion
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The TCP server is created first because the connect loop and everything
    ''' after it report through it. The cartable lists are loaded before the thread starts, so the
    ''' first Work call already sees them.
    ''' </summary>
    Public Sub StartWork()
        m_bContiniu = True

        g_TCPServer = New clsmTCPServer
        g_TCPServer.Enable = True

        m_NorvivexCo = New CNorvivexCo()
        ' The only way out of this loop is a successful Connect, and there is no pause between
        ' attempts. StartWork therefore blocks, sending a failure report on each try, until the
        ' database is reachable.
        While True
            If (m_NorvivexCo.Connect) Then
                g_TCPServer.SendReport("Connected to SQL(NorvivexCo).")
                Exit While
            Else
                g_TCPServer.SendReport("Can not connected to SQL(NorvivexCo).")
            End If
        End While

        g_import = New clsImportOldCartable
        ' These calls complete before m_thProcess starts, so the first row processed by Work sees
        ' their results.
        m_NorvivexCo.AddInPrivateCallCartable()
        m_NorvivexCo.AddInTreeStarCartable()
        m_NorvivexCo.AddInFaxCartable()
        m_NorvivexCo.UpdateCartablList()
        m_NorvivexCo.UpdateBlackListTelPhonelList()

        g_import.Enable = True
        m_thProcess.Start()

    End Sub

    ''' <summary>
    ''' The thread is not joined. A Work call already in progress keeps running after the
    ''' disconnect, and the loop ends only at its next test of m_bContiniu.
    ''' </summary>
    Public Sub StopWork()

        m_bContiniu = False
        m_NorvivexCo.Disconnect()
        g_import.Enable = False

    End Sub

    ''' <summary>
    ''' Thread body. It opens one archive-server session with the stored credentials, then repeats:
    ''' fetch pending rows, process each with Work, and pause briefly when there are none.
    ''' </summary>
    Private Sub OnProcess()

        g_TCPServer.SendReport("Start Process")

        Try
            Dim strPassWord As String
            Dim strUserName As String
            Dim strServerName As String

            ' Uses only the first row of Offlinegeneralsetting. A missing row, a missing column or
            ' a DBNull throws, the catch swallows it, and the loop still starts without any
            ' session.
            Dim ds As DataSet = m_NorvivexCo.GetTable("Offlinegeneralsetting")
            strServerName = ds.Tables(0).Rows(0).Item("ServerName")
            strUserName = ds.Tables(0).Rows(0).Item("UserName")
            strPassWord = ds.Tables(0).Rows(0).Item("Password")
            ConnectToArchiveServer(strServerName, strUserName, strPassWord)
        Catch ex As Exception

        End Try

        While (m_bContiniu)

            ' A fresh batch is fetched on every pass. Its rows are handled one at a time in table
            ' order on this thread.
            Dim dsCallInfo As DataSet = m_NorvivexCo.GetCallInfo()
            Try
                If (dsCallInfo.Tables(0).Rows.Count <> 0) Then
                    g_LogFile.AddLog("CallInfo has " & dsCallInfo.Tables(0).Rows.Count & "rows for processing.")

                    g_TCPServer.SendReport("CallInfo has row for process")

                    ' Work catches its own exceptions and returns False, which is not checked
                    ' here, so one bad row does not stop the rest of the batch.
                    For n As Integer = 0 To dsCallInfo.Tables(0).Rows.Count - 1
                        Work(dsCallInfo.Tables(0).Rows(n))
                    Next
                    g_TCPServer.SendReport("Try Getting rows for processing...")
                Else
                    g_LogFile.AddLog("CallInfo has not any row for processing.")

                    g_TCPServer.SendReport("CallInfo has not row for process, sleep")

                    ' Sleep(3) waits 3 × 500 ms, so an empty table is polled about every 1.5
                    ' seconds.
                    Sleep(3)
                End If
            Catch ex As Exception
                ' After a logged exception the loop goes straight to the next fetch, with no
                ' pause.
                g_LogFile.AddLog("ex in OnProcess, ex : " & ex.Message)
            End Try


        End While

    End Sub

    ''' <summary>
    ''' Returns True when the server is this machine or a session opens with a zero result.
    ''' Otherwise it makes up to four attempts 500 ms apart, reports the last error code and returns
    ''' False; an exception also returns False.
    ''' </summary>
    Public Function ConnectToArchiveServer(ByVal strServerName As String, ByVal username As String, ByVal pass As String) As Boolean
        Dim n As Integer = 0
        Dim ret As Boolean
        Dim con As Integer
        Dim nRet As Integer
        Try
            Dim sess As New NetworkApi.session

            ' The names are compared without regard to case. A local match sets con to 0, so the
            ' success branch runs without any network call.
            If (UCase(My.Computer.Name) = UCase(strServerName)) Then
                con = 0
                g_LogFile.AddLog("Local, Don't need to open a session.")
            Else
                Try
                    Dim strUserName As String
                    strUserName = username
                    ' Any existing connection and session to the server are dropped first. Both
                    ' results are overwritten without being checked, and the empty Catch ignores
                    ' failures here.
                    nRet = NetUseDel(strServerName, strUserName, 1)
                    nRet = sess.SessionDell(strServerName, My.Computer.Name, "ADMIN")


                Catch ex As Exception

                End Try
' n counts retries. If every attempt fails, the tries run with n = 0, 1, 2 and 3, so four attempts
' in all; on the fourth failure n < 3 is false and the error branch runs.
retry:
1:
                con = sess.AddSession_NetUseAdd(strServerName, username, pass)
            End If
            If (con = 0) Then
                g_LogFile.AddLog("Open a session for RecordServer : " & strServerName)
                ret = True
            ElseIf (n < 3) Then
                Thread.Sleep(500)
                n = n + 1
                GoTo retry
            Else
                g_LogFile.AddLog("Can not open a session for RecordServer : " & strServerName)
                g_TCPServer.SendReport("Error in connecting to " & strServerName & ": " & con.ToString & " **." & vbLf & vbCr)
                ' n goes back to 0, but it is a local, so the next call starts fresh anyway.
                n = 0
                ret = False
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in Session openning: " & ex.Message)
            g_TCPServer.SendReport("ex in Session openning: " & ex.Message)

        End Try

        ' ret starts False, so the exception path returns False as well.
        Return ret

    End Function
    ''' <summary>
    ''' Copies one CallInfo row into CallInfoV and echoes the main fields to both logs. CallNumbers,
    ''' CallerID and PRISubscriber are optional and skipped when DBNull. Any other missing or DBNull
    ''' column throws, the method returns False, and the fields read before the failing column keep
    ''' their new values.
    ''' </summary>
    Private Function ReadCallInfo(ByRef row As DataRow, ByRef CallInfoV As CNorvivexCo.CCallInfo.CValue) As Boolean
        Try
            g_TCPServer.SendReport("Read : ")

            g_LogFile.AddLog("Read : ")

            CallInfoV.strPath = row.Item("Path")

            g_TCPServer.SendReport("    Path      : " & CallInfoV.strPath)
            g_LogFile.AddLog("    Path      : " & CallInfoV.strPath)

            ' The CallID column must hold a Guid; the assignment converts the boxed value without
            ' any check.
            CallInfoV.guidCallID = row.Item("CallID")

            g_TCPServer.SendReport("    CallID    : " & CallInfoV.guidCallID.ToString)
            g_LogFile.AddLog("    CallID    : " & CallInfoV.guidCallID.ToString)

            CallInfoV.nSaveType = row.Item("SaveType")

            g_TCPServer.SendReport("    SaveType  : " & CallInfoV.nSaveType.ToString)
            g_LogFile.AddLog("    SaveType  : " & CallInfoV.nSaveType.ToString)

            CallInfoV.nChannelID = row.Item("ChannelID")

            g_TCPServer.SendReport("    ChannelID : " & CallInfoV.nChannelID)
            g_LogFile.AddLog("    ChannelID : " & CallInfoV.nChannelID)

            CallInfoV.nDuration = row.Item("Duration")

            g_TCPServer.SendReport("    Duration  : " & CallInfoV.nDuration)
            g_LogFile.AddLog("    Duration  : " & CallInfoV.nDuration)

            If (Not IsDBNull(row("CallNumbers"))) Then
                CallInfoV.strCallNumbers = row.Item("CallNumbers")
                g_TCPServer.SendReport("    CallNumbers  : " & CallInfoV.strCallNumbers)
                g_LogFile.AddLog("    CallNumbers  : " & CallInfoV.strCallNumbers)

            End If
            If (Not IsDBNull(row("CallerID"))) Then
                CallInfoV.strCallerID = row.Item("CallerID")
                g_TCPServer.SendReport("    CallerID  : " & CallInfoV.strCallerID)
                g_LogFile.AddLog("    CallerID  : " & CallInfoV.strCallerID)
            End If

            ' ToString turns a DBNull ArchiveFolderId into "", while DBFolderName is assigned
            ' directly and throws on DBNull.
            CallInfoV.ArchiveFolderId = row.Item("ArchiveFolderId").ToString()
            CallInfoV.DBFolderName = row.Item("DBFolderName")

            CallInfoV.CardNum = row.Item("CardNum")

            ' PRISubscriber has its own Try, so a bad value there is reported and the remaining
            ' columns are still read.
            Try
                If (Not IsDBNull(row("PRISubscriber"))) Then
                    CallInfoV.strPRISubscriber = row.Item("PRISubscriber")
                End If

            Catch exxx As Exception
                g_TCPServer.SendReport("err  " + row.Item("PRISubscriber"))
            End Try

            CallInfoV.ChannelNum = row.Item("ChannelNum")
            CallInfoV.guidLocationID = row.Item("LocationId")

            CallInfoV.nRecordServerID = row.Item("RecordServerId")

            CallInfoV.nStartSaveDatePersian = row.Item("StartSaveDatePersian")
            CallInfoV.nStartSaveDataGregorian = row.Item("StartSaveDataGregorian")
            ' ToString makes a DBNull FileName into "" instead of throwing.
            CallInfoV.strFileName = row.Item("FileName").ToString()

            CallInfoV.nStartSaveTime = row.Item("StartSaveTime")
            g_LogFile.AddLog("    Duration  : " & CallInfoV.nDuration)


            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in ReadCallInfo, ex : " & ex.Message)


            Return False
        End Try
    End Function
    ''' <summary>
    ''' Marks v as stereo when the converter reports the file as not mono. bStereo is only ever set
    ''' to True here, and Work builds a new CValue per row, so nothing resets it. The method returns
    ''' False only on an exception; a converter error text is logged but still returns True.
    ''' </summary>
    Private Function CheckStereo(ByRef v As CNorvivexCo.CCallInfo.CValue) As Boolean
        Try
            If (mp3convertion Is Nothing) Then
                mp3convertion = New NorvivexMp3Convertion.NorvivexMP3Converter
            End If
            Dim ret As Boolean
            Dim strErr As String = ""

            ret = (mp3convertion.CheckFormatIsMono(v.strPath, strErr) = False)
            If (ret) Then

                g_LogFile.AddLog("File is Stereo.")
                g_TCPServer.SendReport("Fileis Stereo ")
                v.bStereo = True
            End If
            If (strErr.Length > 0) Then
                g_LogFile.AddLog("Check Stereo Error:" & strErr & ".")
                g_TCPServer.SendReport("Check Stereo Error:" & strErr)
            End If

            Return True

        Catch ex As Exception
            g_LogFile.AddLog("Exin  CheckStereo:" & ex.Message & ".")

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the database for the cartable's location. Guid.Empty returns False and changes nothing.
    ''' Otherwise it stores that location and renames the file in its own folder to the six-digit
    ''' start time plus the old extension, updating strPath and strFileName. A failed rename is
    ''' ignored and still returns True, with the path unchanged.
    ''' </summary>
    Private Function MoveToCartableFolder(ByRef callinfov As CNorvivexCo.CCallInfo.CValue, ByRef cartable As TCartabl) As Boolean


        Dim uidLocationId As Guid = m_NorvivexCo.GetCartableLocationId(callinfov, cartable.sName, cartable.strPath)
        If (uidLocationId.CompareTo(Guid.Empty) <> 0) Then
            callinfov.guidLocationID = uidLocationId

            Dim strOldPath As String 'path
            Dim strOldFileName As String 'file name
            Dim strNewFileName As String 'new file name
            Dim strNewPath As String 'new path

            strOldPath = callinfov.strPath
            strOldFileName = Path.GetFileName(strOldPath)
            ' Zero padding to six digits: nStartSaveTime 93015 with "D:\rec\x.wav" gives the new
            ' name "093015.wav" in "D:\rec". Values above 999999 keep all their digits.
            strNewFileName = callinfov.nStartSaveTime.ToString("000000") & System.IO.Path.GetExtension(strOldFileName)
            strNewPath = System.IO.Path.GetDirectoryName(strOldPath) & "\" & strNewFileName
            Try
                ' RenameFile takes only the new name and throws if that name already exists. The
                ' catch then leaves strPath and strFileName pointing at the old file.
                My.Computer.FileSystem.RenameFile(strOldPath, strNewFileName)


                callinfov.strFileName = System.IO.Path.GetFileNameWithoutExtension(strNewFileName)
                callinfov.strPath = strNewPath

            Catch ex As Exception

            End Try

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Processes one row end to end and always saves its outcome through UpdateCallInfo unless the
    ''' row was deleted. It returns True when no exception escaped; otherwise it marks the row
    ''' ProcessWithError, saves it and returns False.
    ''' </summary>
    Private Function Work(ByRef row As DataRow) As Boolean

        ' Every detector flag starts True, so a detector skipped by its channel setting or by the
        ' delete mode counts as passed in the combined check before MP3 conversion.
        Dim bConvertRet As Boolean = True
        Dim bMp3Ret As Boolean = True
        Dim bDtmfRet As Boolean = True
        Dim bFskRet As Boolean = True
        Dim bMdcRet As Boolean = True
        Dim bFaxDetectionRet As Boolean = True
        Dim bSilenceRet As Boolean = True
        Dim bMovedToCartable As Boolean = False
        Dim callinfov As New CNorvivexCo.CCallInfo.CValue()


        Try


            Dim nMinCallDurationSetting As Integer
            ' CRM.xml is read again for every row, so edits to it apply from the next call onward.
            Dim crmSettings = ReadCrmSettings()

            g_TCPServer.SendReport("----------")

            ' Rows that are not A-law keep NotDeleted, so the duration check and the save at the
            ' end still run for them.
            Dim eDeleteMode As TDeleteMode = TDeleteMode.NotDeleted

            ReadCallInfo(row, callinfov)
            ' Only 8 kHz A-law recordings go through conversion and detection. MP3 rows are only
            ' marked successful, and any other type keeps its stored processed state.
            If (callinfov.nSaveType = TFileType.wavAlaw_8000HZ) Then

                Dim strOutWind As String = ""
                Dim bExistStar As Boolean = False
                Dim bHasSilencePart As Boolean = False
                Dim bFaxDetect As Boolean = False
                Dim strRecordInfo As String = ""
                ' The text block is read before FixHeader runs on the file. An empty result means
                ' SetRecordInfo is never called later.
                If (GetRecordInfo(strRecordInfo, callinfov.strPath) = False) Then
                    strRecordInfo = ""
                End If

                If (callinfov.nSaveType = TFileType.wavAlaw_8000HZ) Then

                    ' FixHeader rewrites the source file in place, before the stereo check and the
                    ' conversions read it.
                    DataConversion.WaveConverter.FixHeader(callinfov.strPath)

                End If

                CheckStereo(callinfov)

                bConvertRet = True
                bDtmfRet = True

                ' The wave copy keeps its own file name and overwrites a file of the same name in
                ' the CRM folder.
                If (crmSettings.ConfigFileExists AndAlso crmSettings.FileType.ToLower() = "wave") Then
                    CrmLog("Copying file: '" + Path.GetFileName(callinfov.strPath) + "' to directory: " + crmSettings.CrmDirectoryPath)
                    File.Copy(callinfov.strPath, _
                              Path.Combine(crmSettings.CrmDirectoryPath, Path.GetFileName(callinfov.strPath)), True)
                End If

                ' Mono files go through ConvertToOut to "<name>.out". Stereo files get a
                ' "<name>_mono<ext>" copy instead, so "D:\r\a.wav" gives "D:\r\a_mono.wav".
                ' StereoToMono's result is not checked, which leaves bConvertRet True on that
                ' path.
                If (Not callinfov.bStereo) Then

                    bConvertRet = ConvertToOut(callinfov.strPath, strOutWind, 1)

                Else
                    strOutWind = System.IO.Path.GetDirectoryName(callinfov.strPath) & "\" & System.IO.Path.GetFileNameWithoutExtension(callinfov.strPath) & "_mono" & System.IO.Path.GetExtension(callinfov.strPath)

                    WaveConverter.StereoToMono(callinfov.strPath, strOutWind)

                End If

                Dim bDelFiles As Boolean = False

                Dim bDelLogs As Boolean = False

                If (bConvertRet) Then

                    ' All detectors work on the intermediate file, not the source. ProcessDtmf
                    ' fills strOfflineTone and strOfflineCid from the detected digits.
                    bDtmfRet = DetectDtmf(strOutWind, callinfov.strOfflineTone, callinfov.strOfflineCid, bExistStar)

                    ' "***" in the hardware-collected call numbers counts the same as "***" found
                    ' in the audio.
                    If (Not callinfov.strCallNumbers Is Nothing) Then
                        bExistStar = (bExistStar Or (callinfov.strCallNumbers.Contains("***")))

                    End If
                    Dim cartabl As TCartabl = Nothing
                    ' DetectCartabl only ever sets the delete flags to True, so they start False
                    ' here for each row.
                    callinfov.bDelFiles = False
                    callinfov.bDelLogs = False
                    ' Arguments in order: PRI subscriber, hardware caller ID, hardware numbers,
                    ' DTMF caller ID and DTMF tone. The result is the "|id|id|" list of matched
                    ' cartables, or "" when none match.
                    callinfov.strSecurityCartablID = DetectCartabl(callinfov.strPRISubscriber, callinfov.strCallerID, callinfov.strCallNumbers, callinfov.strOfflineCid, _
                                                       callinfov.strOfflineTone, cartabl, bDelFiles, bDelLogs)
                    g_TCPServer.SendReport("Cartabl detect" + callinfov.strSecurityCartablID)

                    ' Both flags give ActualDeleted, files only gives DeleteFile, logs only gives
                    ' VirtualDeleted, and neither leaves NotDeleted.
                    eDeleteMode = TDeleteMode.NotDeleted
                    If ((bDelFiles) And (bDelLogs)) Then
                        eDeleteMode = TDeleteMode.ActualDeleted
                    Else
                        If (bDelFiles) Then
                            eDeleteMode = TDeleteMode.DeleteFile
                        Else
                            If (bDelLogs) Then
                                eDeleteMode = TDeleteMode.VirtualDeleted
                            End If
                        End If
                    End If
                    ' Only a non-virtual match is returned in cartabl. The rename here sets
                    ' bMovedToCartable, which later triggers a copy to the stored destination.
                    If (Not cartabl Is Nothing) Then
                        If (MoveToCartableFolder(callinfov, cartabl)) Then
                            bMovedToCartable = True
                        End If
                    End If

                    ' The nTreeStart ID is added once: "" becomes "|9|" and "|4|" becomes "|4|9|"
                    ' for nTreeStart 9. The delete mode then becomes DeleteFile, overriding
                    ' whatever the cartables chose.
                    If (bExistStar) Then
                        g_TCPServer.SendReport("Has *** in dtmf")
                        If (callinfov.strSecurityCartablID Is Nothing) Then
                            callinfov.strSecurityCartablID = ""
                        End If
                        If (Not callinfov.strSecurityCartablID.EndsWith("|")) Then
                            callinfov.strSecurityCartablID += "|"
                        End If
                        If (Not (callinfov.strSecurityCartablID.Contains("|" & m_NorvivexCo.nTreeStart.ToString & "|"))) Then
                            callinfov.strSecurityCartablID += m_NorvivexCo.nTreeStart.ToString & "|"
                        End If
                        eDeleteMode = TDeleteMode.DeleteFile

                    End If
                    ' Detections run only when the file is kept (NotDeleted) or will be deleted
                    ' after processing (DeleteFile). ActualDeleted and VirtualDeleted skip them
                    ' and go to the Else branch.
                    If (eDeleteMode = TDeleteMode.NotDeleted Or eDeleteMode = TDeleteMode.DeleteFile) = True Then

                        ' strOfflineCid already holds the DTMF caller ID. A successful FSK run
                        ' replaces it, and a failed run clears it to "".
                        bFskRet = DetectFsk(strOutWind, callinfov.strOfflineCid)

                        If (GVal.g_SettingMng.GetMdcDetection(callinfov.nChannelID) <> TActiveDetection.Deactive) Then
                            g_TCPServer.SendReport("Mdc Setting in ChanneID " & callinfov.nChannelID & " is active")
                            bMdcRet = DetectMdc(strOutWind, callinfov.strMdc)

                        Else
                            g_TCPServer.SendReport("Mdc Setting in ChanneID " & callinfov.nChannelID & " is not active")
                        End If

                        If (GVal.g_SettingMng.GetSilenceDetection(callinfov.nChannelID) <> TActiveDetection.Deactive) Then
                            g_TCPServer.SendReport("Silence Setting in ChanneID " & callinfov.nChannelID & " is active")
                            ' The source path is used only for admin-mode copies, and the
                            ' intermediate file is what gets analysed. A fully silent result turns
                            ' eDeleteMode into ActualDeleted, and a partly silent one rewrites
                            ' nDuration.
                            bSilenceRet = DetectSilence(callinfov.strPath, strOutWind, eDeleteMode, bHasSilencePart, callinfov.nDuration, GVal.g_SettingMng.GetModeUse)
                        Else
                            g_TCPServer.SendReport("Silence Setting in ChanneID " & callinfov.nChannelID & " is not active")
                        End If


                        ' Tested again because silence detection may have switched the mode to
                        ' ActualDeleted.
                        If (eDeleteMode = TDeleteMode.NotDeleted Or eDeleteMode = TDeleteMode.DeleteFile) Then

                            ' Fax detection needs the kept mode, a mono file and an active channel
                            ' setting, and it reads the source wave rather than the ".out" file.
                            If ((eDeleteMode = TDeleteMode.NotDeleted) AndAlso (callinfov.bStereo = False) AndAlso (GVal.g_SettingMng.GetFaxDetection(callinfov.nChannelID) <> TActiveDetection.Deactive)) Then
                                g_TCPServer.SendReport("Fax detection Setting in ChanneID " & callinfov.nChannelID & " is active")

                                Dim strFax As String = callinfov.strPath
                                Dim strErr As String = ""

                                If (callinfov.bStereo) Then
                                    strFax = stereoToMono.ConvertStereoToMono(strFax, strErr, True)

                                    If (strFax.Length = 0) Then
                                        g_TCPServer.SendReport("Stereo To Mono Error " & strErr)

                                    End If
                                End If
                                bFaxDetectionRet = DetectFax(strFax, callinfov.guidFaxID, GVal.g_SettingMng.GetModeUse, bFaxDetect)
                            Else
                                g_TCPServer.SendReport("Fax detection Setting in ChanneID " & callinfov.nChannelID & " is not active")
                            End If


                            ' One failed detector marks the row ProcessWithError and no MP3 is
                            ' produced.
                            If (bDtmfRet AndAlso bFskRet AndAlso bMdcRet AndAlso bSilenceRet AndAlso bFaxDetectionRet) Then

                                ' The output format is configured per channel.
                                Dim outputFileType As TFileType = GVal.g_SettingMng.GetOutputFileType(callinfov.nChannelID)
                                g_TCPServer.SendReport("Output file type : " & outputFileType.ToString())
                                ' No MP3 is made for a file marked DeleteFile, because it is
                                ' removed at the end anyway.
                                If (((outputFileType = TFileType.mp3) Or (outputFileType = TFileType.tls)) AndAlso (eDeleteMode <> TDeleteMode.DeleteFile)) Then
                                    If (Not bFaxDetect) Then

                                        ' For stereo, ConverToMp3 re-reads the A-law source as two
                                        ' channels, so the "_mono" file is dropped here. Pointing
                                        ' strOutWind at the source also makes the DeleteFile after
                                        ' this block remove the original wave, which the stereo
                                        ' branch of ConverToMp3 leaves in place, once an MP3
                                        ' replaces it.
                                        If (callinfov.bStereo) Then
                                            DeleteFile(strOutWind)
                                            strOutWind = callinfov.strPath
                                        End If

                                        ' On success strPath names the new ".MP3" file and
                                        ' nSaveType becomes mp3. On failure both still describe
                                        ' the wave.
                                        bMp3Ret = ConverToMp3(strOutWind, callinfov.strPath, callinfov.nSaveType, callinfov.bStereo)



                                        ' Copies whatever strPath names at this point, which is
                                        ' the MP3 after a successful conversion.
                                        If (crmSettings.ConfigFileExists AndAlso crmSettings.FileType.ToLower() = "mp3") Then

                                            CrmLog("Copying file: '" + Path.GetFileName(callinfov.strPath) + "' to directory: " + crmSettings.CrmDirectoryPath)
                                            File.Copy(callinfov.strPath, Path.Combine(crmSettings.CrmDirectoryPath, Path.GetFileName(callinfov.strPath)), True)

                                        End If


                                        ' Tags are written only to a successfully converted file,
                                        ' before any tls coding changes its name.
                                        If (bMp3Ret) Then
                                            Dim Mp3Info As Mp3Tags.Mp3Info = New Mp3InfoClass
                                            Dim strArtist, strAlbum, strComment, strMp3Tag As String
                                            strArtist = MakeArtistTag(callinfov)
                                            strAlbum = MakeAlbumTag(callinfov)
                                            strComment = MakeCommentTag(callinfov)
                                            strMp3Tag = MakeMp3TagCode(callinfov)

                                            Mp3Info.SetTags(callinfov.strPath, strAlbum, strArtist, strComment, strMp3Tag)

                                            ' CodeMp3 receives strPath ByRef and changes it to the
                                            ' ".tls" path, so every later step (record info,
                                            ' duration, copies) uses the coded file.
                                            If (outputFileType = TFileType.tls) Then
                                                If (g_SettingMng.GetCodeMp3 = 1) Then
                                                    CodeMp3(callinfov.strPath)
                                                    callinfov.nSaveType = TFileType.tls
                                                End If
                                            End If
                                            callinfov.nIsProcessed = TIsProcessedVaue.ProcessSuccessfully
                                            g_TCPServer.SendReport("finish all the Process successfully")
                                        Else
                                            'convertion Error
                                            callinfov.nIsProcessed = TIsProcessedVaue.ProcessWithError
                                            g_TCPServer.SendReport("finish all the Process with error, mp3 convertion error")
                                        End If
                                        ' The text block taken from the source wave is written
                                        ' into the file strPath now names.
                                        If (strRecordInfo.Length > 0) Then
                                            SetRecordInfo(strRecordInfo, callinfov.strPath)
                                        End If

                                    Else
                                        g_TCPServer.SendReport("Fax file dont convert to mp3")
                                    End If


                                ElseIf (outputFileType = TFileType.wav24_48000HZ) Then


                                End If


                            Else
                                callinfov.nIsProcessed = TIsProcessedVaue.ProcessWithError
                                g_TCPServer.SendReport("finish all the Process with error, bDtmfRet = " & bDtmfRet.ToString & " bFskRet = " & bFskRet.ToString & "bMdcRet = " & bMdcRet.ToString & "bSilenceRet = " & bSilenceRet.ToString & " bFaxDetectionRet = " & bFaxDetectionRet.ToString)
                            End If

                        Else
                            ' Reached only after silence detection set ActualDeleted. If the row
                            ' cannot be deleted, it is flagged IsDeleted instead; the mode stays
                            ' ActualDeleted, so the duration step below is skipped.
                            g_LogFile.AddLog("Delete file by slience!")

                            If (m_NorvivexCo.DeleteRow("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'") = False) Then
                                m_NorvivexCo.SetValue("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'", "IsDeleted", TDeleted.DeletedByUser)

                            End If

                            DeleteFile(callinfov.strPath)

                        End If


                    Else
                        ' Both cartable delete flags were set, so the row and the source file are
                        ' removed here; VirtualDeleted does nothing in this branch.
                        If (eDeleteMode = TDeleteMode.ActualDeleted) Then
                            g_LogFile.AddLog("Delete file by **** in dtmf!")

                            If (m_NorvivexCo.DeleteRow("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'") = False) Then
                                m_NorvivexCo.SetValue("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'", "IsDeleted", TDeleted.DeletedByUser)

                            End If
                            DeleteFile(callinfov.strPath)
                        End If
                    End If


                Else

                    callinfov.nIsProcessed = TIsProcessedVaue.ProcessWithError
                    If (Not bDtmfRet) Then
                        g_TCPServer.SendReport("DTMF Detection error")
                    End If
                    If (Not bFskRet) Then
                        g_TCPServer.SendReport("Fsk Detection error")
                    End If
                    If (Not bMdcRet) Then
                        g_TCPServer.SendReport("MDC Detection error")
                    End If
                    If (Not bSilenceRet) Then
                        g_TCPServer.SendReport("Silence Detection error")
                    End If
                    If (Not bFaxDetectionRet) Then
                        g_TCPServer.SendReport("Fax Detection error")
                    End If
                End If

                ' Removes the intermediate file left by every path above; in the stereo MP3 path
                ' this is the original wave, kept while strPath still names it (no MP3 was made).
                If (strOutWind <> callinfov.strPath) Then DeleteFile(strOutWind)
            Else
                ' Only MP3 rows are marked successful here; other types keep their stored
                ' processed state.
                If (callinfov.nSaveType = TFileType.mp3) Then
                    g_TCPServer.SendReport("File was mp3. dont any process")

                    callinfov.nIsProcessed = TIsProcessedVaue.ProcessSuccessfully
                End If
            End If

            ' ActualDeleted rows are already gone, so only kept or still-pending rows reach the
            ' duration check and the save.
            If (eDeleteMode = TDeleteMode.NotDeleted Or eDeleteMode = TDeleteMode.DeleteFile Or eDeleteMode = TDeleteMode.VirtualDeleted) Then

                ' The duration is recomputed from the final file's size and replaces the stored
                ' value and any silence-based value; for example an 80,000-byte A-law file gives
                ' 10 seconds.
                callinfov.nDuration = CheckDuration(callinfov.strPath, callinfov.nSaveType)
                nMinCallDurationSetting = GVal.g_SettingMng.GetDeleteMinCall()

                If (callinfov.nDuration < nMinCallDurationSetting) Then
                    g_TCPServer.SendReport("Duration of file was less than min duration.")
                    g_LogFile.AddLog("Duration of file was less than min duration.")
                    If (GVal.g_SettingMng.GetModeUse = TModeUse.AdminMode) Then
                        ' Admin mode keeps a copy under a "MinCallsDeleted\LessThan<N>" tree, for
                        ' example "LessThan5" when the minimum is 5.
                        CopyFile(callinfov.strPath, "MinCallsDeleted\LessThan" & nMinCallDurationSetting)
                    End If

                    If (m_NorvivexCo.DeleteRow("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'") = False) Then
                        m_NorvivexCo.SetValue("OfflineCallInfo", "CallID", "'" & callinfov.guidCallID.ToString & "'", "IsDeleted", TDeleted.DeletedByUser)

                    End If
                    DeleteFile(callinfov.strPath)

                Else

                    ' The copies to cartable folders and the query-cartable matching run only
                    ' after this save succeeds.
                    If (m_NorvivexCo.UpdateCallInfo(callinfov)) Then

                        Dim strDest As String

                        If (bMovedToCartable AndAlso Not (eDeleteMode = TDeleteMode.DeleteFile)) Then
                            strDest = m_NorvivexCo.GetOneCallInfo(callinfov.guidCallID.ToString)
                            ' The expression parses as (a = b) = False, so the copy runs only when
                            ' the stored destination differs from strPath, ignoring case.
                            If ((strDest IsNot Nothing) AndAlso (strDest.ToUpper = callinfov.strPath.ToUpper = False)) Then
                                Try
                                    My.Computer.FileSystem.CopyFile(callinfov.strPath, strDest, True)
                                    g_LogFile.AddLog("Copy '" & callinfov.strPath & "' to '" & strDest & "'")
                                Catch ex As Exception
                                    g_LogFile.AddLog("ex in Copy '" & callinfov.strPath & "' to '" & strDest & "', ex : " & ex.Message)

                                End Try
                            End If

                        End If
                        Dim cartable As TCartabl = Nothing
                        Dim bDeletedByCartable As Boolean = False
                        Dim bVirtualDeletedByCartable As Boolean = False
                        ' Query cartables are skipped for DeleteFile rows and are checked against
                        ' the CallID after the row has been saved once.
                        If (Not (eDeleteMode = TDeleteMode.DeleteFile) AndAlso DetectQueryCartable(callinfov, cartable, bDeletedByCartable, bVirtualDeletedByCartable)) Then

                            ' Saved again so the IDs DetectQueryCartable appended to
                            ' strSecurityCartablID are stored.
                            m_NorvivexCo.UpdateCallInfo(callinfov)

                            If (Not cartable Is Nothing) Then

                                If (MoveToCartableFolder(callinfov, cartable)) Then
                                    m_NorvivexCo.UpdateCallInfo(callinfov)
                                    strDest = m_NorvivexCo.GetOneCallInfo(callinfov.guidCallID.ToString)
                                    If ((strDest IsNot Nothing) AndAlso (strDest.ToUpper = callinfov.strPath.ToUpper = False)) Then
                                        ' The destination's folder and its parent are created
                                        ' before the copy.
                                        CheckDirectory(strDest)
                                        Try
                                            My.Computer.FileSystem.CopyFile(callinfov.strPath, strDest, True)
                                            g_LogFile.AddLog("Copy '" & callinfov.strPath & "' to '" & strDest & "'")
                                        Catch ex As Exception
                                            g_TCPServer.SendCommand("ex in Copy '" & callinfov.strPath & "' to '" & strDest & "', ex : " & ex.Message)
                                            g_LogFile.AddLog("ex in Copy '" & callinfov.strPath & "' to '" & strDest & "', ex : " & ex.Message)

                                        End Try
                                    End If

                                End If

                            End If
                        End If

                        ' A query cartable with delete-files, or the DeleteFile mode, removes the
                        ' file while keeping the saved row.
                        If (bDeletedByCartable Or (eDeleteMode = TDeleteMode.DeleteFile)) Then

                            Try
                                callinfov.bDelFiles = True
                                DeleteFile(callinfov.strPath)
                            Catch ex As Exception

                            End Try
                        End If
                        ' A virtual delete keeps the file and the row, and records only nIsDeleted
                        ' = 1.
                        If (bVirtualDeletedByCartable Or (eDeleteMode = TDeleteMode.VirtualDeleted)) Then
                            callinfov.nIsDeleted = 1
                            m_NorvivexCo.UpdateCallInfo(callinfov)
                        End If
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            ' Any unexpected exception leaves whatever steps had already run and marks the row
            ' ProcessWithError.
            g_LogFile.AddLog("Exception in work. File: " & callinfov.strFileName & " Message: " & ex.Message)
            callinfov.nIsProcessed = TIsProcessedVaue.ProcessWithError
            m_NorvivexCo.UpdateCallInfo(callinfov)

            Return False
        End Try


    End Function

    ''' <summary>
    ''' Creates the parent folder of Path and then the folder above it: "D:\A\B\c.mp3" gives "D:\A"
    ''' and "D:\A\B". Errors are logged and reported, not thrown.
    ''' </summary>
    Private Sub CheckDirectory(Path As String)
        Try
            Dim strDirectorySub As String
            Dim strDirectoryMain As String
            strDirectorySub = System.IO.Path.GetDirectoryName(Path)
            strDirectoryMain = System.IO.Path.GetDirectoryName(strDirectorySub)

            If (My.Computer.FileSystem.DirectoryExists(strDirectoryMain) = False) Then
                My.Computer.FileSystem.CreateDirectory(strDirectoryMain)

            End If

            If (My.Computer.FileSystem.DirectoryExists(strDirectorySub) = False) Then
                My.Computer.FileSystem.CreateDirectory(strDirectorySub)

            End If


        Catch ex As Exception
            g_LogFile.AddLog("ex in create directory in copy to directory: " & ex.Message)
            g_TCPServer.SendCommand("ex in create directory in copy to directory: " & ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Runs each saved query cartable against the call's CallID. Each new match appends "|id|" to
    ''' strSecurityCartablID and may set the delete flags, and the last non-virtual match is
    ''' returned in cartable. Returns True when at least one new ID was added.
    ''' </summary>
    Private Function DetectQueryCartable(ByRef v As CNorvivexCo.CCallInfo.CValue, ByRef cartable As TCartabl, ByRef delfiles As Boolean, ByRef dellogs As Boolean) As Boolean

        Try
            Dim bRet As Boolean = False
            For n As Integer = 0 To g_QueryCartablList.Count - 1
                Try
                    If (m_NorvivexCo.IsInQuery(g_QueryCartablList(n).strQuery, v.guidCallID.ToString)) Then

                        If (v.strSecurityCartablID Is Nothing) Then
                            v.strSecurityCartablID = ""

                        End If
                        ' Spaces are ignored in the duplicate test. New IDs are added as a full
                        ' "|id|", so "|3|" plus ID 7 becomes "|3||7|".
                        If (Not (v.strSecurityCartablID.Replace(" ", "").Contains("|" & g_QueryCartablList(n).iID.ToString & "|"))) Then
                            v.strSecurityCartablID += "|" & g_QueryCartablList(n).iID.ToString & "|"
                            If (Not (g_QueryCartablList(n).bVirtual)) Then
                                cartable = g_QueryCartablList(n)

                            End If

                            If (g_QueryCartablList(n).bDelFiles) Then
                                delfiles = True

                            End If

                            If (g_QueryCartablList(n).bDelLogs) Then
                                dellogs = True
                            End If

                            bRet = True
                        End If

                    End If

                Catch ex As Exception

                End Try


            Next
            Return bRet
        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns an MP3 into a tls file. It writes nHeader bytes of fixed header text followed by the
    ''' whole MP3, deletes the MP3, and points strOldPath at the new file. Returns False on an
    ''' exception, leaving strOldPath unchanged.
    ''' </summary>
    Private Function CodeMp3(ByRef strOldPath As String) As Boolean

        Try
            Dim arrMp3 As Byte()
            Dim arrHeader As Byte()
            Dim arrTls As Byte()

            Dim n As Integer

            Dim strNewPath As String

            ' The last three characters are replaced, so "D:\r\a.MP3" becomes "D:\r\a.tls".
            strNewPath = Microsoft.VisualBasic.Left(strOldPath, strOldPath.Length - 3) & "tls"
            Dim fInfoOld As New FileInfo(strOldPath)
            Dim fInfo As New FileInfo(strNewPath)

            Dim f2 As System.IO.FileStream = fInfoOld.OpenRead()
            Dim f As System.IO.FileStream = fInfo.OpenWrite()

            Dim FileSize As Long = My.Computer.FileSystem.GetFileInfo(strOldPath).Length
            ' ReDim takes an upper bound, so the array has FileSize + 1 elements and the read
            ' fills the first FileSize.
            ReDim arrMp3(FileSize)

            f2.Read(arrMp3, 0, FileSize)

            ' Only the first 12 bytes of this text are copied into the header.
            arrHeader = System.Text.ASCIIEncoding.ASCII.GetBytes("NorvivexCompany")

            ReDim arrTls(FileSize + nHeader)

            For n = 0 To 11
                arrTls(n) = arrHeader(n)
            Next

            For n = 0 To FileSize - 1
                arrTls(n + nHeader) = arrMp3(n)
            Next
            ' The output is exactly the 12 header bytes plus the FileSize MP3 bytes.
            f.Write(arrTls, 0, FileSize + nHeader)
            f2.Close()
            f.Close()
            Try

                ' If the MP3 cannot be deleted, both files remain and the method still returns
                ' True.
                My.Computer.FileSystem.DeleteFile(strOldPath)
            Catch ex As Exception

            End Try

            strOldPath = strNewPath
            g_LogFile.AddLog("Code mp3 : " & strNewPath)
            Return True

        Catch ex As Exception
            g_LogFile.AddLog("ex in Code mp3 " & strOldPath & ", ex : " & ex.Message)

            Return False
        End Try

    End Function


    Private Function DecodMp3(ByRef strOldPath As String)
        Try
            Dim arrTls As Byte()
            Dim arrMp3 As Byte()
            Dim n As Integer

            Dim strNewPath As String

            strNewPath = Microsoft.VisualBasic.Left(strOldPath, strOldPath.Length - 3) & "mp3"
            Dim fInfoOld As New FileInfo(strOldPath)
            Dim fInfo As New FileInfo(strNewPath)

            Dim f2 As System.IO.FileStream = fInfoOld.OpenRead()
            Dim f As System.IO.FileStream = fInfo.OpenWrite()

            Dim FileSize As Long = My.Computer.FileSystem.GetFileInfo(strOldPath).Length
            ReDim arrTls(FileSize)

            f2.Read(arrTls, 0, FileSize)

            ReDim arrMp3(FileSize)
            For n = nHeader To FileSize - 1
                arrMp3(n - nHeader) = arrTls(n)
            Next

            f.Write(arrMp3, 0, FileSize)
            f2.Close()
            f.Close()

            strOldPath = strNewPath
            g_LogFile.AddLog("Decode mp3 : " & strNewPath)

            Return True
        Catch ex As Exception
            g_LogFile.AddLog("ex in decode mp3 " & strOldPath & ", ex : " & ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the A-law file to a PCM16 ".out" file beside it and returns its path in strOut.
    ''' True only for CONVERSION_SUCCESSFULL; an exception or any other code returns False with a
    ''' log line and a report.
    ''' </summary>
    Private Function ConvertToOut(ByVal strWavAlaw As String, ByRef strOut As String, ByVal channels As Integer) As Boolean
        Dim nRet As TDataConversionDLLRetVal

        Dim strInWind As Object
        Dim strOutWind As Object

        strInWind = strWavAlaw
        strOutWind = Nothing

        Dim strErr As String = ""
        Try
            If (strErr.Length > 0) Then
                g_LogFile.AddLog("ex in OnStartPcm16Convertion, ex : " & strErr)

            End If
            ' "D:\r\a.wav" gives "D:\r\a.out"; a stale file of that name is handed straight to the
            ' converter.
            strOutWind = System.IO.Path.GetDirectoryName(strInWind) & "\" & System.IO.Path.GetFileNameWithoutExtension(strInWind) & ".out"
            nRet = DataConversion.WaveConverter.ConvertAlawToPcm16(strInWind, strOutWind, channels)
            strOut = strOutWind


        Catch ex As Exception
            g_LogFile.AddLog("ex in OnStartPcm16Convertion, ex : " & ex.Message & " -- " & DataConversion.WaveConverter.ErrorMessage)

            Return False

        End Try
        ' A code not listed below matches no Case, so the function returns its default, False.
        Select Case nRet
            Case TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL

                g_LogFile.AddLog("Converted to pcm16 successfully.")

                g_TCPServer.SendReport("Converted to OUT")

                Return True

            Case TDataConversionDLLRetVal.ERROR_IN_OPENING_INPUT_FILE
                g_LogFile.AddLog("Error in converted to pcm16 : error in opening input file.")

                g_TCPServer.SendReport("Error in Converted to OUT : ERROR_IN_OPENING_INPUT_FILE")

                Return False

            Case TDataConversionDLLRetVal.ERROR_IN_OPENING_OUTPUT_FILE
                g_LogFile.AddLog("Error in converted to pcm16 : error in opening output file.")

                g_TCPServer.SendReport("Error in Converted to OUT : ERROR_IN_OPENING_OUTPUT_FILE")

                Return False
            Case TDataConversionDLLRetVal.NO_CONVERTOR_FOUND
                g_TCPServer.SendReport("Error in Converted to OUT : NO_CONVERTOR_FOUND")

                g_LogFile.AddLog("Error in converted to pcm16 : no convertor found.")

                Return False
            Case TDataConversionDLLRetVal.ERROR_IN_CONVERSION
                g_LogFile.AddLog("Error in converted to pcm16 : error in conversion.")

                g_TCPServer.SendReport("Error in Converted to OUT : ERROR_IN_CONVERSION:" & DataConversion.WaveConverter.ErrorMessage)

                Return False
            Case TDataConversionDLLRetVal.INVALID_ARG
                g_LogFile.AddLog("Error in converted to pcm16 : invalid args.")

                g_TCPServer.SendReport("Error in Converted to OUT : INVALID_ARG")

                Return False
        End Select
    End Function

    Private Function ConverToWav24(ByVal strOut As String, ByRef strWav24 As String, ByRef nSaveType As TFileType) As Boolean
        Try
            Dim convertor As New CConvertor

            Dim Ret As Integer

            If (My.Computer.FileSystem.FileExists(strWav24)) Then
                My.Computer.FileSystem.DeleteFile(strWav24)
            End If
            Ret = convertor.ConverWavFormat(strOut, strWav24, CConvertor.TPcmType.pcm16, 48000)

            If (Ret = 0) Then
                nSaveType = TFileType.wav24_48000HZ

                g_LogFile.AddLog("Converted to wav 24.")

                g_TCPServer.SendReport("Converted to wav 24")

                Return True
            Else
                'error
                g_LogFile.AddLog("Error in Converted to wav 24.")

                g_TCPServer.SendReport("Error in Converted to wav 24")

                Return False
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in Converted to wav 24, ex : " & ex.Message)

            g_TCPServer.SendReport("Error in Converted to wav 24" & ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a text block stored in the wave after byte 52 and returns it in sInfo. It returns True
    ''' only when the block splits into more than 10 lines; open or read failures return False.
    ''' </summary>
    Private Function GetRecordInfo(ByRef sInfo As String, ByRef strPath As String) As Boolean
        Try
            Try
                If (Not f Is Nothing) Then
                    If (f.CanRead) Then
                        f.Close()
                        f.Dispose()
                        f = Nothing
                    End If
                End If
            Catch ex As Exception

            End Try
            f = File.OpenRead(strPath)
        Catch ex As Exception
            Return False
        End Try
        Try

            ' Up to 1050 bytes are read after the array is cleared, so a short file leaves the
            ' rest of b zero.
            f.Seek(52, SeekOrigin.Begin)

            ' Now clear out the array to make room for the next read
            System.Array.Clear(b, 0, b.Length)

            f.Read(b, 0, 1050)

            ' Now close the FileStream
            f.Close()
            f.Dispose()
            f = Nothing

            Dim j As Integer

            Dim nStartPos As Integer

            ' The block starts at the first "T" within the first 11 bytes read. If there is none,
            ' the start stays at 6; a "T" found only at index 10 makes the test below fail.
            nStartPos = 6
            For j = 0 To 10
                If (b(j) = Asc("T")) Then
                    nStartPos = j
                    Exit For
                End If
            Next
            If (nStartPos < 10) Then
                Dim strBlock As String
                ' Exactly 1000 bytes are decoded whatever the file held, so trailing zero bytes
                ' end up in the string.
                strBlock = System.Text.Encoding.ASCII.GetString(b, nStartPos, 1000)

                strBlock = strBlock.Replace(vbLf, "")

                Dim strLines() As String
                strLines = strBlock.Split(vbCrLf)
                ' Fewer than 10 lines and exactly 10 lines both return False; 11 or more store the
                ' whole block.
                If (strLines.Length < 10) Then
                    Return False
                End If

                If (strLines.Length > 10) Then
                    sInfo = strBlock
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes sInfo as ASCII into the existing file starting at byte 56, overwriting bytes in place
    ''' without changing the length unless the write runs past the end. An empty sInfo writes
    ''' nothing; open failures return early.
    ''' </summary>
    Private Function SetRecordInfo(ByVal sInfo As String, ByVal strPath As String) As Boolean

        Try
            Try
                If (Not f Is Nothing) Then
                    If (f.CanRead) Then
                        f.Close()
                        f.Dispose()
                        f = Nothing
                    End If
                End If
            Catch ex As Exception

            End Try
            ' FileMode.Open needs the file to exist and opens it for reading and writing.
            f = New FileStream(strPath, FileMode.Open)
        Catch ex As Exception
            Return False
        End Try
        Try
            ' Now here we can change it
            If (sInfo.Length > 0) Then
                Dim byts() As Byte = System.Text.Encoding.ASCII.GetBytes(sInfo)

                f.Seek(56, SeekOrigin.Begin)
                f.Write(byts, 0, byts.Length)
                f.Close()
                f.Dispose()
            End If

            f = Nothing

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Produces "&lt;dir&gt;\&lt;name&gt;.MP3" beside strPath and, on success, points strPath and
    ''' nSaveType at it. In the mono branch strOut is already PCM16, and the source is deleted after
    ''' conversion. In the stereo branch strOut is not used as input: the A-law source is converted
    ''' again as two channels to "&lt;out name&gt;_pcm.out", then encoded, and that temporary file
    ''' is deleted. The source stays for Work to remove.
    ''' </summary>
    Private Function ConverToMp3(ByVal strOut As String, ByRef strPath As String, ByRef nSaveType As TFileType, ByVal bStereo As Boolean) As Boolean
        ' "D:\r\a.wav" gives "D:\r\a.MP3".
        Dim strMp3 As String = System.IO.Path.GetDirectoryName(strPath) & "\" & System.IO.Path.GetFileNameWithoutExtension(strPath) & ".MP3"

        If (bStereo) Then
            Try
                ' In Work's stereo path strOut is the source path, so "D:\r\a.wav" gives the
                ' temporary "D:\r\a_pcm.out", converted as two channels.
                strOut = System.IO.Path.GetDirectoryName(strOut) & "\" & System.IO.Path.GetFileNameWithoutExtension(strOut) & "_pcm.out"

                ' Only ERROR_IN_CONVERSION stops here. Other failure codes fall through to the MP3
                ' step, which then fails and reports.
                If (DataConversion.WaveConverter.ConvertAlawToPcm16(strPath, strOut, 2) = DataConversion.TDataConversionDLLRetVal.ERROR_IN_CONVERSION) Then



                    g_LogFile.AddLog("Error in converting to Mp3 : error in conversion.")

                    g_TCPServer.SendReport("Error in converting to mp3 : ERROR_IN_CONVERSION: " & DataConversion.WaveConverter.ErrorMessage)

                    Return False

                End If


                If (DataConversion.WaveConverter.ConvertPcm16ToMp3(strOut, strMp3) = DataConversion.TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL) Then

                    nSaveType = TFileType.mp3

                    g_LogFile.AddLog("Converted to Mp3 successfully.")

                    My.Computer.FileSystem.DeleteFile(strOut)

                    strPath = strMp3

                    Return True


                End If


                g_LogFile.AddLog("Error in converting to Mp3 : error in conversion.")

                g_TCPServer.SendReport("Error in converting to mp3 : ERROR_IN_CONVERSION: " & DataConversion.WaveConverter.ErrorMessage)

                Return False


            Catch ex As Exception
                g_LogFile.AddLog("ex in OnMp3Conversion, ex : " & ex.Message)
                Return False
            End Try

        Else
            ' The mono branch encodes the ".out" file. Success deletes the source wave, and the
            ' ".out" file is left for Work to delete.
            Select Case DataConversion.WaveConverter.ConvertPcm16ToMp3(strOut, strMp3)
                Case TDataConversionDLLRetVal.CONVERSION_SUCCESSFULL
                    My.Computer.FileSystem.DeleteFile(strPath)
                    strPath = strMp3
                    nSaveType = TFileType.mp3

                    g_LogFile.AddLog("Converted to Mp3 successfully.")
                    g_TCPServer.SendReport("Convered to mp3 successfully")

                    Return True
                Case TDataConversionDLLRetVal.ERROR_IN_OPENING_INPUT_FILE
                    g_LogFile.AddLog("Error in converted to Mp3 : error in opening input file.")
                    g_TCPServer.SendReport("Error in Convered to mp3 : ERROR_IN_OPENING_INPUT_FILE")

                    Return False
                Case TDataConversionDLLRetVal.ERROR_IN_OPENING_OUTPUT_FILE
                    g_LogFile.AddLog("Error in converted to Mp3 : error in opening output file.")
                    g_TCPServer.SendReport("Error in Convered to mp3 : ERROR_IN_OPENING_OUTPUT_FILE")

                    Return False
                Case TDataConversionDLLRetVal.NO_CONVERTOR_FOUND
                    g_LogFile.AddLog("Error in converted to Mp3 : no convertor found.")
                    g_TCPServer.SendReport("Error in Convered to mp3 : NO_CONVERTOR_FOUND")

                    Return False
                Case TDataConversionDLLRetVal.ERROR_IN_CONVERSION
                    g_LogFile.AddLog("Error in converted to Mp3 : error in conversion.")
                    g_TCPServer.SendReport("Error in Convered to mp3 : ERROR_IN_CONVERSION: " & DataConversion.WaveConverter.ErrorMessage)

                    Return False
                Case TDataConversionDLLRetVal.INVALID_ARG
                    g_LogFile.AddLog("Error in converted to Mp3 : invalid args.")
                    g_TCPServer.SendReport("Error in Convered to mp3 : INVALID_ARG")

                    Return False

            End Select
        End If
    End Function

    ''' <summary>
    ''' Runs DTMF detection on strOut, sets bHasStar when the raw digits contain "***", and splits
    ''' them into tone and caller ID. Returns False on an exception or a non-zero result, leaving
    ''' strTone, strCid and bHasStar unchanged.
    ''' </summary>
    Private Function DetectDtmf(ByVal strOut As String, ByRef strTone As Object, ByRef strCid As Object, ByRef bHasStar As Boolean) As Boolean

        Dim iRet As Integer

        Dim strDtmfOut As Object

        strDtmfOut = Nothing

        Try
            iRet = FileDTMFDetectionV1(strOut, strDtmfOut)
        Catch ex As Exception
            g_LogFile.AddLog("ex in OnStartDtmfDetection, ex : " & ex.Message)

            iRet = 1
            Return False
        End Try
        Dim strDtmf As String
        If (iRet = 0) Then

            strDtmf = strDtmfOut
            ' The star test uses the raw string, before ProcessDtmf lowercases and splits it.
            bHasStar = (strDtmf.Contains("***"))


            ProcessDtmf(strDtmf, strTone, strCid)

            g_LogFile.AddLog("Detected Dtmf successfully. dtmf : " & strTone & ". CID : " & strCid)

            g_TCPServer.SendReport("Detect Dtmf successfully")
            ' ProcessDtmf sets both outputs to "" first, so ToString always has a value here.
            If (strTone.ToString.Length > 0) Then
                g_TCPServer.SendReport("    Tone dtmf : " & strTone.ToString)
            End If
            If (strCid.ToString.Length > 0) Then
                g_TCPServer.SendReport("    CID  dtmf : " & strCid.ToString)
            End If
            Return True

        Else

            g_LogFile.AddLog("Error in Detecting Dtmf.")

            g_TCPServer.SendReport("Error in Detect Dtmf")

            Return False

        End If
    End Function

    ''' <summary>
    ''' Runs FSK detection on strOut. Success copies the result into strCid and returns True. A
    ''' non-zero result clears strCid and returns False, and an exception returns False with strCid
    ''' untouched.
    ''' </summary>
    Private Function DetectFsk(ByVal strOut As String, ByRef strCid As Object) As Boolean
        Dim strFskOut As Object
        Dim iRet As Integer

        strFskOut = Nothing

        Try
            iRet = FileFSKDetectionV1(strOut, strFskOut)
        Catch ex As Exception
            g_LogFile.AddLog("ex in OnStartFskDetection, ex : " & ex.Message)

            iRet = 1
            Return False
        End Try

        If (iRet = 0) Then

            strCid = strFskOut

            g_LogFile.AddLog("Detect fsk successfully. The Fsk : " & strCid)
            g_TCPServer.SendReport("Detect fsk successfully")
            If (strCid.ToString.Length > 0) Then
                g_TCPServer.SendReport("   fsk : " & strCid)
            End If

            g_LogFile.AddLog("Detect fsk successfully.")
            Return True
        Else
            strCid = ""

            g_LogFile.AddLog("Error in Detecting Fsk.")
            g_TCPServer.SendReport("Error in Detect fsk")

            Return False
        End If
    End Function

    Private Function DetectMdc(ByVal strOut As String, ByRef strMdc As String) As Boolean
        Try
            If ((DateTime.Now.Year.ToString("0000") <> "2016") Or (DateTime.Now.Month.ToString("00") > "05")) Then Return True
            Dim ConvertMdc As Object


            ' ConvertMdc is typed Object, so GetMDC and ErrorMessage are bound at run time.
            ConvertMdc = New TelsaMDCDetectionWrapper.MdcDetectionWrapper


            If (ConvertMdc.GetMDC(strOut, strMdc)) Then

                ' "0x" and "#" are stripped, so "0x12#34" is stored as "1234".
                strMdc = strMdc.Replace("0x", "")
                strMdc = strMdc.Replace("#", "")
                g_LogFile.AddLog("Detected MDC successfully. The MDC = " & strMdc & ".")
                g_TCPServer.SendReport("Detected mdc successfully")
                If (strMdc.Length > 0) Then
                    g_TCPServer.SendReport("   Mdc : " & strMdc)
                End If
                Return True

            Else

                g_LogFile.AddLog("MDC : Error." & strMdc & ".")
                g_TCPServer.SendReport("Error in Detect mdc : " + ConvertMdc.ErrorMessage)

                Return False

            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in MDC : " & strMdc & ", ex : " & ex.Message)
            g_TCPServer.SendReport("ex in Detect mdc, ex : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the fax converter on the wave, writing a ".Tif" beside it. bIsFax is True when the page
    ''' count is not "0"; then the fax ID is looked up from protocol and page count, and admin mode
    ''' copies both files. Returns False on a converter error or exception.
    ''' </summary>
    Private Function DetectFax(ByVal strWavAlaw As String, ByRef guidFaxID As Guid, ByVal nModeUse As TModeUse, ByRef bIsFax As Boolean) As Boolean
        Try

            bIsFax = False
            Dim ConvertFax As bsp_m_api.bsp_m_api
            Dim nRet As Integer
            Dim strTarget As String
            Dim strTif As String
            Dim strErrorMessage As String
            Dim strNumOfPage As String
            Dim strProtocol As String


            ' The converter gets the executable's folder with a trailing backslash.
            strTarget = GetTarget()
            ConvertFax = New bsp_m_api.bsp_m_api(&HD0000FE, strTarget)


            ' The last three characters are replaced, so "D:\r\a.wav" gives "D:\r\a.Tif".
            strTif = strWavAlaw.Remove(strWavAlaw.Length - 3, 3) & "Tif"
            strNumOfPage = ""
            strProtocol = ""
            strErrorMessage = ""
            nRet = ConvertFax.Convert(strWavAlaw, strTif, strNumOfPage, strProtocol, strErrorMessage)
            If (nRet = 0) Then
                Dim nPage As Integer

                If (strNumOfPage = "0") Then
                    bIsFax = False
                    g_LogFile.AddLog(strWavAlaw & " is not fax.")
                    g_TCPServer.SendReport(strWavAlaw & " file is not Fax")
                Else
                    bIsFax = True
                    Dim str As String = "Protocol : " & strProtocol
                    g_LogFile.AddLog(strWavAlaw & " is fax. " & str & ".")
                    g_TCPServer.SendReport(strWavAlaw & " file is Fax : " & str)

                    ' A page count that is not a whole number throws here, and the catch returns
                    ' False.
                    nPage = Integer.Parse(strNumOfPage)
                    guidFaxID = m_NorvivexCo.GetFaxID(strProtocol, nPage)

                    If (nModeUse = TModeUse.AdminMode) Then
                        CopyFile(strWavAlaw, "FaxResult\IsFax")
                        CopyFile(strTif, "FaxResult\IsFax")

                    End If
                End If

                Return True
            Else
                g_LogFile.AddLog("Error in Detect Fax : " & strErrorMessage & ".")
                g_TCPServer.SendReport("Error in Detect Fax : " & strErrorMessage & ".")
                If (nModeUse = TModeUse.AdminMode) Then
                    CopyFile(strWavAlaw, "FaxResult\Error")

                End If
                Return False
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in OnStartFaxDetection, ex : " & ex.Message)
            g_TCPServer.SendReport("ex in Detect Fax, ex : " & ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Interprets the detector's result: 100 marks the call ActualDeleted, 0 means no or partial
    ''' silence, and 1 is an error. Any other value matches no Case and returns False, while an
    ''' exception returns True, so it does not count as a failed detection in Work.
    ''' </summary>
    Private Function DetectSilence(ByVal strWav16 As String, ByVal strOut As String, ByRef Deleted As TDeleteMode, ByRef bHasSilencePart As Boolean, ByRef nDuration As Integer, ByVal nModeUse As TModeUse) As Boolean
        Dim Silence As New CSilenceDetection
        Dim nSilencePercent As Integer
        Dim nEndPeriod As Integer = 1

        Try
            Dim ret As Integer

            ret = Silence.DetectSilenceInFile(strOut, 0, 0, True, bHasSilencePart, nSilencePercent)

            Select Case ret
                Case 100
                    g_LogFile.AddLog("Detect silence successfully, File is silence.")
                    Deleted = TDeleteMode.ActualDeleted
                    If (nModeUse = TModeUse.AdminMode) Then
                        CopyFile(strWav16, "SilenceResult\SilenceFiles")
                    End If

                    g_TCPServer.SendReport("File is silence")

                    Return True

                Case 0
                    If (bHasSilencePart) Then
                        g_LogFile.AddLog("Detect silence successfully. Part of file was silence.")
                        Dim fInfo As FileInfo = New FileInfo(strOut)
                        Dim fsOut As FileStream = fInfo.OpenRead()
                        Dim nLen As Integer
                        nLen = fsOut.Length
                        fsOut.Close()

                        ' Double division assigned to Integer rounds half to even: 20,000 bytes
                        ' give 2.5, stored as 2, and 12,000 bytes give 1.5, stored as 2.
                        nDuration = nLen / 8000

                        If (nModeUse = TModeUse.AdminMode) Then
                            CopyFile(strWav16, "SilenceResult\HasPartSilence")
                        End If
                    Else
                        g_LogFile.AddLog("Detect silence successfully. No silence.")
                        g_TCPServer.SendReport("No silence")

                    End If


                    ' This report is sent for both outcomes of case 0, including "No silence".
                    g_TCPServer.SendReport("Part of file was silence")

                    Return True
                Case 1
                    g_LogFile.AddLog("Detect silence with error.")
                    g_TCPServer.SendReport("Error in Detect silence")
                    Return False
            End Select

        Catch ex As Exception
            g_LogFile.AddLog("ex in SilenceDetection, ex : " & ex.Message)
            g_TCPServer.SendReport("ex in Detect Silence, ex : " & ex.Message)

            Return True
        End Try
    End Function

    ''' <summary>
    ''' Lowercases the digits and splits them around the markers "c" and "d". "c123d" gives Cid
    ''' "123"; "d45c" gives Cid "45". "12c34" gives Cid "12" and Tone "34"; "d789" gives Cid "789".
    ''' "5d6" and "456" are kept whole as Tone.
    ''' </summary>
    Private Function ProcessDtmf(ByVal strDtmf As String, ByRef strTone As String, ByRef strCid As String) As TDtmfType
        strTone = ""
        strCid = ""
        strDtmf = LCase(strDtmf)
        Dim nDtmfLen As Integer = strDtmf.Length
        Dim nStrCid As Integer = strDtmf.IndexOf("c")
        Dim nStrD As Integer = strDtmf.IndexOf("d")

        If (strDtmf.Contains("d") And strDtmf.Contains("c")) Then
            If (nStrCid < nStrD) Then
                ' The text between the first "c" and the next "d" becomes the caller ID; anything
                ' after the "d" is dropped.
                strCid = Microsoft.VisualBasic.Right(strDtmf, nDtmfLen - nStrCid - 1)
                Dim nTemp As Integer = strCid.IndexOf("d")
                strCid = Microsoft.VisualBasic.Left(strCid, nTemp)
                Return TDtmfType.Cid

            ElseIf (nStrD < nStrCid) Then
                strCid = Microsoft.VisualBasic.Right(strDtmf, nDtmfLen - nStrD - 1)
                Dim nTemp As Integer = strCid.IndexOf("c")
                strCid = Microsoft.VisualBasic.Left(strCid, nTemp)
                Return TDtmfType.Cid
            Else

            End If
        Else
            ' With only "c", the text before it is the caller ID and the text after it is the
            ' tone.
            If (strDtmf.Contains("d") = False And strDtmf.Contains("c") = True) Then
                strCid = Microsoft.VisualBasic.Left(strDtmf, nStrCid)
                strTone = Microsoft.VisualBasic.Right(strDtmf, nDtmfLen - nStrCid - 1)

                Return TDtmfType.Both

            ElseIf (strDtmf.Contains("d") = True And strDtmf.Contains("c") = False) Then


                ' A "d" at position 0 marks the rest as a caller ID. A "d" anywhere else leaves
                ' the whole string as the tone, "d" included.
                If nStrD = 0 Then
                    strCid = strDtmf.Remove(0, 1)
                    Return TDtmfType.Cid
                Else

                    strTone = strDtmf
                    Return TDtmfType.Tone
                End If
            ElseIf (strDtmf.Contains("d") = False And strDtmf.Contains("c") = False) Then
                strTone = strDtmf
                Return TDtmfType.Tone
            Else

            End If
        End If
    End Function

    Private Function MakeFaxReport(ByVal strFileName As String) As String
        strFileName = strFileName & "_output.txt"
        Dim strResult As String = ""
        Dim iEnd As Integer
        Dim FtxtInformation As FileInfo = New FileInfo(strFileName)
        Dim RtxtInformation As FileStream = FtxtInformation.OpenRead
        Dim nFileLen As Integer
        Dim arrReport() As Byte
        Dim nRet As Integer
        nFileLen = RtxtInformation.Length
        ReDim arrReport(nFileLen)
        nRet = RtxtInformation.Read(arrReport, 0, nFileLen)
        iEnd = 0

        For iEnd = 0 To nRet
            If (arrReport(iEnd) = 0) Then
                arrReport(iEnd) = 32
            End If
        Next
        Dim strFile As String
        strFile = System.Text.Encoding.ASCII.GetChars(arrReport, 0, nRet)

        Dim strLines() As String
        strLines = strFile.Split(vbCr)
        Dim strReadTextfile As String

        For Each strReadTextfile In strLines
            If (strReadTextfile.Length <> 0) Then
                Dim strKeyValue As String() = strReadTextfile.Split(">")
                If (strKeyValue(0).Contains("TEDAD SAFAHAT")) Then
                    strResult = strResult & "PageNo : " & strKeyValue(1)

                ElseIf (strKeyValue(0).Contains("MODULATION_TYPE")) Then
                    strResult = strResult & " & Modulation type : "
                    Dim str As String = strKeyValue(1).Replace(" ", "")
                    If (str = "1") Then
                        strResult = strResult & "V27-2400bps"
                    ElseIf (str = "2") Then
                        strResult = strResult & "V27-4800bps"
                    ElseIf (str = "3") Then
                        strResult = strResult & "V29-9600bps"
                    ElseIf (str = "4") Then
                        strResult = strResult & "V29-7200bps"
                    ElseIf (str = "5") Then
                        strResult = strResult & "V17-14400bps"
                    ElseIf (str = "6") Then
                        strResult = strResult & "V17-12000bps"
                    ElseIf (str = "7") Then
                        strResult = strResult & "V17-9600bps"
                    ElseIf (str = "8") Then
                        strResult = strResult & "V17-7200bps"
                    End If
                ElseIf (strKeyValue(0).Contains("MIN SCAN LINE TIME")) Then
                    strResult = strResult & " & Min scan line time : "
                    Dim str As String = strKeyValue(1).Replace(" ", "")
                    If (str = "1") Then
                        strResult = strResult & "5ms"
                    ElseIf (str = "2") Then
                        strResult = strResult & "10ms"
                    ElseIf (str = "3") Then
                        strResult = strResult & "20ms"
                    ElseIf (str = "4") Then
                        strResult = strResult & "40ms"
                    ElseIf (str = "5") Then
                        strResult = strResult & "0ms"
                    End If
                ElseIf (strKeyValue(0).Contains("SCAN_DIMENSIONAL")) Then
                    strResult = strResult & " & Scan dimensional : "
                    Dim str As String = strKeyValue(1).Replace(" ", "")
                    If (str = "1") Then
                        strResult = strResult & "one-dimensional"
                    ElseIf (str = "2") Then
                        strResult = strResult & "two-dimensional"

                    End If
                ElseIf (strKeyValue(0).Contains("RECORDING_WIDTH")) Then
                    strResult = strResult & " & Recording width : "
                    Dim str As String = strKeyValue(1).Replace(" ", "")
                    If (str = "1") Then
                        strResult = strResult & "215mm"
                    ElseIf (str = "2") Then
                        strResult = strResult & "303mm"
                    ElseIf (str = "3") Then
                        strResult = strResult & "255mm"
                    ElseIf (str = "4") Then
                        strResult = strResult & "invalid"
                    End If

                End If
            End If
        Next
        RtxtInformation.Close()

        Return strResult
    End Function

    ''' <summary>
    ''' Scores how much of sPhone the fragment sFindedn covers: 0 when any input is empty or sPhone
    ''' does not contain it, otherwise 2 × fragment length / (sPhone length + sHWn length). For
    ''' "12345678", "12345678" and "345678" that is 12 / 16 = 0.75.
    ''' </summary>
    Private Function GetPercent(ByVal sPhone As String, ByVal sHWn As String, ByVal sFindedn As String) As Double
        Try
            If ((sPhone.Length = 0) _
                Or (sFindedn.Length = 0) _
                Or (sHWn.Length = 0)) Then

                Return 0
            End If

            If (sPhone.Contains(sFindedn)) Then
                Dim nTop As Double
                Dim nDown As Double

                nDown = sPhone.Length + sHWn.Length
                nTop = sFindedn.Length * 2

                Return nTop / nDown


            End If

            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Strings shorter than 4 characters need an exact match. Otherwise the first pass of the loop
    ''' returns, with a score of fragment length / sPure length × 100 compared against nPercent.
    ''' "12345678" with code "5678" scores 50, which passes at 40 and fails at 60. A string of
    ''' exactly 4 characters skips the loop and returns False.
    ''' </summary>
    Private Function IsContaints(ByVal sPure As String, ByVal sCartable As String, ByVal nPercent As Integer) As Boolean
        Dim sSplitIn As String
        Dim Ret As Double = 0
        Try
            If (sPure.Length < 4) Then
                Return sPure = sCartable
            End If

            sSplitIn = sPure
            Ret = 0
            While (sSplitIn.Length > 4)
                Try
                    Ret = GetPercent(sSplitIn, sPure, sCartable)

                    Ret = Ret * 100
                    Return Ret >= nPercent
                Catch ex As Exception

                End Try

                sSplitIn = sSplitIn.Remove(0, 1)
            End While

        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Drops digits from the front of sOrigonalPhone while more than 6 remain, and returns True
    ''' when indbPhone contains the current suffix with a score above 0.6. "90012345678" against
    ''' "12345678" matches at suffix "12345678": 16 / 19 ≈ 0.84. Nothing, "", zero or a non-numeric
    ''' value return False.
    ''' </summary>
    Public Function GetPhoneInformation2(ByVal sOrigonalPhone As String, ByVal indbPhone As String) As Boolean
        Dim sSuffix As String
        Dim nFindPercent As Double
        Try
            ' Comparing a string with Nothing treats Nothing as "", so an empty number is skipped
            ' here too. CDbl throws on non-numeric text, and the catch returns False.
            If (sOrigonalPhone <> Nothing) AndAlso (CDbl(sOrigonalPhone) <> 0) Then
                sSuffix = sOrigonalPhone
                nFindPercent = 0
                While (sSuffix.Length > 6)

                    nFindPercent = GetPercent(indbPhone, sOrigonalPhone, sSuffix)
                    If (nFindPercent > 0.6) Then
                        Return True
                    End If

                    sSuffix = sSuffix.Remove(0, 1)
                End While
            End If
        Catch ex As Exception
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Matches the call's numbers against every DTMF cartable and returns the matched IDs as
    ''' "|id|id|", or "" when none match. The rule depends on iPercent. Up to 10, caller IDs,
    ''' subscriber and numbers use a substring match, and GetPhoneInformation2 is the fallback when
    ''' the numbers don't contain the code. From 11 to 20, caller IDs and numbers must end with the
    ''' code, while the subscriber only has to contain it. Above 20, IsContaints is used with
    ''' iPercent as the threshold, and the subscriber is not checked. For every match MatchedCartable
    ''' takes the entry if it is not virtual, so the last such match wins. The delete flags are only
    ''' ever set to True, so callers reset them first.
    ''' </summary>
    Private Function DetectCartabl(ByVal strsubscriber As String, ByVal strHWCallerID As String, ByVal strHWNumber As String, ByVal strSWCallerID As String, ByVal strSWNumber As String, _
                                   ByRef MatchedCartable As TCartabl, ByRef DeleteFiles As Boolean, ByRef DeleteLogs As Boolean) As String

        Dim nMax As Integer
        ' The result starts as "|" and each new ID adds "id|", giving "|3|7|".
        Dim strResult As String = "|"
        MatchedCartable = Nothing

        g_mutexCartablList.WaitOne()
        nMax = g_CartablList.Count
        g_mutexCartablList.ReleaseMutex()


        For n As Integer = 0 To nMax - 1

            Dim strCartabl As String = g_CartablList(n).strDTMFCode
            Dim nCartablID As Integer = g_CartablList(n).iID

            If (g_CartablList(n).iPercent <= 10) Then

                If (((strHWCallerID <> Nothing) AndAlso (strHWCallerID.Length <> 0) AndAlso (strHWCallerID.Contains(strCartabl))) _
                      Or ((strsubscriber <> Nothing) AndAlso (strsubscriber.Length <> 0) AndAlso (strsubscriber.Contains(strCartabl))) _
                      Or ((strSWCallerID <> Nothing) AndAlso (strSWCallerID.Length <> 0) AndAlso (strSWCallerID.Contains(strCartabl)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If
                        g_TCPServer.SendReport("CRTBL")

                    End If


                End If

                ' When neither number contains the code, and the ID is not already listed, the
                ' fallback tries the hardware number, hardware caller ID, DTMF caller ID and DTMF
                ' number in that order. It stops at the first True.
                If (((strHWNumber <> Nothing) AndAlso (strHWNumber.Length <> 0) AndAlso (strHWNumber.Contains(strCartabl))) _
                    Or ((strSWNumber <> Nothing) AndAlso (strSWNumber.Length <> 0) AndAlso (strSWNumber.Contains(strCartabl)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If
                    End If
                Else
                    If Not (strResult.Contains("|" & nCartablID.ToString & "|")) Then


                        If (GetPhoneInformation2(strHWNumber, strCartabl) _
                            OrElse GetPhoneInformation2(strHWCallerID, strCartabl) _
                                OrElse GetPhoneInformation2(strSWCallerID, strCartabl) _
                                    OrElse GetPhoneInformation2(strSWNumber, strCartabl)) Then

                            strResult += nCartablID.ToString & "|"

                            If (Not (g_CartablList(n).bVirtual)) Then
                                MatchedCartable = g_CartablList(n)
                            End If

                            If (g_CartablList(n).bDelFiles) Then
                                DeleteFiles = True
                            End If

                            If (g_CartablList(n).bDelLogs) Then
                                DeleteLogs = True
                            End If
                        End If
                    End If
                End If
            ElseIf (g_CartablList(n).iPercent <= 20) Then
                If (((strHWCallerID <> Nothing) AndAlso (strHWCallerID.Length <> 0) AndAlso (strHWCallerID.EndsWith(strCartabl))) _
                   Or ((strsubscriber <> Nothing) AndAlso (strsubscriber.Length <> 0) AndAlso (strsubscriber.Contains(strCartabl))) _
                    Or ((strSWCallerID <> Nothing) AndAlso (strSWCallerID.Length <> 0) AndAlso (strSWCallerID.EndsWith(strCartabl)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If


                        g_TCPServer.SendReport("CRTBL")

                    End If


                End If

                If (((strHWNumber <> Nothing) AndAlso (strHWNumber.Length <> 0) AndAlso (strHWNumber.EndsWith(strCartabl))) _
                    Or ((strSWNumber <> Nothing) AndAlso (strSWNumber.Length <> 0) AndAlso (strSWNumber.EndsWith(strCartabl)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If
                    End If

                End If
            Else
                If (((strHWCallerID <> Nothing) AndAlso (strHWCallerID.Length <> 0) AndAlso (IsContaints(strHWCallerID, strCartabl, g_CartablList(n).iPercent))) _
                  Or ((strSWCallerID <> Nothing) AndAlso (strSWCallerID.Length <> 0) AndAlso (IsContaints(strSWCallerID, strCartabl, g_CartablList(n).iPercent)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If
                    End If

                End If

                If (((strHWNumber <> Nothing) AndAlso (strHWNumber.Length <> 0) AndAlso (IsContaints(strHWNumber, strCartabl, g_CartablList(n).iPercent))) _
                   Or ((strSWNumber <> Nothing) AndAlso (strSWNumber.Length <> 0) AndAlso (IsContaints(strSWNumber, strCartabl, g_CartablList(n).iPercent)))) Then

                    If (Not (strResult.Contains("|" & nCartablID.ToString & "|"))) Then
                        strResult += nCartablID.ToString & "|"

                        If (Not (g_CartablList(n).bVirtual)) Then
                            MatchedCartable = g_CartablList(n)
                        End If

                        If (g_CartablList(n).bDelFiles) Then
                            DeleteFiles = True
                        End If

                        If (g_CartablList(n).bDelLogs) Then
                            DeleteLogs = True
                        End If
                    End If

                End If
            End If

        Next

        ' With no match the result becomes "", and the "***" report below is sent only in that
        ' case.
        If (strResult = "|") Then
            strResult = ""
        Else
            Return strResult

        End If

        g_TCPServer.SendReport("***" + strResult)
        Return strResult
    End Function

    ''' <summary>
    ''' Builds the artist tag: "Num:" with the first 15 characters of the call numbers, else "CId:"
    ''' with the first 15 of the caller ID, else "0". For example "Num:123456789012345" from a
    ''' 20-digit number.
    ''' </summary>
    Private Function MakeArtistTag(ByVal CallInfo As CNorvivexCo.CCallInfo.CValue) As String
        Dim strReturn As String = ""
        Try
            Dim strNumber As String
            Dim strCallerID As String
            Dim strPRI As String

            strNumber = ""
            strCallerID = ""
            strPRI = ""

            If (CallInfo.strCallNumbers <> Nothing) Then
                strNumber = CallInfo.strCallNumbers
            End If

            If (CallInfo.strCallerID <> Nothing) Then
                strCallerID = CallInfo.strCallerID
            End If

            If (strNumber.Length <> 0) Then

                strNumber = Microsoft.VisualBasic.Left(strNumber, 15)
                strReturn += "Num:" & strNumber

            ElseIf (strCallerID.Length <> 0) Then
                strCallerID = Microsoft.VisualBasic.Left(strCallerID, 15)

                strReturn += "CId:" & strCallerID
            Else

                strReturn += "0"
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in MakeArtistTag(), ex : " & ex.Message)

        End Try

        Return strReturn

    End Function

    ''' <summary>
    ''' Builds "Start Time : &lt;date&gt;-&lt;time&gt;". The date number 12345678 becomes
    ''' "1234/56/78" and keeps its last 8 characters, "34/56/78"; the time 123456 becomes
    ''' "12:34:56". A date number shorter than 7 digits makes Insert throw, and the tag is left as
    ''' "Start Time : ".
    ''' </summary>
    Private Function MakeAlbumTag(ByVal CallInfo As CNorvivexCo.CCallInfo.CValue) As String
        Dim strReturn As String = ""
        Try
            Dim strDate As String = ""
            Dim strTime As String = ""

            strReturn += "Start Time : "
            strDate = CallInfo.nStartSaveDatePersian.ToString
            strDate = strDate.Insert(4, "/")
            strDate = strDate.Insert(7, "/")
            strDate = Microsoft.VisualBasic.Right(strDate, 8)

            strTime = CallInfo.nStartSaveTime.ToString
            strTime = strTime.Insert(2, ":")
            strTime = strTime.Insert(5, ":")

            strReturn += strDate & "-" & strTime

        Catch ex As Exception
            g_LogFile.AddLog("ex in MakeAlbumTag(), ex : " & ex.Message)

        End Try
        Return strReturn

    End Function

    ''' <summary>
    ''' Builds "&lt;start&gt;-&lt;end&gt;-&lt;call type&gt;-&lt;cid
    ''' type&gt;-&lt;ring&gt;-&lt;channel&gt;-&lt;duration&gt;" from the letter constants. With
    ''' every mode falling to Case Else, ring count 3, channel 12 and duration 40, the result is
    ''' "g-g-f-d- 3-     12-40".
    ''' </summary>
    Private Function MakeCommentTag(ByVal CallInfo As CNorvivexCo.CCallInfo.CValue) As String
        Dim strReturn As String = ""
        Dim i As Integer = 0
        Dim n As Integer

        Try
            Dim nSaveMode As TSaveMode
            Dim nCallType As TCallType
            Dim ncidtype As TCallerIDType
            Dim nChannelIdLength As Integer
            Dim strChannelID As String

            'StartSaveMode
            nSaveMode = CallInfo.nStartSaveTime

            Select Case nSaveMode
                Case TSaveMode.Manual
                    strReturn += strConstManualSave
                Case TSaveMode.SaveByScheduling
                    strReturn += strConstScheduling
                Case TSaveMode.SaveBySinaling
                    strReturn += strConstSignaling
                Case TSaveMode.SaveByVox
                    strReturn += strConstVox
                Case TSaveMode.SaveByRing
                    strReturn += strConstRing
                Case TSaveMode.SaveBySemiCID
                    strReturn += strConstCid
                Case Else
                    strReturn += strConstUnknown

            End Select

            'EndSaveMode

            strReturn += "-"

            nSaveMode = CallInfo.nEndSaveMode

            Select Case nSaveMode
                Case TSaveMode.Manual
                    strReturn += strConstManual
                Case TSaveMode.SaveByScheduling
                    strReturn += strConstScheduling
                Case TSaveMode.SaveBySinaling
                    strReturn += strConstSignaling
                Case TSaveMode.SaveByVox
                    strReturn += strConstVox
                Case TSaveMode.SaveByRing
                    strReturn += strConstRing
                Case TSaveMode.SaveBySemiCID
                    strReturn += strConstCid
                Case Else
                    strReturn += strConstUnknown

            End Select

            strReturn += "-"
            'CallType

            nCallType = CallInfo.nCallType

            Select Case nCallType
                Case TCallType.Manual
                    strReturn += strConstManual
                Case TCallType.MissedCall
                    strReturn += strConstMissedCall
                Case TCallType.Incoming
                    strReturn += strConstIncomming
                Case TCallType.Outgoing
                    strReturn += strConstOutgoing
                Case Else
                    strReturn += strConstNoCallType

            End Select

            strReturn += "-"

            ' Start CallerIDType
            ncidtype = CallInfo.nCallerIDType
            Select Case ncidtype
                Case TCallerIDType.DTMFCID
                    strReturn += strConstCIDDtmf
                Case TCallerIDType.SEMICID
                    strReturn += strConstCIDFsk
                Case TCallerIDType.ShusterdCID
                    strReturn += strConstCIDSignaling
                Case Else
                    strReturn += strConstNoCidType

            End Select

            strReturn += "-"

            'start RingCount
            i = CallInfo.nRingCount
            ' The ring count takes two characters: below 10 it gets a leading space, 10 to 99 is
            ' written as is, and 100 or more is written as "99".
            If (i < 10) Then
                strReturn += " "
                strReturn &= i.ToString

            ElseIf (i < 100) Then
                strReturn &= i.ToString
            Else
                strReturn += "99"

            End If
            'End ring count

            strReturn += "-"
            strChannelID = CallInfo.nChannelID

            nChannelIdLength = strChannelID.Length


            ' The loop runs from 0 to 6 − length, so channel "12" gets 5 spaces. A channel ID of 6
            ' or more characters is not written, which leaves an empty field between the dashes.
            If (nChannelIdLength < 6) Then
                For n = 0 To 6 - nChannelIdLength
                    strReturn += " "
                Next
                strReturn += strChannelID
            End If

            strReturn += "-"
            strReturn += CallInfo.nDuration.ToString

        Catch ex As Exception
            g_LogFile.AddLog("ex in MakeCommentTag(), ex : " & ex.Message)
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the decimal sum of the character codes of the last character of the call numbers and
    ''' of the caller ID, plus the four mode letters. With numbers ending in "5", no caller ID and
    ''' every mode falling to Case Else, that is 53 + 103 + 103 + 102 + 100 = 461.
    ''' </summary>
    Private Function MakeMp3TagCode(ByVal Callinfo As CNorvivexCo.CCallInfo.CValue) As String
        Dim strNumber As String
        Dim strCallerID As String
        Dim i As Integer
        Dim strTag As String

        i = 0
        strTag = ""
        strCallerID = ""
        strNumber = ""

        If (Callinfo.strCallNumbers <> Nothing) Then
            strNumber = Callinfo.strCallNumbers
        End If

        If (Callinfo.strCallerID <> Nothing) Then
            strCallerID = Callinfo.strCallerID
        End If

        Try
            If (strNumber.Length <> 0) Then
                ' Only the last character counts, so numbers ending in the same digit add the same
                ' amount.
                strNumber = Microsoft.VisualBasic.Right(strNumber, 1)
                i += Microsoft.VisualBasic.Asc(strNumber)
            End If

            If (strCallerID.Length <> 0) Then
                strCallerID = Microsoft.VisualBasic.Right(strCallerID, 1)
                i += Microsoft.VisualBasic.Asc(strCallerID)
            End If

            Dim nSavemode As TSaveMode

            nSavemode = Callinfo.nStartSaveTime
            Select Case nSavemode
                Case TSaveMode.Manual
                    i += Asc(strConstManualSave)
                Case TSaveMode.SaveByScheduling
                    i += Asc(strConstScheduling)
                Case TSaveMode.SaveBySinaling
                    i += Asc(strConstSignaling)
                Case TSaveMode.SaveByVox
                    i += Asc(strConstVox)
                Case TSaveMode.SaveByRing
                    i += Asc(strConstRing)
                Case TSaveMode.SaveBySemiCID
                    i += Asc(strConstCid)
                Case Else
                    i += Asc(strConstUnknown)

            End Select

            'end start save mode
            'Start EndSaveMode
            nSavemode = Callinfo.nEndSaveMode

            Select Case nSavemode
                Case TSaveMode.Manual
                    i += Asc(strConstManualSave)
                Case TSaveMode.SaveByScheduling
                    i += Asc(strConstScheduling)
                Case TSaveMode.SaveBySinaling
                    i += Asc(strConstSignaling)
                Case TSaveMode.SaveByVox
                    i += Asc(strConstVox)
                Case TSaveMode.SaveByRing
                    i += Asc(strConstRing)
                Case TSaveMode.SaveBySemiCID
                    i += Asc(strConstCid)
                Case Else
                    i += Asc(strConstUnknown)

            End Select

            'EndsaveMode
            Dim nCallType As TCallType

            nCallType = Callinfo.nCallType
            'start calltype
            Select Case nCallType
                Case TCallType.Manual
                    i += Asc(strConstManual)
                Case TCallType.MissedCall
                    i += Asc(strConstMissedCall)
                Case TCallType.Incoming
                    i += Asc(strConstIncomming)
                Case TCallType.Outgoing
                    i += Asc(strConstOutgoing)
                Case Else
                    i += Asc(strConstNoCallType)

            End Select
            'end calltype
            'Start CallerIDtype
            Dim nCallerIDType As TCallerIDType

            nCallerIDType = Callinfo.nCallerIDType

            Select Case nCallerIDType
                Case TCallerIDType.DTMFCID
                    i += Asc(strConstCIDDtmf)
                Case TCallerIDType.SEMICID
                    i += Asc(strConstCIDFsk)
                Case TCallerIDType.ShusterdCID
                    i += Asc(strConstCIDSignaling)
                Case Else
                    i += Asc(strConstNoCidType)

            End Select

            strTag = i.ToString
            'End CallerIDType
        Catch ex As Exception
            g_LogFile.AddLog("ex in MakeMp3TagCode(), ex : " & ex.Message)

        End Try
        Return strTag
    End Function

    ''' <summary>
    ''' Returns the executable's folder with one trailing backslash, for example "D:\App\".
    ''' </summary>
    Shared Function GetTarget() As String
        Dim strTarget As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If (strTarget(strTarget.Length - 1) <> "\") Then
            strTarget += "\"
        End If
        Return strTarget
    End Function

    ''' <summary>
    ''' Gives the duration in whole seconds from the file size: MP3 or tls bytes / 1000, A-law bytes /
    ''' 8000 (one byte per sample at 8 kHz), and 24-bit 48 kHz bytes / 144000. For example, 1,440,000
    ''' bytes of 24-bit audio give 10. Types not listed, and a missing file, give 0.
    ''' </summary>
    Private Function CheckDuration(ByVal strPath As String, ByVal nSaveType As TFileType) As Integer
        Try

            Dim lInfo As Long
            lInfo = My.Computer.FileSystem.GetFileInfo(strPath).Length

            Select Case nSaveType
                Case TFileType.mp3, TFileType.tls
                    Return Math.Floor(lInfo / 1000)
                Case TFileType.wavAlaw_8000HZ
                    Return Math.Floor(lInfo / 8000)
                Case TFileType.wav24_48000HZ
                    Return Math.Floor(lInfo / 24000 / 6)

            End Select
        Catch ex As Exception
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Copies a file into a parallel tree by replacing every "SynoVio" in its path with
    ''' strFolder; the replace is case-sensitive. For example, "D:\SynoVio\1\a.wav" with
    ''' "FaxResult\IsFax" goes to "D:\FaxResult\IsFax\1\a.wav". It overwrites, and errors are logged
    ''' rather than thrown.
    ''' </summary>
    Private Sub CopyFile(ByVal strFrom As String, ByVal strFolder As String)

        Dim strTo As String

        strTo = strFrom.Replace("SynoVio", strFolder)

        Try
            My.Computer.FileSystem.CopyFile(strFrom, strTo, True)
            g_LogFile.AddLog("Copy '" & strFrom & "' to '" & strTo & "'")
        Catch ex As Exception
            g_LogFile.AddLog("ex in Copy '" & strFrom & "' to '" & strTo & "', ex : " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Logs the deletion or its exception and never throws, so a missing file does not end Work's
    ''' Try block.
    ''' </summary>
    Private Sub DeleteFile(ByVal strPath As String)

        Try
            My.Computer.FileSystem.DeleteFile(strPath)
            g_LogFile.AddLog("Delete file '" & strPath & "'")
        Catch ex As Exception
            g_LogFile.AddLog("ex in Delete file '" & strPath & "', ex : " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Waits n half-seconds, so Sleep(3) pauses for 1.5 seconds.
    ''' </summary>
    Private Sub Sleep(ByVal n As Integer)
        For nstage As Integer = 0 To n - 1
            System.Threading.Thread.Sleep(500)
        Next
    End Sub

    Private Sub mp3convertion_MP3ConvertionEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles mp3convertion.MP3ConvertionEnd
    End Sub

    Private Sub mp3convertion_MP3CovertionProgress(ByVal sender As Object, ByVal e As System.EventArgs) Handles mp3convertion.MP3CovertionProgress
    End Sub

    Private Sub mp3convertion_MP3CovertionStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles mp3convertion.MP3CovertionStart
    End Sub

    ''' <summary>
    ''' Reads CRM.xml beside the executable. Without the file ConfigFileExists is False and nothing
    ''' is copied. With it, DirectoryPath and FileType are read from under the CRMSettings root, and
    ''' Work compares FileType with "wave" and "mp3" without regard to case.
    ''' </summary>
    Private Function ReadCrmSettings() As CrmSettings
        Dim crmSettingModel As New CrmSettings
        Try
            Dim objXmldoc, nSingleNode
            Dim CrmConfigFilePathString As String = Path.GetDirectoryName(Application.ExecutablePath) + "\CRM.xml"
            If Not File.Exists(CrmConfigFilePathString) Then
                crmSettingModel.ConfigFileExists = False
                CrmLog("Crm config file does not exists")
                Return crmSettingModel
            Else
                crmSettingModel.ConfigFileExists = True
            End If

            objXmldoc = New XmlDocument
            objXmldoc.Load(CrmConfigFilePathString)

            'Reading CRM directory path 
            If objXmldoc.DocumentElement IsNot Nothing Then

                ' The XPath starts at the document root, so the root element must be named
                ' CRMSettings.
                nSingleNode = objXmldoc.DocumentElement.SelectSingleNode("/CRMSettings/DirectoryPath")
                If nSingleNode IsNot Nothing Then
                    crmSettingModel.CrmDirectoryPath = nSingleNode.InnerText.ToString()
                End If

                nSingleNode = objXmldoc.DocumentElement.SelectSingleNode("/CRMSettings/FileType")
                If nSingleNode IsNot Nothing Then
                    crmSettingModel.FileType = nSingleNode.InnerText.ToString()
                End If
            End If

        Catch ex As Exception
            ' ConfigFileExists was already set True before loading, so a file that fails to parse
            ' still reports as existing, with its fields unset.
            CrmLog("Error occurred reding Crm.Xml file: " + ex.Message)
        End Try
        Return crmSettingModel

    End Function

    ''' <summary>
    ''' Appends a time-stamped line to Log\JalbeRix\CrmLog.Txt beside the executable, creating the
    ''' folder if needed; failures go to the main log.
    ''' </summary>
    Private Sub CrmLog(ByVal log As String)

        Try
            Dim logFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Log\JalbeRix\CrmLog.Txt")
            Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Log\JalbeRix\"))

            Dim writer As StreamWriter = File.AppendText(logFilePath)

            writer.WriteLine(DateTime.Now + " | " + log)
            writer.Close()
        Catch ex As Exception
            g_LogFile.AddLog("Error writing to crm log file: " + ex.Message)
        End Try


    End Sub

End Class
