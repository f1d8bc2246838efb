' Runs an archiving service that scans recorder servers for call recordings, copies each one into
' a size-limited archive folder, and records it in a SQL database and in a per-folder Access file.
' StartWork launches OnInit on its own thread. OnInit prepares the TCP report server, the
' database, the archive path, the Access file and the scheduler, then starts OnArchive, which in
' turn starts OnRecordDayCount. Each OnArchive pass walks the NORDAREX server list, and each file
' goes through ProcessFile, DatabaseMappingNORDAREX, PhysicalFileMapping and AccessMapping before
' the source is deleted, while rejected files go to BadFormat. The loops share m_bContiniu, which
' StopWork clears, and the field nTry, which several retrying methods use as their attempt
' counter.
Imports System.Threading
Imports System.IO
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel

Partial Public Class CArchive


#Region "initialize"

    ''' <summary>
    ''' Windows API import used by ConnectToArchiveServer to drop an existing connection to a server
    ''' before a new one is added. Strings are marshalled as ANSI, and the caller does not check the
    ''' returned status.
    ''' </summary>
    Declare Ansi Function NetUseDel Lib "NETAPI32" (ByRef UncServerName$, ByRef UseName$, ByVal ForceCond As Integer) As Integer


    ''' <summary>
    ''' Thread that runs OnInit, started by StartWork. A Thread object can be started only once, so
    ''' a second StartWork call throws and is logged there.
    ''' </summary>
    Private m_thStartWork As New System.Threading.Thread(AddressOf OnInit)

    ''' <summary>
    ''' Archive loop thread. OnInit starts it last, after m_scheduler exists, because every pass
    ''' calls CheckScheduler, which reads m_scheduler.
    ''' </summary>
    Private m_thArchive As New System.Threading.Thread(AddressOf OnArchive)

    ''' <summary>
    ''' Retention thread. It is started from inside OnArchive rather than from OnInit, so it runs
    ''' only once the archive loop is running.
    ''' </summary>
    Private m_thCheckRecordDayCount As New System.Threading.Thread(AddressOf OnRecordDayCount)

    ''' <summary>
    ''' Run flag for the OnArchive and OnRecordDayCount loops. OnInit sets it True just before
    ''' starting the archive thread, and StopWork sets it False, so both loops end at their next
    ''' check.
    ''' </summary>
    Private m_bContiniu As Boolean

    ''' <summary>
    ''' Root of all archive folders. Folder names are appended to it with no separator, so it is
    ''' expected to end in "\" as GetDefArchivePath returns it. CheckDrive can replace it at run
    ''' time.
    ''' </summary>
    Private m_strArchivePath As String

    Private m_NorvivexCo As CNorvivexCo

    Private m_Access As CAccess

    ''' <summary>
    ''' Used here only to test whether a recorder file exists and to reconnect after a scan error.
    ''' </summary>
    Private m_RecordServer As New RecorderServer.CRecordServer

    ''' <summary>
    ''' Connects to NORDAREX recorders and parses each recording file through its
    ''' m_NORDAREX.ProcessFile.
    ''' </summary>
    Private m_NORDAREXServer As New NORDAREX.CRecorderServer

    ''' <summary>
    ''' Current archive folder: its ID, name and running byte size. MakeNewArchiveFolder replaces
    ''' its contents, and CheckArchiveFolder grows nFolderSize after each copied file.
    ''' </summary>
    Private m_ArchiveFolderInfo As New CNorvivexCo.CArchiveInfo.CValue

    Private m_cardinfo As DataTable = Nothing
    Private m_scheduler As CScheduler

    ''' <summary>
    ''' Attempt counter shared by AccessMapping, DatabaseMappingNORDAREX and ConnectToArchiveServer.
    ''' Each retries while it is below 3, which gives up to four attempts in all, and sets it back
    ''' to 0 when it returns, so the next call starts from zero.
    ''' </summary>
    Dim nTry As Integer = 0

    Dim cmd As New SqlCommand


#End Region

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The steps run in this order because each depends on the one before. The TCP server must
    ''' exist first, since every later step reports through it. The archive path and folder info
    ''' must be known before the Access file inside the current folder can be opened. Any exception
    ''' stops the remaining steps, and the archive thread is then never started.
    ''' </summary>
    Private Sub OnInit()
        Try

            GVal.g_TCPServer = New clsmTCPServer
            GVal.g_TCPServer.Enable = True
            GVal.g_LogFile.AddLog("Create TcpServer")


            'Connect to NorvivexCo DB
            m_NorvivexCo = New CNorvivexCo
            m_NorvivexCo.InitNorvivexCo()
            m_NorvivexCo.UpdateRecordServerList()
            GVal.g_LogFile.AddLog("Update RS List.")


            'Get Archive Path
            m_strArchivePath = GetArchivePath()
            GVal.g_LogFile.AddLog("ArchiveFolder : " & m_strArchivePath)


            'Connect to access
            m_Access = New CAccess


            'Get Last Archive Info
            If Not m_NorvivexCo.GetLastArchiveInfo(m_ArchiveFolderInfo) Then
                ' When no previous archive folder is recorded, a new one is made. CheckDrive runs
                ' first and may move m_strArchivePath to another drive if the current one is
                ' nearly full.
                CheckDrive()
                If Not MakeNewArchiveFolder() Then
                    GVal.g_TCPServer.SendReport("Can not make new Archive folde !")
                End If
            Else
                ' A folder that is known to the database but missing on disk is also replaced by a
                ' new one.
                If Not My.Computer.FileSystem.DirectoryExists(m_strArchivePath & m_ArchiveFolderInfo.strFolderName) Then
                    CheckDrive()
                    If Not MakeNewArchiveFolder() Then
                        GVal.g_TCPServer.SendReport("Can not make new Archive folde !")
                    End If
                End If
            End If
            GVal.g_LogFile.AddLog("Archive Folder Info : ")
            GVal.g_LogFile.AddLog("     ID : " & m_ArchiveFolderInfo.nID)
            GVal.g_LogFile.AddLog("     Name : " & m_ArchiveFolderInfo.strFolderName)
            GVal.g_LogFile.AddLog("     Size : " & m_ArchiveFolderInfo.nFolderSize)

            ' Opens the Access file that lives inside the current archive folder. For example,
            ' archive path "E:\NorvivexCo\SynoVio\" and folder "F1" give
            ' "E:\NorvivexCo\SynoVio\F1\NorvivexCo.mdb".
            Dim strAccessPath As String = m_strArchivePath & m_ArchiveFolderInfo.strFolderName & "\NorvivexCo.mdb"
            m_Access.OpenConnection(strAccessPath)

            StartRelatedServices()

            'Start Scheduler
            m_scheduler = New CScheduler
            m_scheduler.InitScheduler()

            'Start Archive
            m_bContiniu = True
            ' The flag is set before Start, so the new thread's first loop test sees True.
            m_thArchive.Start()
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.OnInit : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts two Windows services by name when they are stopped; a service in any other state is
    ''' left alone. Each start is tried in its own Try, so a failure with the first service does not
    ''' keep the second from starting.
    ''' </summary>
    Private Sub StartRelatedServices()
        Try
            Try
                'Start JalbeRix Service
                Dim sc As New ServiceController
                sc.ServiceName = "JalbeRix"
                If sc.Status = ServiceControllerStatus.Stopped Then
                    sc.Start()
                    GVal.g_LogFile.AddLog("Start NorvivexOffflineProcess Service")
                End If
            Catch ex As Exception
                GVal.g_LogFile.AddLog("ex in Start NorvivexOffflineProcess Service : " & ex.Message)
            End Try

            Try
                Dim sc As New System.ServiceProcess.ServiceController
                sc.ServiceName = "ObneTor"
                If sc.Status = ServiceControllerStatus.Stopped Then
                    sc.Start()
                    GVal.g_LogFile.AddLog("Start ObneTor Service")
                End If
            Catch ex As Exception
                GVal.g_LogFile.AddLog("ex in Start ObneTor Service : " & ex.Message)
            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns at once. Initialization and the archive loop then run on their own threads.
    ''' </summary>
    Public Sub StartWork()
        Try
            m_thStartWork.Start()
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.StartWork : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the run flag and closes the database connection, but does not wait for the threads. A
    ''' loop that is sleeping in CheckScheduler or Sleep sees the flag only after it wakes.
    ''' </summary>
    Public Sub StopWork()
        Try
            m_bContiniu = False
            GVal.g_SettingMng.StopWork()

            m_NorvivexCo.CloseNorvivexCo()
            m_NorvivexCo.Disconnect()
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.StopWork : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One archive pass over GVal.g_NORDAREXServerList. Servers in the EmptyChannels or
    ''' BeforeProcess state are first connected and have their cards checked; on success,
    ''' AfterProcess is written both to OfflineRecordServers and to V. Then every server that is
    ''' neither DisableByUser nor Registered is scanned through Work. With bFirst True, which
    ''' OnArchive passes only on its first pass, each scanned server is also reconnected by name
    ''' first.
    ''' </summary>
    Private Sub NORDAREX(ByVal bFirst As Boolean)
        Dim nCount As Integer = GVal.g_NORDAREXServerList.Count
        Dim bEmptyFlag As Boolean = True
        ' With no servers, the pass reports and pauses 1 second (Sleep(2) is two 500 ms waits), so
        ' the caller's loop does not spin.
        If (nCount = 0) Then
            GVal.g_TCPServer.SendReport("No Ready NORDAREXServers")
            GVal.g_LogFile.AddLog("No Ready NORDAREXServers")
            Sleep(2)
        Else
            GVal.g_TCPServer.SendReport("Count of NORDAREXServers : " & nCount)
            GVal.g_LogFile.AddLog("Count of NORDAREXServers : " & nCount)

            For i As Integer = 0 To nCount - 1
                Dim bType As Boolean = False

                Dim V As CNorvivexCo.CRecordServer.CValue = GVal.g_NORDAREXServerList(i)
                ' Every listed server is treated as NORDAREX, so Work always routes it to the
                ' NORDAREX scan.
                If V.iType <> TRecorderServerType.NORDAREX Then
                    V.iType = TRecorderServerType.NORDAREX
                End If

                If Not (V.nIsActive = TRecordServerIsActiveInfo.DisableByUser) Then
                    GVal.g_LogFile.AddLog("Start archive on NORDAREXServers : " & V.strServerName)
                    If (V.nIsActive = TRecordServerIsActiveInfo.EmptyChannels) Or (V.nIsActive = TRecordServerIsActiveInfo.BeforeProcess) Then
                        GVal.g_TCPServer.SendReport("NORDAREXServers : " & V.strServerName)
                        ' By-IP servers try the configured IP first. If that fails, the connection
                        ' type is switched to btName for a second attempt, and a successful second
                        ' attempt stores the new iConnectionType in OfflineRecordServers.
                        If V.iConnectionType = TConnectionType.byIP AndAlso V.strServerIP.Length > 0 Then
                            'Use the IP defined in the settings
                            If m_NORDAREXServer.ConnectToRecordServer(V.strServerIP, V.strUserName, V.strPassword, V.strPath) Then
                                If m_NorvivexCo.CheckNORDAREXCards(V) Then
                                    m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "IsActive", TRecordServerIsActiveInfo.AfterProcess)
                                    V.nIsActive = TRecordServerIsActiveInfo.AfterProcess
                                    bType = True
                                End If
                            End If
                            If (Not bType) Then
                                V.iConnectionType = TConnectionType.btName
                                If m_NORDAREXServer.ConnectToRecordServer(V.strServerIP, V.strUserName, V.strPassword, V.strPath) Then
                                    If m_NorvivexCo.CheckNORDAREXCards(V) Then
                                        m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "IsActive", TRecordServerIsActiveInfo.AfterProcess)
                                        V.nIsActive = TRecordServerIsActiveInfo.AfterProcess
                                        m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "iConnectionType", V.iConnectionType)
                                    End If
                                End If

                                If Not bType Then
                                    V.iConnectionType = TConnectionType.byIP
                                End If
                            End If
                        Else
                            'Use the name defined in the settings
                            If m_NORDAREXServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword, V.strPath) Then
                                If m_NorvivexCo.CheckNORDAREXCards(V) Then
                                    m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "IsActive", TRecordServerIsActiveInfo.AfterProcess)
                                    V.nIsActive = TRecordServerIsActiveInfo.AfterProcess
                                    bType = True
                                End If
                            End If
                            If (Not bType) Then
                                If V.strServerIP.Length > 0 Then
                                    V.iConnectionType = TConnectionType.byIP
                                    If m_NORDAREXServer.ConnectToRecordServer(V.strServerIP, V.strUserName, V.strPassword, V.strPath) Then
                                        If m_NorvivexCo.CheckNORDAREXCards(V) Then
                                            m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "IsActive", TRecordServerIsActiveInfo.AfterProcess)
                                            V.nIsActive = TRecordServerIsActiveInfo.AfterProcess
                                            m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", V.nServerID, "iConnectionType", V.iConnectionType)
                                            bType = True
                                        End If
                                    End If
                                End If

                                If Not bType Then
                                    V.iConnectionType = TConnectionType.btName
                                End If
                            End If
                        End If
                    End If
                    If Not (V.nIsActive = TRecordServerIsActiveInfo.DisableByUser) Then
                        If Not (V.nIsActive = TRecordServerIsActiveInfo.Registered) Then
                            If bFirst Then
                                m_NORDAREXServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword, V.strPath)
                            End If
                            ' Outside active time, CheckScheduler has already waited, and the
                            ' whole pass ends here, leaving the remaining servers for a later
                            ' pass.
                            If CheckScheduler() = False Then
                                Exit Sub
                            End If
                            Work(V, bEmptyFlag)
                        End If
                    End If
                End If

            Next
            ' A 2-second pause (four 500 ms waits) follows a pass in which bEmptyFlag stayed True.
            If bEmptyFlag Then
                GVal.g_LogFile.AddLog("All the NORDAREXServers are empty")
                Sleep(4)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gate used by every loop and file scan. When the scheduler says it is not active time, it
    ''' waits Sleep(5000), which is 5000 × 500 ms = 2500 seconds, before returning False. A caller
    ''' that retries right away is therefore still throttled.
    ''' </summary>
    Private Function CheckScheduler() As Boolean
        If Not m_scheduler.m_bIsActiveTime Then
            GVal.g_TCPServer.SendReport("Not Active Time")
            Sleep(5000)
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Retention loop. Each pass reads how many recording days to keep, deletes the dates beyond
    ''' that count, then waits 5 seconds (Sleep(10)). Example: keeping 30 with 33 rows from
    ''' GetDateCount deletes rows 30, 31 and 32. Which dates go therefore depends on the row order
    ''' GetDateCount returns.
    ''' </summary>
    Private Sub OnRecordDayCount()
        Try
            GVal.g_TCPServer.SendReport("Start CheckRecordDate")
            Dim RecorddayCount As Integer = 0
            Dim DB As New CDatabase
            Dim dateTable As DataTable = Nothing
            Try
                ' Exit Try leaves only this inner Try, so the loop below still runs after a failed
                ' open.
                DB.OpenConnection("NorvivexCo")
            Catch ex As Exception
                Exit Try
            End Try
            Do While m_bContiniu
                Try
                    If CheckScheduler() = False Then
                        Continue Do
                    End If
                    RecorddayCount = GVal.g_SettingMng.GetRecordDayCount()
                    ' A count below 1 ends the thread for good, not just this pass. OnArchive does
                    ' not start it again.
                    If RecorddayCount < 1 Then
                        Exit Sub
                    End If

                    DB.GetDateCount(dateTable)
                    If dateTable.Rows.Count > RecorddayCount Then
                        For i As Integer = RecorddayCount To dateTable.Rows.Count - 1
                            Try
                                ' Each date is deleted by its first column. A failing delete is
                                ' skipped so that the rest still go.
                                DB.DeleteDate(dateTable.Rows(i)(0))
                            Catch ex As Exception
                            End Try
                        Next

                    End If
                Catch ex As Exception
                End Try
                Sleep(10)
            Loop
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Archive thread body. It starts the retention thread, then loops while m_bContiniu: scheduler
    ''' check, one NORDAREX pass, then RecycleSql. A failure in the NORDAREX pass is reported and
    ''' RecycleSql still runs, while the inactive-time branch skips both.
    ''' </summary>
    Private Sub OnArchive()
        Try
            GVal.g_TCPServer.SendReport("Start Archive")
            Dim bIsFisrt As Boolean = True
            Try
                ' Thread.Start throws if the thread was already started. That exception is
                ' swallowed so archiving goes on.
                m_thCheckRecordDayCount.Start()
            Catch ex As Exception
            End Try

            Do While m_bContiniu
                Try
                    Try
                        If CheckScheduler() = False Then
                            Continue Do
                        End If

                        NORDAREX(bIsFisrt)
                        ' Only the first pass asks NORDAREX(bFirst) to reconnect every server
                        ' before scanning.
                        bIsFisrt = False
                    Catch ex As Exception
                        GVal.g_LogFile.AddLog("ex in CArchive.OnArchive NORDAREX : " & ex.Message)
                        GVal.g_TCPServer.SendReport("ex in CArchive.OnArchive NORDAREX : " & ex.Message)
                    End Try

                    RecycleSql()
                Catch ex As Exception
                    GVal.g_LogFile.AddLog("ex in CArchive.OnArchive2 : " & ex.Message)
                    GVal.g_TCPServer.SendReport("ex in CArchive.OnArchive2 : " & ex.Message)
                End Try
            Loop
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.OnArchive3 : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CArchive.OnArchive3 : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a local path on a recorder into a path reachable from this machine. The server name is
    ''' compared case-insensitively to this computer's name, and a match keeps the local path.
    ''' Otherwise the colon becomes the administrative share marker: server "REC1" and "D:\Rec" give
    ''' "\\REC1\D$\Rec". Every ":" in the path is replaced, not just the first.
    ''' </summary>
    Public Function MakePath(ByVal strServerName As String, ByVal strLocalPath As String) As String
        If UCase(My.Computer.Name) = UCase(strServerName) Then
            MakePath = strLocalPath
        Else
            strLocalPath = strLocalPath.Replace(":", "$")
            MakePath = "\\" & strServerName & "\" & strLocalPath
        End If
    End Function

    ''' <summary>
    ''' Removes a rejected recording from the recorder. DeleteFile already catches and reports its
    ''' own errors, so the "Delete" log line is written whether or not the file was removed.
    ''' </summary>
    Private Sub DeleteBadFormat(ByVal strPath As String)
        Try
            GVal.g_TCPServer.SendReport("Delete bad file format from " & strPath)
            DeleteFile(strPath)
            GVal.g_LogFile.AddLog("Delete cu file. :" & strPath)
        Catch ex As Exception
            GVal.g_LogFile.AddLog(ex.Message & " in deletting bad file format file.")
        End Try
    End Sub

    ''' <summary>
    ''' Disposes of a file the mapping rejected. MapNORDAREXToInvalidRecords keeps a copy when
    ''' allowed, then the source is deleted. Returns False only if either step throws, and callers
    ''' ignore the result.
    ''' </summary>
    Private Function BadFormat(ByRef Server As CNorvivexCo.CRecordServer.CValue, ByRef V As CNorvivexCo.CCallInfo.CValue, ByRef sPath As String) As Boolean
        Try
            MapNORDAREXToInvalidRecords(Server, V, sPath)
            DeleteBadFormat(sPath)
            Return True
        Catch ex As Exception
            Return (False)
        End Try


    End Function
#Region "NORDAREX"
    ''' <summary>
    ''' Used by SearchGUIDFiles. The msf declared inside NORDAREX(V, bEmpty) is a separate local
    ''' variable.
    ''' </summary>
    Dim msf() As String = {"*.mp3", "*.wav"}

    ''' <summary>
    ''' Lists the files matching sf under the server's path, subfolders included, and processes them
    ''' one by one. nCounter is shared across the scans of one server pass, and each scan stops once
    ''' it passes 1000. Success goes on to MapNORDAREXToNorvivexCo, and BadFormat from parsing or
    ''' from mapping goes to BadFormat. UnKnown deletes the file outright, and InUsed files are left
    ''' for a later pass. An exception reconnects m_RecordServer and returns True, as if files were
    ''' found.
    ''' </summary>
    Private Function SearchOneChannelFiles(ByRef sf() As String, ByRef V As CNorvivexCo.CRecordServer.CValue, ByRef nCounter As Integer) As Boolean
        Try
            Dim bExistFiles As Boolean = False
            ' The server is addressed by IP or by name according to its current connection type,
            ' and MakePath then builds the share path.
            Dim arrFiles As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(MakePath(IIf(V.iConnectionType = TConnectionType.byIP, V.strServerIP, V.strServerName), V.strPath), FileIO.SearchOption.SearchAllSubDirectories, sf)
            If arrFiles.Count > 0 Then
                bExistFiles = True
                GVal.g_TCPServer.SendReport("NORDAREX has " & arrFiles.Count & " files.")
                GVal.g_LogFile.AddLog("NORDAREX has " & arrFiles.Count & " files.")
                Dim nResult As NORDAREX.TProcessFileResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown
                For i As Integer = 0 To arrFiles.Count - 1
                    If CheckScheduler() = False Then
                        Exit For
                    End If
                    nCounter += 1
                    ' Counter example: the scan that reaches the 1001st file stops before
                    ' processing it.
                    If nCounter > 1000 Then
                        Exit For
                    End If
                    Dim CallInfoV As New CNorvivexCo.CCallInfo.CValue
                    ' ProcessFile fills a new CallInfoV for each file, so no field carries over
                    ' from the previous file.
                    nResult = m_NORDAREXServer.m_NORDAREX.ProcessFile(arrFiles(i), CallInfoV)
                    If nResult = SynoVio.NORDAREX.TProcessFileResult.Success Then
                        ' A file that parsed can still be rejected by the database mapping. Only a
                        ' BadFormat result is sent to BadFormat, so an UnKnown mapping result
                        ' leaves the file in place for the next pass.
                        nResult = MapNORDAREXToNorvivexCo(V, CallInfoV, arrFiles(i))
                        If nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                            BadFormat(V, CallInfoV, arrFiles(i))
                            GVal.g_TCPServer.SendReport("this NORDAREX file has not correct parameters.")
                        End If
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.InUsed Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file is in used.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                        BadFormat(V, CallInfoV, arrFiles(i))
                        GVal.g_TCPServer.SendReport("this NORDAREX file has not enouph parameters.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file has Unknown error.")
                        DeleteBadFormat(arrFiles(i))
                    End If
                Next
            End If
            Return bExistFiles
        Catch ex As Exception
            GVal.g_TCPServer.SendReport("####Error in Get NORDAREX Files: " & ex.Message & ".")
            GVal.g_LogFile.AddLog("####Error in Get NORDAREX Files: " & ex.Message & ".")
            m_RecordServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Same processing as SearchOneChannelFiles, but the patterns come from the msf field and the
    ''' search starts at the server's root path. NORDAREX(V, bEmpty) calls it after the day folders,
    ''' so it also reaches recordings outside them.
    ''' </summary>
    Private Function SearchGUIDFiles(ByRef V As CNorvivexCo.CRecordServer.CValue, ByRef nCounter As Integer) As Boolean
        Try
            Dim bExistFiles As Boolean = False
            Dim arrFiles As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(MakePath(IIf(V.iConnectionType = TConnectionType.byIP, V.strServerIP, V.strServerName), V.strPath), FileIO.SearchOption.SearchAllSubDirectories, msf)
            If arrFiles.Count > 0 Then
                bExistFiles = True
                GVal.g_TCPServer.SendReport("NORDAREX has " & arrFiles.Count & " files.")
                GVal.g_LogFile.AddLog("NORDAREX has " & arrFiles.Count & " files.")
                Dim nResult As NORDAREX.TProcessFileResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown
                For i As Integer = 0 To arrFiles.Count - 1
                    If CheckScheduler() = False Then
                        Exit For
                    End If
                    nCounter += 1
                    If nCounter > 1000 Then
                        Exit For
                    End If
                    Dim CallInfoV As New CNorvivexCo.CCallInfo.CValue
                    nResult = m_NORDAREXServer.m_NORDAREX.ProcessFile(arrFiles(i), CallInfoV)
                    If nResult = SynoVio.NORDAREX.TProcessFileResult.Success Then
                        nResult = MapNORDAREXToNorvivexCo(V, CallInfoV, arrFiles(i))
                        If nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                            BadFormat(V, CallInfoV, arrFiles(i))
                            GVal.g_TCPServer.SendReport("this NORDAREX file has not correct parameters.")
                        End If
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.InUsed Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file is in used.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                        BadFormat(V, CallInfoV, arrFiles(i))
                        GVal.g_TCPServer.SendReport("this NORDAREX file has not enouph parameters.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file has Unknown error.")
                        DeleteBadFormat(arrFiles(i))
                    End If
                Next
            End If
            Return bExistFiles
        Catch ex As Exception
            GVal.g_TCPServer.SendReport("####Error in Get NORDAREX Files: " & ex.Message & ".")
            GVal.g_LogFile.AddLog("####Error in Get NORDAREX Files: " & ex.Message & ".")
            m_RecordServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Per-day-folder variant that searches sDir and its subfolders. Unlike the other scans, it
    ''' removes the folder when no matching file is found.
    ''' </summary>
    Private Function SearchOneDayFiles(ByRef sf() As String, ByRef sDir As String, ByRef V As CNorvivexCo.CRecordServer.CValue, ByRef nCounter As Integer) As Boolean
        Try
            Dim bExistFiles As Boolean = False
            Dim arrFiles As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(sDir, FileIO.SearchOption.SearchAllSubDirectories, sf)
            If arrFiles.Count > 0 Then
                bExistFiles = True
                GVal.g_TCPServer.SendReport("NORDAREX has " & arrFiles.Count & " files.")
                GVal.g_LogFile.AddLog("NORDAREX has " & arrFiles.Count & " files.")
                Dim nResult As NORDAREX.TProcessFileResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown
                For i As Integer = 0 To arrFiles.Count - 1
                    If CheckScheduler() = False Then
                        Exit For
                    End If
                    nCounter += 1
                    If nCounter > 1000 Then
                        Exit For
                    End If
                    Dim CallInfoV As New CNorvivexCo.CCallInfo.CValue
                    nResult = m_NORDAREXServer.m_NORDAREX.ProcessFile(arrFiles(i), CallInfoV)
                    If nResult = SynoVio.NORDAREX.TProcessFileResult.Success Then
                        nResult = MapNORDAREXToNorvivexCo(V, CallInfoV, arrFiles(i))
                        If nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                            BadFormat(V, CallInfoV, arrFiles(i))
                            GVal.g_TCPServer.SendReport("this NORDAREX file has not correct parameters.")
                        End If
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.InUsed Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file is in used.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.BadFormat Then
                        BadFormat(V, CallInfoV, arrFiles(i))
                        GVal.g_TCPServer.SendReport("this NORDAREX file has not enough parameters.")
                    ElseIf nResult = SynoVio.NORDAREX.TProcessFileResult.UnKnown Then
                        GVal.g_TCPServer.SendReport("this NORDAREX file has Unknown error.")
                        DeleteBadFormat(arrFiles(i))
                    End If
                Next
            Else
                Try
                    GVal.g_TCPServer.SendReport("this NORDAREX folder is empty :" & sDir & ".")
                    GVal.g_LogFile.AddLog("this NORDAREX folder is empty :" & sDir & ".")
                    ' RenameDirectory takes a bare new name, so "\\REC1\D$\Rec\Record\Day1"
                    ' becomes "Day1Old" in the same parent. DeleteDirectory then removes
                    ' "\\REC1\D$\Rec\Record\Day1Old" with all its contents. A failure is only
                    ' logged.
                    My.Computer.FileSystem.RenameDirectory(sDir, Path.GetFileName(sDir) & "Old")
                    My.Computer.FileSystem.DeleteDirectory(sDir & "Old", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    GVal.g_LogFile.AddLog("can not delete :" & sDir & " :" & ex.Message)
                End Try
            End If
            Return bExistFiles
        Catch ex As Exception
            GVal.g_TCPServer.SendReport("####Error in Get NORDAREX Files: " & ex.Message & ".")
            GVal.g_LogFile.AddLog("####Error in Get NORDAREX Files: " & ex.Message & ".")
            m_RecordServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword)
            Return True
        End Try
    End Function

#End Region
#Region "NORDAREX"
    ''' <summary>
    ''' Scans one NORDAREX server. Each top-level folder under "&lt;strPath&gt;\Record" is searched
    ''' as a day folder, then the whole path is searched through SearchGUIDFiles. nFileCounter
    ''' starts at 0 here and is passed by reference, so the 1000-file cap covers the day folders and
    ''' the GUID scan together.
    ''' </summary>
    Private Sub NORDAREX(ByRef V As CNorvivexCo.CRecordServer.CValue, ByRef bEmpty As Boolean)
        Try
            Dim nWAV_Alaw As Integer = 1
            Dim nWAV_Word As Integer = 60



            Dim strNordarexPath As String
            Dim strNordarexAlawPath() As String

            Dim sSubPath As String

            strNordarexAlawPath = {".wav", ".mp3"}
            strNordarexPath = "C"

            Dim sDayDir As String

            Dim bExistFiles As Boolean = False
            sSubPath = Path.Combine(V.strPath, "Record")
            ' Only the immediate subfolders of Record are listed. Each one is then searched with
            ' its own subfolders by SearchOneDayFiles.
            Dim arrDayDirs As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(MakePath(IIf(V.iConnectionType = TConnectionType.byIP, V.strServerIP, V.strServerName), sSubPath), FileIO.SearchOption.SearchTopLevelOnly, Nothing)
            Dim nFileCounter As Integer = 0

            Dim msf() As String = {"*.wav", "*.mp3"}
            For Each sDayDir In arrDayDirs
                SearchOneDayFiles(msf, sDayDir, V, nFileCounter)
                ' Once the count passes 1000, the remaining day folders and the GUID scan are
                ' skipped, and control jumps to the report at ENDT.
                If nFileCounter > 1000 Then
                    GoTo ENDT
                End If
            Next
            Try

                SearchGUIDFiles(V, nFileCounter)
            Catch ex As Exception

            End Try
ENDT:
            If bExistFiles = False Then
                GVal.g_TCPServer.SendReport("NORDAREX is Empty")
                GVal.g_LogFile.AddLog("NORDAREX is Empty")
            End If
        Catch ex As Exception
            GVal.g_TCPServer.SendReport("ex in getting NORDAREX file(s) :" & ex.Message)
            GVal.g_LogFile.AddLog("ex in getting NORDAREX file(s) :" & ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Only NORDAREX servers are scanned. The 500 ms pause applies between servers of every type.
    ''' </summary>
    Private Function Work(ByRef V As CNorvivexCo.CRecordServer.CValue, ByRef bEmpty As Boolean) As Boolean
        Try
            GVal.g_TCPServer.SendReport("Record Server (" & V.iType.ToString & ") : " & V.strServerName)

            If V.iType = TRecorderServerType.NORDAREX Then
                NORDAREX(V, bEmpty)
            End If

            Thread.Sleep(500)
        Catch ex As Exception
            GVal.g_TCPServer.SendReport("ex in Connected to Recorder and get Records : " & ex.Message)
            GVal.g_LogFile.AddLog("ex in Connected to Recorder and get Records : " & ex.Message)
            ' After a failure, the record server is reconnected by name before the next server is
            ' handled.
            m_RecordServer.ConnectToRecordServer(V.strServerName, V.strUserName, V.strPassword)
        End Try
    End Function

    ''' <summary>
    ''' Decides bForced for PhysicalFileMapping. Returns True only for a call that is not missed and
    ''' has no caller ID, and such calls are archived even when shorter than the minimum duration.
    ''' Example: a missed call, or any call with caller ID "123", returns False and is dropped when
    ''' too short.
    ''' </summary>
    Private Function CheckMinCallExceptions(ByRef v As CNorvivexCo.CCallInfo.CValue) As Boolean
        If (v.nCallType = TCallType.MissedCall) Then
            Return False
        ElseIf (Not v.strCallerID Is Nothing) AndAlso (v.strCallerID.Length > 0) Then
            Return (False)
        End If
        Return (True)
    End Function
    ''' <summary>
    ''' The file name is the text after the last "\" (or "/"). For example, "\\REC1\D$\Rec\a.wav" maps to the
    ''' archive path &amp; "InValidRecords\a.wav". Same-named files overwrite each other, because
    ''' CopyFile overwrites.
    ''' </summary>
    Private Function GetInvalidRecordsPath(ByVal strVasPath As String) As String
        Dim arrPath() As String = strVasPath.Split("\"c, "/"c)
        Dim strFileName As String = arrPath(arrPath.Length - 1)
        Try
            ' If creating the folder fails, the path is still returned. The later CopyFile then
            ' fails and reports on its own.
            If Not My.Computer.FileSystem.DirectoryExists(GVal.g_SettingMng.GetArchivePath & "InValidRecords\") Then
                My.Computer.FileSystem.CreateDirectory(GVal.g_SettingMng.GetArchivePath & "InValidRecords\")
            End If
        Catch ex As Exception
            GVal.g_LogFile.AddLog(ex.Message & " in Creating InValidRecords folder")
            GVal.g_TCPServer.SendReport(ex.Message & " in Creating InValidRecords folder")
        End Try

        Return (GVal.g_SettingMng.GetArchivePath & "InValidRecords\" & strFileName)
    End Function
    ''' <summary>
    ''' Handles a recording the mapping rejected. CheckDuration first rebuilds its duration. A
    ''' recording shorter than GetDeleteMinCall is copied to the InValidRecords folder, but only in
    ''' AdminMode, while a longer one is only reported. In both cases the calling BadFormat deletes
    ''' the source afterwards, so outside AdminMode nothing of the file is kept.
    ''' </summary>
    Private Sub MapNORDAREXToInvalidRecords(ByRef Server As CNorvivexCo.CRecordServer.CValue, _
            ByRef CallInfoV As CNorvivexCo.CCallInfo.CValue, _
            ByVal strVasPath As String)
        Try
            GVal.g_TCPServer.SendReport("-----------")
            Dim bExist As Boolean
            Dim bMinDuration As Boolean
            Dim nCardNum As Integer = 0
            Dim nChannelNum As Integer = 0

            GVal.g_TCPServer.SendReport("Mapped NORDAREX to InvalidRecords")
            bExist = False
            bMinDuration = False



            ' Duration is recomputed from file size here, because the NORDAREX metadata for a
            ' bad-format file may not carry one.
            CheckDuration(strVasPath, CallInfoV.nDuration, CallInfoV.nSaveType)

            If CallInfoV.nDuration < (GVal.g_SettingMng.GetDeleteMinCall) Then
                GVal.g_TCPServer.SendReport("Mapped physical file : ")
                GVal.g_TCPServer.SendReport("   NORDAREX     : " & strVasPath)
                GVal.g_TCPServer.SendReport("   to")
                GVal.g_TCPServer.SendReport("   Archive : " & CallInfoV.strPath)

                If bMinDuration Then
                    GVal.g_TCPServer.SendReport("Less than min duration")
                    GVal.g_LogFile.AddLog("Less than min duration")
                    If GVal.g_SettingMng.GetModeUse() = TModeUse.AdminMode Then
                        CopyFile(strVasPath, CallInfoV.strPath.Replace("SynoVio", "MinCallsDeleted\LessThan" & GVal.g_SettingMng.GetDeleteMinCall))
                    End If
                    If DeleteFile(strVasPath) Then
                        GVal.g_TCPServer.SendReport("Delete physical file from Recorder")
                    Else
                        GVal.g_TCPServer.SendReport("Error in Delete physical file from Recorder")
                        GVal.g_LogFile.AddLog("Error in Delete physical file from Recorder")
                    End If
                Else
                    If GVal.g_SettingMng.GetModeUse() = TModeUse.AdminMode Then
                        CopyFile(strVasPath, GetInvalidRecordsPath(strVasPath))
                    End If
                End If

            Else
                GVal.g_TCPServer.SendReport("Error in Mapped physical file : ")
                GVal.g_TCPServer.SendReport("   Vas     : " & strVasPath)
                GVal.g_TCPServer.SendReport("   to")
                GVal.g_TCPServer.SendReport("   Archive : " & CallInfoV.strPath)

                GVal.g_LogFile.AddLog("Error in Mapped physical file : ")
                GVal.g_LogFile.AddLog("   Vas     : " & strVasPath)
                GVal.g_LogFile.AddLog("   to")
                GVal.g_LogFile.AddLog("   Archive : " & CallInfoV.strPath)
            End If
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.MapVasToNorvivexCo : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CArchive.MapVasToNorvivexCo : " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Archives one parsed recording. DatabaseMappingNORDAREX fills in the IDs and the archive
    ''' path, and any result other than Success is handed back so the caller can reject the file.
    ''' PhysicalFileMapping then copies the file. Too-short calls are deleted from the recorder
    ''' without any database row, and the others are written to Access and then to OfflineCallInfo.
    ''' Success is returned once database mapping succeeded, even when a later step failed, so the
    ''' caller does not send such a file to BadFormat. An exception returns UnKnown and leaves the
    ''' file for a later pass.
    ''' </summary>
    Private Function MapNORDAREXToNorvivexCo(ByRef Server As CNorvivexCo.CRecordServer.CValue, _
            ByRef CallInfoV As CNorvivexCo.CCallInfo.CValue, _
            ByVal strVasPath As String) As NORDAREX.TProcessFileResult
        Try
            GVal.g_TCPServer.SendReport("-----------")
            Dim bExist As Boolean
            Dim bMinDuration As Boolean
            Dim nCardNum As Integer = 0
            Dim nChannelNum As Integer = 0
            Dim nResult As NORDAREX.TProcessFileResult


            nResult = DatabaseMappingNORDAREX(Server, strVasPath, CallInfoV, nCardNum, nChannelNum)
            If nResult <> SynoVio.NORDAREX.TProcessFileResult.Success Then
                Return (nResult)
            End If
            GVal.g_TCPServer.SendReport("Mapped NORDAREX to NorvivexCo DB")

            bExist = False
            bMinDuration = False
            If PhysicalFileMapping(strVasPath, CallInfoV.strPath, CallInfoV.nDuration, CallInfoV.nSaveType, CallInfoV.nChannelID, bExist, bMinDuration, CheckMinCallExceptions(CallInfoV)) Then
                GVal.g_TCPServer.SendReport("Mapped physical file : ")
                GVal.g_TCPServer.SendReport("   NORDAREX     : " & strVasPath)
                GVal.g_TCPServer.SendReport("   to")
                GVal.g_TCPServer.SendReport("   Archive : " & CallInfoV.strPath)

                If bMinDuration Then
                    GVal.g_TCPServer.SendReport("Less than min duration")
                    GVal.g_LogFile.AddLog("Less than min duration")
                    If GVal.g_SettingMng.GetModeUse() = TModeUse.AdminMode Then
                        ' The MinCallsDeleted copy path is made by replacing every "SynoVio" in
                        ' the archive path. With GetDeleteMinCall 5, a path such as
                        ' "E:\NorvivexCo\SynoVio\x.wav" becomes
                        ' "E:\NorvivexCo\MinCallsDeleted\LessThan5\x.wav".
                        CopyFile(strVasPath, CallInfoV.strPath.Replace("SynoVio", "MinCallsDeleted\LessThan" & GVal.g_SettingMng.GetDeleteMinCall))
                    End If
                    If DeleteFile(strVasPath) Then
                        GVal.g_TCPServer.SendReport("Delete physical file from Recorder")
                    Else
                        GVal.g_TCPServer.SendReport("Error in Delete physical file from Recorder")
                        GVal.g_LogFile.AddLog("Error in Delete physical file from Recorder")
                    End If

                Else
                    ' A file that is missing on the recorder is still recorded, flagged with
                    ' nIsDeleted = 1 before the Access and CallInfo writes.
                    If Not bExist Then
                        GVal.g_TCPServer.SendReport("The physical file not exist on RecordServer (" & Server.strServerName & ")")
                        GVal.g_LogFile.AddLog("The physical file not exist on RecordServer (" & Server.strServerName & ")")
                        CallInfoV.nIsDeleted = 1
                    End If
                    ' The Access row is written before the SQL row, and the source is deleted only
                    ' after the Access write succeeded. A failed Access write leaves the source in
                    ' place for a later pass.
                    If AccessMapping(CallInfoV, nCardNum, nChannelNum) Then
                        GVal.g_TCPServer.SendReport("Mapped in Access")

                        If m_NorvivexCo.AddRowInCallInfo(CallInfoV) Then
                            GVal.g_TCPServer.SendReport("Add row in CallInfo : CallID = " & CallInfoV.guidCallID.ToString)
                        Else
                            GVal.g_TCPServer.SendReport("Error in Add row in CallInfo : CallID = " & CallInfoV.guidCallID.ToString)
                            GVal.g_LogFile.AddLog("Error in Add row in CallInfo : CallID = " & CallInfoV.guidCallID.ToString)
                        End If

                        If DeleteFile(strVasPath) Then
                            GVal.g_TCPServer.SendReport("Delete physical file from Recorder")
                        Else
                            GVal.g_TCPServer.SendReport("Error in Delete physical file from Recorder")
                            GVal.g_LogFile.AddLog("Error in Delete physical file from Recorder")
                            CallInfoV.nIsDeleted = 1
                        End If
                    Else
                        GVal.g_TCPServer.SendReport("Error in Mapped in Access")
                        GVal.g_LogFile.AddLog("Error in Mapped in Access")
                    End If


                End If


            Else
                GVal.g_TCPServer.SendReport("Error in Mapped physical file : ")
                GVal.g_TCPServer.SendReport("   Vas     : " & strVasPath)
                GVal.g_TCPServer.SendReport("   to")
                GVal.g_TCPServer.SendReport("   Archive : " & CallInfoV.strPath)

                GVal.g_LogFile.AddLog("Error in Mapped physical file : ")
                GVal.g_LogFile.AddLog("   Vas     : " & strVasPath)
                GVal.g_LogFile.AddLog("   to")
                GVal.g_LogFile.AddLog("   Archive : " & CallInfoV.strPath)
            End If
            Return (SynoVio.NORDAREX.TProcessFileResult.Success)

        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CArchive.MapVasToNorvivexCo : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CArchive.MapVasToNorvivexCo : " & ex.Message)

            Return (SynoVio.NORDAREX.TProcessFileResult.UnKnown)
        End Try
    End Function

    ''' <summary>
    ''' Copies the call fields into an Access record and stores it with SetInAccess. The channel
    ''' name joins server, card number and channel number, so "REC1", 2 and 5 give
    ''' "REC1:card2channel5". On an exception, the whole method reruns from label 1000 after 1
    ''' second, up to three retries, then reports and returns False.
    ''' </summary>
    Private Function AccessMapping(ByRef CallInfoV As CNorvivexCo.CCallInfo.CValue, _
            ByRef nCardNum As Integer, _
            ByRef nChannelNum As Integer) As Boolean
1000:
        Try
            Dim telsacoValue As New CAccess.CValue


            telsacoValue.nCallerIDType = CallInfoV.nCallerIDType
            telsacoValue.nCallType = CallInfoV.nCallType
            telsacoValue.nDuration = CallInfoV.nDuration
            telsacoValue.nEndSaveMode = CallInfoV.nEndSaveMode
            telsacoValue.nFilesCount = CallInfoV.nFilesCount
            ' A call is flagged as a fax when guidFaxID differs from its default value.
            If CallInfoV.guidFaxID = Nothing Then telsacoValue.nIsFax = 0 Else telsacoValue.nIsFax = 1
            telsacoValue.nRingCount = CallInfoV.nRingCount
            telsacoValue.nStartSaveDateGregorian = CallInfoV.nStartSaveDataGregorian
            telsacoValue.nStartSaveDatePersian = CallInfoV.nStartSaveDatePersian
            telsacoValue.nStartSaveMode = CallInfoV.nStartSaveMode
            telsacoValue.nStartSaveTime = CallInfoV.nStartSaveTime
            telsacoValue.nWeekDay = CallInfoV.nWeekDay
            telsacoValue.strCallerID = CallInfoV.strCallerID
            telsacoValue.strCallNumbers = CallInfoV.strCallNumbers
            telsacoValue.strChannelName = CallInfoV.sServer & ":card" & nCardNum & "channel" & nChannelNum
            telsacoValue.strComment = CallInfoV.strComment
            telsacoValue.strFileName = CallInfoV.strFileName
            ' The stored file name gets an extension from the save type; any other save type gets
            ' no extension.
            Select Case CallInfoV.nSaveType
                Case TFileType.mp3
                    telsacoValue.strFileName &= ".mp3"
                Case TFileType.wavAlaw_8000HZ
                    telsacoValue.strFileName &= ".wav"
                Case TFileType.wav24_48000HZ
                    telsacoValue.strFileName &= ".wav"
                Case TFileType.tls
                    telsacoValue.strFileName &= ".tls"
            End Select
            telsacoValue.strMdc = CallInfoV.strMdc
            telsacoValue.strRecordServerName = CallInfoV.sServer
            telsacoValue.strSubscriber = CallInfoV.strCallCenterSubscriber

            m_Access.SetInAccess(telsacoValue)
            nTry = 0
            Return (True)
        Catch ex As Exception
            If (nTry < 3) Then
                Thread.Sleep(1000)
                nTry = nTry + 1
                GoTo 1000
            Else
                GVal.g_LogFile.AddLog("ex in AccessMapping : " & ex.Message)
                GVal.g_TCPServer.SendReport("ex in AccessMapping : " & ex.Message)

                nTry = 0
                Return (False)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Completes a parsed call with database IDs: record server, card, channel, location, archive
    ''' path and cartable. nCardNum and nChannelNum keep the card and channel numbers read from the
    ''' file. They are needed because nCardID and nChannelID are overwritten with database IDs
    ''' further down, while AccessMapping and GetLocationId need the original numbers. Returns
    ''' BadFormat when a server, card or channel ID is not found or CheckRowInCallInfo is True, and
    ''' UnKnown after three failed retries on exceptions.
    ''' </summary>
    Private Function DatabaseMappingNORDAREX(ByRef Server As CNorvivexCo.CRecordServer.CValue, _
            ByRef strVasPath As String, _
            ByRef CallInfoV As CNorvivexCo.CCallInfo.CValue, _
           ByRef nCardNum As Integer, ByRef nChannelNum As Integer) As NORDAREX.TProcessFileResult
1000:
        Try
1500:
            'SmartMapping in NORDAREX
            nCardNum = CallInfoV.nCardID
            nChannelNum = CallInfoV.nChannelID

            If (Server.nServerID = 0) Then
                ' A scanning server without an ID is looked up by name. If that also gives 0,
                ' every file from that server is rejected.
                Server.nServerID = m_NorvivexCo.GetRecordServerIdNORDAREX(Server.strServerName)
            End If

            If (Server.nServerID = 0) Then
                Return (SynoVio.NORDAREX.TProcessFileResult.BadFormat)
            End If

            ' The recording names its own server in sServer, which can differ from the scanning
            ' server. An unknown one is added as a new NORDAREX record server in the AfterProcess
            ' state. If it still has no ID, the scanning server's ID is used.
            CallInfoV.nRecordServerID = m_NorvivexCo.GetRecordServerIdNORDAREX(CallInfoV.sServer)

            If (CallInfoV.nRecordServerID = 0) Then
                Dim V As New CNorvivexCo.CRecordServer.CValue
                V.iConnectionType = TConnectionType.byDefault
                V.iType = TRecorderServerType.NORDAREX
                V.nIsActive = TRecordServerIsActiveInfo.AfterProcess
                V.nOfflineProcessShare = 100
                V.strPassword = "1"
                V.strPath = ""
                V.strServerIP = ""
                V.strServerName = CallInfoV.sServer
                V.strUserName = "Administrator"

                m_NorvivexCo.AddRowInRecordServer(V)
                CallInfoV.nRecordServerID = m_NorvivexCo.GetRecordServerIdNORDAREX(CallInfoV.sServer)
                If (CallInfoV.nRecordServerID = 0) Then
                    CallInfoV.nRecordServerID = Server.nServerID
                End If

            End If


            CallInfoV.nCardID = m_NorvivexCo.GetCardIdNORDAREX(CallInfoV.nRecordServerID, nCardNum)

            ' Call type corrections apply when nDuration exceeds 60000. An E1 card call that
            ' started on CID or Ring and ended on Signalling becomes Incoming, and so does any
            ' MissedCall. Example: a missed call with nDuration 75000 becomes Incoming, while one
            ' with exactly 60000 stays missed. This also changes what CheckMinCallExceptions later
            ' returns.
            If m_NorvivexCo.IsTHisCardIsE1(CallInfoV.nCardID) Then
                If CallInfoV.nEndSaveMode = TSaveMode.Signalling Then
                    If CallInfoV.nStartSaveMode = TSaveMode.CID Or CallInfoV.nStartSaveMode = TSaveMode.Ring Then
                        If CallInfoV.nDuration > 60000 Then
                            CallInfoV.nCallType = TCallType.Incoming
                        End If
                    End If
                End If
            End If
            If CallInfoV.nCallType = TCallType.MissedCall Then
                If CallInfoV.nDuration > 60000 Then
                    CallInfoV.nCallType = TCallType.Incoming
                End If
            End If

            If (CallInfoV.nCardID = 0) Then
                Return (SynoVio.NORDAREX.TProcessFileResult.BadFormat)
            End If
            CallInfoV.nChannelID = m_NorvivexCo.GetChannelIdNORDAREX(CallInfoV.nCardID, nCardNum, nChannelNum, CallInfoV.sServer, CallInfoV.nRecordServerID, CallInfoV.strChannelName)

            If (CallInfoV.nChannelID = 0) Then
                Return (SynoVio.NORDAREX.TProcessFileResult.BadFormat)
            End If


            ' When CheckRowInCallInfo returns True, the file is rejected as BadFormat. It is then
            ' sent to BadFormat and deleted from the recorder instead of being archived.
            If (m_NorvivexCo.CheckRowInCallInfo(CallInfoV)) Then
                Return (SynoVio.NORDAREX.TProcessFileResult.BadFormat)
            End If


            ' The location ties the server, card and channel numbers to the current archive
            ' folder. After a rollover by MakeNewArchiveFolder, later files therefore go to the
            ' new folder.
            CallInfoV.guidLocationID = m_NorvivexCo.GetLocationId(CallInfoV.nRecordServerID, _
                                                    nCardNum, _
                                                    nChannelNum, _
                                                    m_strArchivePath, _
                                                    m_ArchiveFolderInfo.strFolderName, _
                                                    m_ArchiveFolderInfo.nID)
            'Smart Mapping in NORDAREX
            CallInfoV.strPath = m_NorvivexCo.MakePath(CallInfoV.guidLocationID, CallInfoV.sServer, CallInfoV.strFileName, CallInfoV.nSaveType)
            CallInfoV.strSecuritySecurityCartablID = m_NorvivexCo.GetCartableId(CallInfoV.strDTMFCode)

            ' A missing ID or an empty location is retried from label 1500 up to three times, 1
            ' second apart. After that, the method continues and returns Success with the values
            ' it has.
            If (CallInfoV.nCardID = 0) Or (CallInfoV.nRecordServerID = 0) Or _
               (CallInfoV.nChannelID = 0) Or (CallInfoV.guidLocationID = Nothing) Or _
               (CallInfoV.guidLocationID.ToString.Length = 0) Then
                If (nTry < 3) Then
                    Thread.Sleep(1000)
                    nTry = nTry + 1
                    GoTo 1500
                End If
            End If
            nTry = 0


            Return (SynoVio.NORDAREX.TProcessFileResult.Success)

        Catch ex As Exception
            If (nTry < 3) Then
                Thread.Sleep(1000)
                nTry = nTry + 1
                GoTo 1000
            Else
                nTry = 0
                GVal.g_LogFile.AddLog("ex in DBMapping(Completing the CallInfo Structure) : " & ex.Message)
                GVal.g_TCPServer.SendReport("ex in DBMapping(Completing the CallInfo Structure) : " & ex.Message)
                Return (SynoVio.NORDAREX.TProcessFileResult.UnKnown)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Copies one recording to its archive path when it is long enough or forced by bForced.
    ''' Results come back through the ByRef flags: bExist False means the source was not found, and
    ''' bMinDuration True means the call was too short and nothing was copied; both still return
    ''' True. A failed copy leaves through Exit Try and returns the default False, as does an
    ''' exception. Example: with a minimum of 5 and nDuration 3, bForced False gives bMinDuration
    ''' True, while bForced True copies.
    ''' </summary>
    Private Function PhysicalFileMapping(ByRef strVasPath As String, ByRef strNorvivexCoPath As String, ByRef nDuration As Long, ByRef nSaveType As TFileType, ByVal nChannelID As Integer, ByRef bExist As Boolean, ByRef bMinDuration As Boolean, ByVal bForced As Boolean) As Boolean
        Try
            If m_RecordServer.ExistPhysicalFile(strVasPath, nSaveType) Then
                bExist = True


                If (nDuration >= (GVal.g_SettingMng.GetDeleteMinCall)) OrElse (bForced = True) Then
                    bMinDuration = False

                    If CopyFile(strVasPath, strNorvivexCoPath) = False Then
                        Exit Try
                    End If

                    ' The size is read from the source path. The source still exists here because
                    ' MapNORDAREXToNorvivexCo deletes it only later.
                    CheckArchiveFolder(strVasPath, nSaveType, nChannelID)

                    Return (True)
                Else
                    bMinDuration = True
                    Return (True)
                End If


            Else
                bExist = False
                Return (True)
            End If
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in PhysicalFileMapping : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in PhysicalFileMapping : " & ex.Message)
            Return (False)
        End Try
    End Function


    ''' <summary>
    ''' Opens a network session to strServerName with the configured user and password, unless it is
    ''' this computer, which counts as success. Any existing connection and session are removed
    ''' first. A failed add is retried from label 1000 after 500 ms, skipping that cleanup, up to
    ''' three retries counted in the shared nTry. An exception returns the default False.
    ''' </summary>
    Public Function ConnectToArchiveServer(ByVal strServerName As String) As Boolean
        Try
            Dim nReturnValue As Integer
            Dim objSession As New NetworkApi.session
            If UCase(My.Computer.Name) = UCase(strServerName) Then
                nReturnValue = 0
                GVal.g_LogFile.AddLog("Local, Don't need to open a session.")
            Else
                Try
                    Dim i As Integer
                    Dim StrUser As String = GVal.g_SettingMng.UserName
                    ' The results of both removal calls are ignored, and a removal that throws
                    ' does not stop the new session from being added.
                    i = NetUseDel(strServerName, StrUser, 1)
                    i = objSession.SessionDell(strServerName, My.Computer.Name, "ADMIN")
                Catch ex As Exception

                End Try
1000:
                nReturnValue = objSession.AddSession_NetUseAdd(strServerName, GVal.g_SettingMng.UserName, GVal.g_SettingMng.Password)
            End If
            If nReturnValue = 0 Then
                GVal.g_LogFile.AddLog("Open a session for RecordServer : " & strServerName)
                Return (True)
            Else
                If (nTry < 3) Then
                    Thread.Sleep(500)
                    nTry = nTry + 1
                    GoTo 1000
                Else
                    GVal.g_LogFile.AddLog("Can not open a session for RecordServer : " & strServerName)
                    GVal.g_TCPServer.SendReport("Error in connecting to " & strServerName & ": " & nReturnValue.ToString & " **." & vbLf & vbCr)
                    nTry = 0
                    Return (False)
                End If
            End If
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in Session openning: " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in Session openning: " & ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Reads the archive path from settings. For a local server (empty, "LOCAL", "(LOCAL)" or this
    ''' computer's name, in any case) it returns at once. Otherwise it opens a session to that
    ''' server, trying up to three times, and returns the path even when every try failed. An empty
    ''' setting falls back to GetDefArchivePath, and exceptions are retried up to three times from
    ''' label 1000.
    ''' </summary>
    Private Function GetArchivePath() As String
        ' This local nTry hides the shared field, so the retries here do not touch the counter
        ' used by the other methods.
        Dim nTry As Integer = 0
        Dim strPath As String = ""

1000:
        Try
            strPath = GVal.g_SettingMng.GetArchivePath
            If (Not (strPath = Nothing)) AndAlso (strPath.Length <> 0) Then
                GVal.g_LogFile.AddLog("The path read from SettingMng : " & strPath)
                GVal.g_TCPServer.SendReport("The path read from SettingMng : " & strPath)
                If (GVal.g_SettingMng.ServerName.ToUpper = "(LOCAL)") OrElse _
                    (GVal.g_SettingMng.ServerName.ToUpper = "LOCAL") OrElse _
                    (GVal.g_SettingMng.ServerName.ToUpper = My.Computer.Name.ToUpper) OrElse _
                    (GVal.g_SettingMng.ServerName.Length <= 0) Then
                    Exit Try
                End If


                ' Each failed ConnectToArchiveServer call has already made four attempts and reset
                ' the shared counter, so this loop can make up to 12 session attempts in all.
                Do
                    If ConnectToArchiveServer(GVal.g_SettingMng.ServerName) Then
                        Exit Do
                    Else
                        GVal.g_LogFile.AddLog("Can not connect to : " & strPath)
                        GVal.g_TCPServer.SendReport("The path read from SettingMng : " & strPath)
                        nTry += 1
                    End If
                Loop While nTry < 3

            Else
                strPath = GetDefArchivePath()
            End If
        Catch ex As Exception
            If (nTry < 3) Then
                nTry = nTry + 1
                GoTo 1000
            Else
                GVal.g_LogFile.AddLog("ex in GetArchivePath : " & ex.Message)
                GVal.g_TCPServer.SendReport("ex in GetArchivePath : " & ex.Message)
            End If
        End Try
        nTry = 0
        If strPath.Length = 0 Then GVal.g_LogFile.AddLog("The path read from SettingMng is nothing or Len = 0.")
        Return (strPath)
    End Function


    ''' <summary>
    ''' Walks drives from last to first and takes the first fixed or network drive with more than
    ''' 100000000 bytes free. The result ends in "\" because callers append the folder name
    ''' directly. For example, "E:\" gives "E:\NorvivexCo\SynoVio\".
    ''' </summary>
    Public Function GetDefArchivePath() As String
        Dim str As String = ""
        Try

            Dim i As Int16
            For i = My.Computer.FileSystem.Drives.Count - 1 To 0 Step -1
                If My.Computer.FileSystem.Drives(i).DriveType = DriveType.Fixed Or My.Computer.FileSystem.Drives(i).DriveType = DriveType.Network Then
                    If My.Computer.FileSystem.Drives(i).AvailableFreeSpace > 100000000 Then
                        str = My.Computer.FileSystem.Drives(i).Name
                        str = str & "NorvivexCo\SynoVio\"
                        My.Computer.FileSystem.CreateDirectory(str)
                        Return (str)
                    End If
                End If
            Next
            ' No drive qualified, so the oldest archive folder is recycled. Its call rows are
            ' marked DeletedByRecycle, its folder is deleted and its archive row is marked
            ' deleted. A recursive call then scans the drives again.
            Dim strFolderName As String = ""
            Dim strFirstFolder As String = ""
            Dim nFirstFolderID As Integer
            nFirstFolderID = m_NorvivexCo.GetFirstArchiveFolderID()
            Dim dsLocations As DataSet = m_NorvivexCo.GetLocationWithSpecifedArchiveFolder(nFirstFolderID)

            For i = 0 To (dsLocations.Tables(0).Rows.Count - 1)
                m_NorvivexCo.SetValue("OfflineCallInfo", "LocationID", dsLocations.Tables(0).Rows(i).Item("LocationID"), _
                      "IsDeleted", TDeleted.DeletedByRecycle)
            Next

            My.Computer.FileSystem.DeleteDirectory(strFirstFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            m_NorvivexCo.SetValue("OfflineArchiveInfo", "ID", nFirstFolderID, "IsDelete", TDeleted.DeletedByRecycle)
            str = GetDefArchivePath()
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in GetDefArchivePath." & ex.Message)
            GVal.g_TCPServer.SendReport("ex in GetDefArchivePath." & ex.Message)
        End Try
        Return (str)
    End Function
    ''' <summary>
    ''' Adds one copied file's size to the current folder's count. A new archive folder is started
    ''' once that count plus the Access file's size reaches GetArchiveSize; otherwise the new count
    ''' is saved to OfflineArchiveInfo. Example: with a limit of 1000000, a count of 900000 plus an
    ''' Access file of 100000 reaches the limit and triggers CheckDrive and MakeNewArchiveFolder.
    ''' </summary>
    Private Sub CheckArchiveFolder(ByVal strFilePath As String, ByVal nSaveType As TFileType, ByVal nChannelID As Integer)
        Dim lngFileSize As Long
        Dim lngFolderSize As Long
        Dim lngArchiveSize As Long
        Try
            lngArchiveSize = GVal.g_SettingMng.GetArchiveSize

            lngFileSize = My.Computer.FileSystem.GetFileInfo(strFilePath).Length

            ' A non-mp3 source whose channel outputs mp3 is counted at one eighth of its size, so
            ' an 800000-byte wav adds 100000.
            If (nSaveType <> TFileType.mp3) AndAlso GVal.g_SettingMng.GetOutputFileType(nChannelID) = TFileType.mp3 Then
                lngFileSize \= 8
            End If

            m_ArchiveFolderInfo.nFolderSize += lngFileSize

            GVal.g_LogFile.AddLog("Current archive Folder size : " & m_ArchiveFolderInfo.nFolderSize)

            lngFolderSize = m_ArchiveFolderInfo.nFolderSize + m_Access.getFileSize


            If lngFolderSize >= lngArchiveSize Then
                CheckDrive()
                ' A successful rollover returns without saving the size, because
                ' MakeNewArchiveFolder has already set nFolderSize to 0 for the new folder.
                If MakeNewArchiveFolder() Then Exit Sub
                GVal.g_TCPServer.SendReport("Can not make new Archive folde !")
            Else
                m_NorvivexCo.SetValue("OfflineArchiveInfo", "ID", m_ArchiveFolderInfo.nID, "FolderSize", m_ArchiveFolderInfo.nFolderSize)
            End If

        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CheckArchiveFolder : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CheckArchiveFolder : " & ex.Message)
        End Try
    End Sub
    Private Sub CheckDrive()
        ' Takes the drive root from the archive path. For example, "E:\NorvivexCo\" gives "E:\". A
        ' UNC path matches no drive name, so it is never switched here.
        Dim strNewArchivePath As String = Left(m_strArchivePath, 3)
        Try
            For i As Integer = 0 To My.Computer.FileSystem.Drives.Count - 1
                ' String.Compare here is case-sensitive, so the root must match the drive name's
                ' case, as in "E:\".
                If String.Compare(My.Computer.FileSystem.Drives(i).Name, strNewArchivePath) = 0 Then
                    If My.Computer.FileSystem.Drives(i).AvailableFreeSpace < 100000000 Then

                        m_strArchivePath = GetDefArchivePath()
                        ' The new path is saved as a quoted SQL literal with single quotes
                        ' doubled, so "E:\A'B\" is stored as "'E:\A''B\'".
                        m_NorvivexCo.SetValue("OfflineGeneralSetting", "ID", 1, "ArchivePath", "'" & m_strArchivePath.Replace("'", "''") & "'")
                    End If
                End If
            Next
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CheckDrive : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CheckDrive : " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Starts a new archive folder. The current folder is marked full, and the new one is named
    ''' from getDate and getTime as "date-time" with a size of 0. Failures of
    ''' CreatePhysicalArchiveFolder or of the database insert are retried every second with no
    ''' limit. An exception outside the inner Try returns False. GetLastArchiveInfo then reloads the
    ''' fields, which fills in the new folder's nID.
    ''' </summary>
    Private Function MakeNewArchiveFolder() As Boolean
        Try
            'Mark the old archive folder as full in OfflineArchiveInfo
            m_NorvivexCo.SetValue("OfflineArchiveInfo", "ID", m_ArchiveFolderInfo.nID, "IsFull", 1)


            'Make New CurrentArchive Info
            m_ArchiveFolderInfo.strFolderName = getDate() & "-" & getTime()
            m_ArchiveFolderInfo.nFolderSize = 0
1000:
            If CreatePhysicalArchiveFolder Then
                Try
                    Thread.Sleep(500)
                    Thread.Sleep(500)

                    m_ArchiveFolderInfo.nIsArchive = 0
                    m_ArchiveFolderInfo.nIsDelete = 0
                    m_ArchiveFolderInfo.nIsFull = 0

                    m_NorvivexCo.AddRowInArchiveInfo(m_ArchiveFolderInfo)
                    m_NorvivexCo.GetLastArchiveInfo(m_ArchiveFolderInfo)

                Catch ex As Exception
                    Thread.Sleep(500)
                    Thread.Sleep(500)
                    GoTo 1000
                End Try

            Else
                Thread.Sleep(500)
                Thread.Sleep(500)
                GoTo 1000
            End If

            Return (True)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in MakeNewArchiveFolder : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in MakeNewArchiveFolder : " & ex.Message)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Opens the Access file of the current archive folder through m_Access.OpenConnection. The
    ''' path joins m_strArchivePath and the folder name without a separator.
    ''' </summary>
    Private Function CreateAccessFile() As Boolean
        Dim strSourePath As String = m_strArchivePath & m_ArchiveFolderInfo.strFolderName & "\NorvivexCo.mdb"
        Try
            m_Access.OpenConnection(strSourePath)
            GVal.g_LogFile.AddLog("Create Access : " & strSourePath)
            Return (True)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in create Access ," & strSourePath & " : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in create Access ," & strSourePath & " : " & ex.Message)

            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Copies the Player folder that sits beside the running program into the current archive
    ''' folder. The sizes of the copied top-level files are added to nFolderSize so that the size
    ''' limit counts them; files in subfolders are not counted.
    ''' </summary>
    Private Function CreatePlayer() As Boolean
        Dim strSourePath As String = GetTarget() & "Player\"
        Dim strDestPath As String = m_strArchivePath & "\" & m_ArchiveFolderInfo.strFolderName & "\Player\"
        Try
            My.Computer.FileSystem.CopyDirectory(strSourePath, strDestPath)
            GVal.g_LogFile.AddLog("Create player in " & strDestPath)

            Dim nCountFile As Integer = My.Computer.FileSystem.GetFiles(strDestPath).Count
            Dim strFilePath As String
            For i As Integer = 0 To nCountFile - 1
                strFilePath = My.Computer.FileSystem.GetFiles(strDestPath).Item(i)
                m_ArchiveFolderInfo.nFolderSize += (My.Computer.FileSystem.GetFileInfo(strFilePath).Length)
            Next
            Return (True)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in Create player in ," & strDestPath & " : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in Create player in ," & strDestPath & " : " & ex.Message)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Writes the folder name and a line break, as ASCII, to Label.txt in the archive folder, then
    ''' adds that file's size to nFolderSize.
    ''' </summary>
    Private Function CreateLabelFile() As Boolean
        Dim strFilePath As String = m_strArchivePath & "\" & m_ArchiveFolderInfo.strFolderName & "\Label.txt"
        Try
            Dim fi As New FileInfo(strFilePath)

            Dim fs As FileStream = fi.OpenWrite()
            Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes(m_ArchiveFolderInfo.strFolderName & vbCrLf)
            fs.Write(b, 0, b.Length)
            fs.Close()
            m_ArchiveFolderInfo.nFolderSize += (My.Computer.FileSystem.GetFileInfo(strFilePath).Length)
            GVal.g_LogFile.AddLog("Create the directory of current archive folder : " & strFilePath)
            Return (True)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in Create directory of current archive folder ," & strFilePath & " : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in Create directory of current archive folder ," & strFilePath & " : " & ex.Message)

            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Copies with overwrite, so a file already at the target is replaced. Any failure is logged,
    ''' reported, and returns False.
    ''' </summary>
    Private Function CopyFile(ByVal strVasPath As String, ByVal strNorvivexCoPath As String) As Boolean
        Try
            My.Computer.FileSystem.CopyFile(strVasPath, strNorvivexCoPath, overwrite:=True)
            GVal.g_LogFile.AddLog("Copy the file from '" & strVasPath & "' to '" & strNorvivexCoPath & "'")
            Return (True)

        Catch ex As Exception

            GVal.g_LogFile.AddLog("ex in Copy the file from '" & strVasPath & "' to '" & strNorvivexCoPath & "'. ex : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in Copy the file from '" & strVasPath & "' to '" & strNorvivexCoPath & "'. ex : " & ex.Message)
            Return (False)
        End Try
    End Function


    ''' <summary>
    ''' Deletes one file, then also removes its folder when that folder is empty and its name does
    ''' not contain "RECORD" in any case. Example: after "...\Record\Day1\a.wav" is deleted, an
    ''' empty "Day1" is removed, but after "...\Record\a.wav" the "Record" folder stays. Errors
    ''' while removing the folder are ignored, and only the file deletion decides the result.
    ''' </summary>
    Private Function DeleteFile(ByVal strPath As String) As Boolean
        Try
            My.Computer.FileSystem.DeleteFile(strPath)
            GVal.g_LogFile.AddLog("'" & strPath & "' is deleted")
            Try
                ' GetFileInfo works on the deleted path because FileInfo does not need the file to
                ' exist.
                If (My.Computer.FileSystem.GetFileInfo(strPath).Directory.Name.ToUpper.Contains("RECORD") = False AndAlso My.Computer.FileSystem.GetFileInfo(strPath).Directory.GetFiles.Length = 0) Then
                    My.Computer.FileSystem.GetFileInfo(strPath).Directory.Delete()
                End If
            Catch ex As Exception

            End Try
            Return (True)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in deleting '" & strPath & "'. ex : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in deleting '" & strPath & "'. ex : " & ex.Message)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds a duration from the file size by dividing by a fixed rate per save type: mp3 by
    ''' 1000, A-law wav by 8000, and 48000 Hz wav by 144000 (24000 × 6). Example: an 80000-byte
    ''' A-law file gives 10. Other types, and any exception, leave nDuration unchanged.
    ''' </summary>
    Private Sub CheckDuration(ByRef strPath As String, ByRef nDuration As Integer, ByVal nSaveType As TFileType)
        Try
            Dim nSize As Long = My.Computer.FileSystem.GetFileInfo(strPath).Length
            Select Case nSaveType
                Case TFileType.mp3
                    nDuration = Math.Floor(nSize / 1000)
                Case TFileType.wavAlaw_8000HZ
                    nDuration = Math.Floor(nSize / 8000)
                Case TFileType.wav24_48000HZ
                    nDuration = Math.Floor(nSize * 1 / 24000 / 6)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Calendar used by getDate when Persian dates are selected.
    ''' </summary>
    Dim m_PersianCalendar As New System.Globalization.PersianCalendar
    ''' <summary>
    ''' Gives the date part of a new archive folder name as year.month.day. The Persian calendar
    ''' with two-digit month and day is the default; the Gregorian form, without padding, is used
    ''' when GetSaveGreguriaanDate is True.
    ''' </summary>
    Private Function getDate() As String
        If GVal.g_SettingMng.GetSaveGreguriaanDate = True Then
            Return (Now.Year.ToString & "." & Now.Month.ToString & "." & Now.Day.ToString)
        Else
            Return (m_PersianCalendar.GetYear(Now).ToString & "." & m_PersianCalendar.GetMonth(Now).ToString("00") & "." & m_PersianCalendar.GetDayOfMonth(Now).ToString("00"))
        End If
    End Function
    ''' <summary>
    ''' The time parts are not zero-padded, so 9:05:07 gives "9.5.7".
    ''' </summary>
    Private Function getTime() As String
        Return (Now.Hour.ToString & "." & Now.Minute.ToString & "." & Now.Second.ToString)
    End Function
    ''' <summary>
    ''' Waits n × 500 ms, so Sleep(4) is 2 seconds; an n of 0 or less does not wait.
    ''' </summary>
    Private Sub Sleep(ByVal n As Integer)
        For i As Integer = 0 To n - 1
            Thread.Sleep(500)
        Next
    End Sub
    ''' <summary>
    ''' Call counter for RecycleSql, so the row count check runs only on some calls.
    ''' </summary>
    Dim nRecycleCallCount As Integer = 0
    ''' <summary>
    ''' Trims OfflineCallInfo when it has more rows than GetMaxSqlRow, and only when that setting is
    ''' above 0. The counter is taken mod 20 before the test, so the check runs on the 1st call and
    ''' every 20th after it (calls 1, 21, 41 and so on). Rows with IsDeleted 1 are removed first,
    ''' and rows with IsDeleted 2 are removed only if the table is still too big.
    ''' </summary>
    Private Sub RecycleSql()
        Try

            nRecycleCallCount = nRecycleCallCount Mod 20
            If nRecycleCallCount = 0 Then
                Dim nCountRowOfTable As Long
                nCountRowOfTable = m_NorvivexCo.GetRowCountOfTable("OfflineCallInfo")
                If nCountRowOfTable > GVal.g_SettingMng.GetMaxSqlRow AndAlso GVal.g_SettingMng.GetMaxSqlRow > 0 Then
                    m_NorvivexCo.DeleteRow("OfflineCallInfo", "IsDeleted", 1)

                    nCountRowOfTable = m_NorvivexCo.GetRowCountOfTable("OfflineCallInfo")
                    If nCountRowOfTable > GVal.g_SettingMng.GetMaxSqlRow AndAlso GVal.g_SettingMng.GetMaxSqlRow > 0 Then
                        GVal.g_LogFile.AddLog("Recycle Sql rows (max sql rows in setting:" & GVal.g_SettingMng.GetMaxSqlRow.ToString & ",callinfo rows:" & nCountRowOfTable.ToString & ")")
                        GVal.g_TCPServer.SendReport("Recycle Sql rows (max sql rows in setting:" & GVal.g_SettingMng.GetMaxSqlRow.ToString & ",callinfo rows:" & nCountRowOfTable.ToString & ")")
                        m_NorvivexCo.DeleteRow("OfflineCallInfo", "IsDeleted", 2)
                    End If
                End If
            End If
            nRecycleCallCount += 1


        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in Resycle SQL : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in Resycle SQL : " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the folder of the running assembly with a trailing "\", such as "C:\App\", so
    ''' callers can append a name directly.
    ''' </summary>
    Shared Function GetTarget() As String
        Dim _target As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        If _target.Chars(_target.Length - 1) <> "\" Then _target &= "\"
        Return _target
    End Function



End Class
