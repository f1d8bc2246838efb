' Resolves where a call's recording or fax file actually lives and checks that it can be reached.
' ConstructPath rebuilds a stored path under the archive folder read from general settings. On the
' configured machine that folder is used as a local path; elsewhere it becomes an authenticated
' \\server\D$ share path. GetRealPath runs GetFilePath first, because that fills the call ID and
' date from the selected grid row. It then looks up the storage location in the database and
' prefixes the server share when needed. CheckFile falls back to a shallower folder and alternate
' extensions when the exact file is missing. Option Compare Text makes every `=` string comparison
' here case-insensitive, including the tab-caption matching.
Option Compare Text

Imports CydeTec.EnumMdl
Imports TFExcelTools
Imports System.Windows.Forms
Imports Norvivex4FrameWork
Imports FarsiLibrary.Utils
Imports Norvivex4SFileProperties
Imports FarsiLibrary.Win
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmRecords
    Inherits System.Windows.Forms.Form

#Region "Construct Path"
    ''' <summary>
    ''' Returns "" for empty input, for failed server authentication and for any exception, which is
    ''' logged. Otherwise it rebuilds the path's tail under the configured folder and logs every
    ''' intermediate value. When FileType is "ai" it inserts an AI_LLM folder and forces a .ai
    ''' extension.
    ''' </summary>
    Public Function ConstructPath(ByVal originalPath As String, ByVal FileType As String) As String
        Try
            g_main.p_LogMgr.Addlog($"Start ConstructPath for {FileType}...", enmLogState.None)
            Dim strRes = ""
            If String.IsNullOrEmpty(originalPath) Then
                Return ""
            End If

            ' Extract relative path based on server UNC or drive root
            Dim rootUNC As String = ""
            Dim serverName As String = ""
            ' Splitting a UNC path on backslashes yields two empty leading entries. For
            ' "\\srv\share\a\b.wav" that gives parts(2)="srv" and rootUNC="\\srv\share", so
            ' relativePath becomes "a\b.wav". A UNC path with fewer than four parts leaves rootUNC
            ' empty.
            If originalPath.StartsWith("\\") Then
                ' Server already in UNC format
                Dim parts = originalPath.Split("\"c)
                If parts.Length >= 4 Then
                    serverName = parts(2)
                    rootUNC = "\\" & serverName & "\" & parts(3)
                End If
            Else
                ' Drive-based path (D:\ or E:\,etc.)
                rootUNC = Path.GetPathRoot(originalPath)
            End If

            ' With an empty rootUNC (short UNC path or a relative path), relativePath stays "".
            ' The result is then the configured folder itself, with AI_LLM for ai files. For
            ' "D:\Rec\x.wav" the root is "D:\" and relativePath is "Rec\x.wav".
            Dim relativePath = ""
            If Not String.IsNullOrEmpty(rootUNC) AndAlso originalPath.StartsWith(rootUNC) Then
                relativePath = originalPath.Substring(rootUNC.Length).TrimStart("\"c, "/"c)
            ElseIf Not String.IsNullOrEmpty(rootUNC) Then
                relativePath = Path.GetFileName(originalPath)
            End If

            g_main.p_LogMgr.Addlog("originalPath: " & originalPath, enmLogState.None)
            g_main.p_LogMgr.Addlog("relativePath: " & relativePath, enmLogState.None)

            ' Get server settings
            Dim objGeneralSetting As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(g_strConnectionString)
            ' These general-setting values are read with sequence 1, the same keys GetServerName,
            ' GetUsername and GetPassword use when bArchive is True. The password is the only one
            ' read through the encrypted getter.
            Dim strServerName = objGeneralSetting.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1)
            g_main.p_LogMgr.Addlog("This local os: " & Environment.MachineName, enmLogState.None)
            g_main.p_LogMgr.Addlog("strServerName: " & strServerName, enmLogState.None)

            Dim strUserName = objGeneralSetting.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1)
            g_main.p_LogMgr.Addlog("strUserName: " & strUserName, enmLogState.None)


            Dim strPass = objGeneralSetting.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1)
            Dim strPath = objGeneralSetting.GetStrValue_WithoutEncription("2b2a0262-6173-498d-aa83-bdc6980d12bd", 1)
            g_main.p_LogMgr.Addlog("strPath: " & strPath, enmLogState.None)

            ' A trailing backslash is guaranteed so the TrimEnd and Replace steps below see a
            ' consistent folder form.
            strPath &= If(strPath.EndsWith("\"), "", "\")
            ' The local branch is taken when the configured server name equals this machine's
            ' name, ignoring case, or contains "local". `Or` evaluates both sides, so a Nothing
            ' server name throws here and the catch returns "".
            If strServerName.ToLower() = Environment.MachineName.ToLower Or strServerName.ToLower.Contains("local") Then
                ' Local server
                g_main.p_LogMgr.Addlog("local file server: " & strServerName, enmLogState.None)

                ' Extract only the relative path without drive letter (D:\ or E:\)
                Dim relativePathForLocalServer As String = relativePath
                Dim localServerPath As String = strPath.TrimEnd("\"c)
                Dim localServerPathWithoutDrive As String = ""
                ' Only a drive-letter folder is stripped: "D:\Archive" becomes "Archive" by
                ' dropping the first three characters. A relative path such as
                ' "Archive\2023\x.wav" then becomes "2023\x.wav", so the archive folder is not
                ' repeated.
                If localServerPath.Contains(":\") Then
                    localServerPathWithoutDrive = localServerPath.Substring(3)
                End If

                ' Remove local server path from relative path if present
                If Not String.IsNullOrEmpty(localServerPathWithoutDrive) AndAlso relativePathForLocalServer.StartsWith(localServerPathWithoutDrive, StringComparison.OrdinalIgnoreCase) Then
                    relativePathForLocalServer = relativePathForLocalServer.Substring(localServerPathWithoutDrive.Length).TrimStart("\"c)
                End If

                ' FileType is compared with Option Compare Text, so "AI" also selects the AI_LLM
                ' branch. Example: strPath "D:\Archive\" gives "D:\Archive\AI_LLM\2023\x.wav",
                ' later renamed to .ai.
                If FileType = "ai" Then
                    ' For ai files, add "AI_LLM" directory before the relative path
                    strRes = Path.Combine(strPath, "AI_LLM", relativePathForLocalServer)
                Else
                    strRes = Path.Combine(strPath, relativePathForLocalServer)
                End If
            Else
                ' The remote branch repeats the same archive-folder stripping as the local branch
                ' before building a share path.
                g_main.p_LogMgr.Addlog("remote file server: " & strServerName, enmLogState.None)
                ' Extract only the relative path without drive letter (D:\ or E:\)
                Dim relativePathForRemoteServer As String = relativePath
                Dim localServerPath As String = strPath.TrimEnd("\"c)
                Dim localServerPathWithoutDrive As String = ""
                If localServerPath.Contains(":\") Then
                    localServerPathWithoutDrive = localServerPath.Substring(3)
                End If

                ' Remove local server path from relative path if present
                If Not String.IsNullOrEmpty(localServerPathWithoutDrive) AndAlso relativePathForRemoteServer.StartsWith(localServerPathWithoutDrive, StringComparison.OrdinalIgnoreCase) Then
                    relativePathForRemoteServer = relativePathForRemoteServer.Substring(localServerPathWithoutDrive.Length).TrimStart("\"c)
                End If

                ' Remote server: authenticate, then build UNC path
                Dim result = PELRAVELAuthentication.clsAuthentication.IsAuthenticated(strServerName, strUserName, strPass, True, False)
                ' Authentication must succeed before any UNC path is produced. On failure the
                ' method logs at high level and returns "" without touching the extension or case
                ' steps below.
                If result Then
                    ' Use $ notation for admin shares (D$, E$)
                    Dim serverPath = strPath.Replace(":", "$")
                    If FileType = "ai" Then
                        ' For ai files, add "AI_LLM" directory before the relative path
                        strRes = Path.Combine("\\" & strServerName, serverPath, "AI_LLM", relativePathForRemoteServer)
                    Else
                        strRes = Path.Combine("\\" & strServerName, serverPath, relativePathForRemoteServer)
                    End If
                Else
                    g_main.p_LogMgr.Addlog("Authentication failed for server: " & strServerName, enmLogState.high)
                    Return ""
                End If
            End If


            ' ChangeExtension replaces whatever extension the rebuilt path had, or appends .ai if
            ' it had none.
            If FileType = "ai" Then
                strRes = Path.ChangeExtension(strRes, ".ai")
            End If

            ' Lower-case the "Card 0x.. Channel .." part of the path
            strRes = Regex.Replace(strRes, "(Card 0x[0-9a-fA-F]+ Channel \d+)", Function(m) m.Value.ToLower(), RegexOptions.IgnoreCase)

            ' String.Contains is an ordinal, case-sensitive match, so only the exact upper-case
            ' host segment is rewritten to the mixed-case literal.
            If strRes.Contains("\\TELSAPC\") Then
                strRes = strRes.Replace("\\TELSAPC\", "\\Telsapc\")
            End If
            g_main.p_LogMgr.Addlog("strRes: " & strRes, enmLogState.None)
            Return strRes
        Catch ex As Exception
            g_main.p_LogMgr.Addlog("ConstructPath failed: " & ex.ToString(), enmLogState.high)
        End Try
        Return ""

    End Function
#End Region


    ''' <summary>
    ''' Lazily creates the FTP login form and recreates it after it has been disposed. Callers
    ''' therefore always get a usable instance, and m_ftplogin is set whenever this getter has run.
    ''' </summary>
    Public Property ftploginfrom As frmFTPLogin
        Get
            If m_ftplogin Is Nothing OrElse m_ftplogin.IsDisposed = True Then
                m_ftplogin = New frmFTPLogin()
            End If
            Return m_ftplogin
        End Get
        Set(ByVal value As frmFTPLogin)
            m_ftplogin = value
        End Set
    End Property

    ''' <summary>
    ''' sPath is ByRef and is rewritten as candidates are tried. On a True result it holds the path
    ''' that was found. On a False result from the local branch it is left ending in .tiff.
    ''' </summary>
    Public Function CheckFile(ByRef sPath As String) As Boolean
        Try
            ' The FTP test ignores case and leading or trailing spaces on the path's prefix.
            If sPath.ToUpper.Trim.StartsWith("FTP:") Then
                Dim strServerName As String = g_main.Setting.SqlServerName
                If g_main.Setting.sArchiveServer Is Nothing OrElse g_main.Setting.sArchiveServer.Length > 1 Then
                    strServerName = g_main.Setting.sArchiveServer
                End If

                ' The login dialog appears only when no FTP user name is stored and anonymous
                ' logon is off. Its values are copied into settings only if the user confirms with
                ' OK.
                If g_main.Setting.FTPUN.Length = 0 AndAlso Not g_main.Setting.bAnonymously Then
                    If ftploginfrom.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        g_main.Setting.FTPPWD = m_ftplogin.txtFTPPassword.Text
                        g_main.Setting.FTPUN = m_ftplogin.cmbFTPUserName.Text
                        g_main.Setting.bAnonymously = m_ftplogin.chkLogonanonymously.Checked
                    End If
                End If

                ' For FTP paths no file is checked. sPath ends as the application's startup folder
                ' plus the original file name, and True is returned.
                Dim strPath As String = Application.StartupPath & "\" & Path.GetFileName(sPath)
                Try
                    sPath = sPath.Replace("\", "/")
                    sPath = strPath
                    Return True
                Catch ex As Exception

                End Try
            Else
                Dim bcheck As Boolean = False
                Dim ePermission As enmFileInfo
                ' Accessibility is tested on the file's folder, not on the file itself.
                ePermission = clsFileInfo.CheckAccessibility(Path.GetDirectoryName(sPath))

                If Not bcheck AndAlso ePermission = enmFileInfo.DoeseNotExist Then
                    Try
                        bcheck = True
                        Dim newPath As String = Path.GetDirectoryName(sPath)
                        Dim arrFolders() As String = newPath.Split("\")
                        newPath = ""
                        ' The loop keeps all but the last two folder segments and re-adds a
                        ' trailing backslash. For "D:\A\B\C\f.wav" the folder "D:\A\B\C" splits
                        ' into four parts, giving newPath "D:\A\" and candidate "D:\A\f.wav".
                        For index As Integer = 0 To arrFolders.Length - 3
                            newPath &= arrFolders(index) & "\"
                        Next
                        ePermission = clsFileInfo.CheckAccessibility(Path.GetDirectoryName(newPath))
                        If ePermission = enmFileInfo.NoProblem Then
                            sPath = newPath & Path.GetFileName(sPath)
                        ElseIf ePermission = enmFileInfo.DoeseNotExist Then
                            '  بعضی از سیستم های عامل بر روی فایل های .ی پارسی مشکل دا دند
                            newPath = newPath.Replace("ی", "ی")
                            ePermission = clsFileInfo.CheckAccessibility(Path.GetDirectoryName(newPath))
                            If ePermission = enmFileInfo.NoProblem Then
                                sPath = newPath & Path.GetFileName(sPath)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Any result other than NoProblem, including one left over from the fallbacks,
                ' triggers clsFileInfo.GetAccess before the existence checks.
                If ePermission <> enmFileInfo.NoProblem Then
                    clsFileInfo.GetAccess()
                End If

                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If

                ' Each probe replaces the previous extension, so the order is original name, then
                ' .mp3, .tls, .wav, .tif, .tiff. The first existing file wins.
                sPath = Path.ChangeExtension(sPath, ".mp3")

                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If

                sPath = Path.ChangeExtension(sPath, ".tls")
                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If

                sPath = Path.ChangeExtension(sPath, ".wav")
                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If

                sPath = Path.ChangeExtension(sPath, ".tif")
                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If

                sPath = Path.ChangeExtension(sPath, ".tiff")
                If My.Computer.FileSystem.FileExists(sPath) = True Then
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Runs GetFilePath only for its ByRef call ID; the returned path and the date are discarded.
    ''' Returns "" when no call ID could be read.
    ''' </summary>
    Public Function GetCallID(ByVal index As Integer, ByVal type As enmRecordListTabs) As String
        Dim strCallID = ""
        Dim strDate As String = ""
        GetFilePath(strCallID, strDate, index, type)
        Return strCallID
    End Function

    ''' <summary>
    ''' The bArchive flag picks between two setting keys, and iSequence selects which configured
    ''' entry under that key is read. GetUsername and GetPassword use the same scheme, so the three
    ''' values line up for one server.
    ''' </summary>
    Public Function GetServerName(bArchive As Boolean, ByVal iSequence As Integer) As String
        Dim objGeneralSetting As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(g_strConnectionString)
        If bArchive Then
            Return objGeneralSetting.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", iSequence)
        Else
            Return objGeneralSetting.GetStrValue_WithoutEncription("c0f6217f-e097-432b-ab6f-12260e7c6b7d", iSequence)

        End If
    End Function

    Public Function GetUsername(bArchive As Boolean, ByVal iSequence As Integer) As String
        Dim objGeneralSetting As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(g_strConnectionString)
        If bArchive Then
            Return objGeneralSetting.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", iSequence)

        Else
            Return objGeneralSetting.GetStrValue_WithoutEncription("e98bd5bf-e05d-4df2-aacd-6ddc67704c7e", iSequence)

        End If
    End Function

    ''' <summary>
    ''' Unlike the name and user getters, the password is read through the encrypted getter.
    ''' </summary>
    Public Function GetPassword(bArchive As Boolean, ByVal iSequence As Integer) As String
        Dim objGeneralSetting As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(g_strConnectionString)
        If bArchive Then
            Return objGeneralSetting.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", iSequence)

        Else
            Return objGeneralSetting.GetStrValue_WithEncription("ad68b873-23de-4669-af39-56a85a67ba1f", iSequence)

        End If
    End Function

    ''' <summary>
    ''' Reads name, user and password for the same flag and sequence, then authenticates.
    ''' GetRealPath calls this before building UNC paths but does not act on its result.
    ''' </summary>
    Public Function ConnectToServer(bArchive As Boolean, ByVal iSequence As Integer) As Boolean
        Dim strServerName As String = GetServerName(bArchive, iSequence)
        Dim strUserName As String = GetUsername(bArchive, iSequence)
        Dim strPass As String = GetPassword(bArchive, iSequence)

        ' connect to this server
        Return PELRAVELAuthentication.clsAuthentication.IsAuthenticated(strServerName, strUserName, strPass, True, False)

    End Function


    ''' <summary>
    ''' Finds the storage location of one call by joining the given call table to OfflinePath on
    ''' LocationID, then to TF_GeneralSetting. It returns the columns type and Sequence. Closing
    ''' brackets in the table name and quotes in the call ID are doubled before they are spliced
    ''' into the SQL text. No match yields an empty table.
    ''' </summary>
    Private Function GetDataTablePath(strTableName As String, ByVal sCallID As String) As DataTable
        Dim strQuery As String


        strQuery = ("select p.type, g.Sequence from [dbo].[" + Replace(strTableName, "]", "]]") + "] as c " + "inner join " +
                "[dbo].[OfflinePath] As p on c.LocationID=p.tf_id " + "inner Join TF_GeneralSetting  as g on p.generalsettingpointer=g.TF_Id " +
                "where c.CallID='" & Replace(sCallID, "'", "''") & "'")

        Dim k_Table = New DataTable
        Dim strError As String = ""
        MSISQL.clsGeneralTools.FillDataTable(g_strConnectionString, strQuery, k_Table, strError, "")

        Return k_Table
    End Function


    ''' <summary>
    ''' Takes the row path and call ID from the selected grid row via GetFilePath. It then looks up
    ''' the storage location, first in the configured call-info table and then in a per-period
    ''' table. Only the first matching row is used. sCallID is ByRef and is overwritten with the
    ''' row's call ID.
    ''' </summary>
    Public Function GetRealPath(ByRef sCallID As String, index As Integer, ByVal bInNetOath As Boolean, ByVal type As enmRecordListTabs, Optional ByVal Check As Boolean = True) As String
        Dim sDate As String = ""
        Dim spath As String = GetFilePath(sCallID, sDate, index, type)

        Dim k_table As DataTable = GetDataTablePath(g_main.Setting.strCallInfoTable, sCallID)
        If k_table IsNot Nothing AndAlso k_table.Rows.Count > 0 Then

            Dim ArchiveMode As Boolean

            ' A location type of 0 selects the archive setting keys; any other type selects the
            ' second key set.
            If Convert.ToInt32(k_table.Rows(0)("type")) = 0 Then ' Storage Server

                ArchiveMode = True
            Else
                ArchiveMode = False
            End If

            ConnectToServer(ArchiveMode, Convert.ToInt32(k_table.Rows(0)("Sequence")))

            Dim serverName = GetServerName(ArchiveMode, Convert.ToInt32(k_table.Rows(0)("Sequence")))

            ' For a local or same-machine server the stored path is returned as is. Otherwise a
            ' path that is not already UNC becomes a share path: "D:\Rec\a.wav" on server "srv"
            ' becomes "\\srv\D$\Rec\a.wav".
            If (serverName.ToUpper.Contains("LOCAL") = True Or serverName.ToUpper = My.Computer.Name.ToUpper) Then

            Else
                If spath.StartsWith("\\") = True Then
                Else
                    spath = "\\" & serverName & "\" & spath.Replace(":", "$")
                End If
            End If
        ElseIf sDate.Length >= 6 Then

            ' The dated table is consulted only when sDate has at least six characters.
            k_table = GetDataTablePath("OfflineCallInfo_" & sDate.Substring(0, 6), sCallID)
            If k_table IsNot Nothing AndAlso k_table.Rows.Count > 0 Then
                Dim ArchiveMode As Boolean

                If Convert.ToInt32(k_table.Rows(0)("type")) = 0 Then ' Storage Server

                    ArchiveMode = True
                Else
                    ArchiveMode = False
                End If

                ConnectToServer(ArchiveMode, Convert.ToInt32(k_table.Rows(0)("Sequence")))

                Dim serverName = GetServerName(ArchiveMode, Convert.ToInt32(k_table.Rows(0)("Sequence")))

                If (serverName.ToUpper.Contains("LOCAL") = True Or serverName.ToUpper = My.Computer.Name.ToUpper) Then

                Else

                    If spath.StartsWith("\\") = True Then
                    Else
                        spath = "\\" & serverName & "\" & spath.Replace(":", "$")
                    End If

                End If
            End If

        End If

        Return spath

    End Function

    ''' <summary>
    ''' Maps a tab kind to the DataTable behind its grid; both cartable kinds share m_dtbCartabls.
    ''' For Unknown, the selected tab's caption decides. If no caption matches, or an exception is
    ''' shown to the user, the result is Nothing.
    ''' </summary>
    Public Function GetActiveDataTable(ByVal type As enmRecordListTabs) As DataTable
        Try
            Select Case type
                Case enmRecordListTabs.AllRecords
                    Return m_ds.Tables(0)
                Case enmRecordListTabs.CartablesRecords
                    Return m_dtbCartabls
                Case enmRecordListTabs.CartablesCallCenter
                    Return m_dtbCartabls
                Case enmRecordListTabs.CallCenter
                    Return m_dsCC.Tables(0)
                Case enmRecordListTabs.Fax
                    Return m_dtbFax
                Case enmRecordListTabs.RecordsSearchResult
                    Return m_dtbSearch
                Case enmRecordListTabs.CallCentersSearchResult
                    Return m_dtbSearchCC
                Case enmRecordListTabs.Unknown
                    Dim strTmp As String = tcMain.SelectedTab.Text
                    If strTmp = tbgFax.Text Then Return m_dtbFax
                    If strTmp = tbgCartabl.Text Then
                        If dgvCartablsCC.RowCount > 0 Then
                            Return m_dtbCartabls
                        Else
                            Return m_dtbCartabls
                        End If
                    End If
                    If strTmp = tbgRecords.Text Then Return m_ds.Tables(0)
                    If strTmp = tbpCallCenter.Text Then Return m_dsCC.Tables(0)
                    If strTmp = tbSearchResult.Text Then Return m_dtbSearch
            End Select
        Catch ex As Exception
            ShowError(ex.Message, "Get Actvie grid", enmLogState.Mediume)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors GetActiveDataTable but returns the grid control. For Unknown on the cartable tab it
    ''' prefers the call-center cartable grid whenever that grid has rows.
    ''' </summary>
    Public Function GetActiveDGV(ByVal type As enmRecordListTabs) As DataGridView
        Try
            Select Case type
                Case enmRecordListTabs.AllRecords
                    Return dgv
                Case enmRecordListTabs.CartablesRecords
                    Return dgvCartabls
                Case enmRecordListTabs.CartablesCallCenter
                    Return dgvCartablsCC
                Case enmRecordListTabs.CallCenter
                    Return dgvCC
                Case enmRecordListTabs.Fax
                    Return dgvFax
                Case enmRecordListTabs.RecordsSearchResult
                    Return dgvSearch
                Case enmRecordListTabs.CallCentersSearchResult
                    Return dgvSearchCC
                Case enmRecordListTabs.Unknown
                    Dim strTmp As String = tcMain.SelectedTab.Text
                    If strTmp = tbgFax.Text Then Return dgvFax
                    If strTmp = tbgCartabl.Text Then
                        If dgvCartablsCC.RowCount > 0 Then
                            Return dgvCartablsCC
                        Else
                            Return dgvCartabls
                        End If
                    End If
                    If strTmp = tbgRecords.Text Then Return dgv
                    If strTmp = tbpCallCenter.Text Then Return dgvCC
                    If strTmp = tbSearchResult.Text Then Return dgvSearch
            End Select
        Catch ex As Exception
            ShowError(ex.Message, "Get Actvie grid", enmLogState.Mediume)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' index is a position within the grid's SelectedRows, not a row number.
    ''' SelectedRows(index).Index maps it to the matching backing row, from which CallID and
    ''' PersianSaveDate are read. The path comes from the grid cell, with DBNull giving "". Kinds
    ''' without a case, such as CallCenter, and CartablesCallCenter return "" and leave the ByRef
    ''' values unchanged.
    ''' </summary>
    Private Function GetFilePath(ByRef sCallID As String, ByRef sDate As String, index As Integer, ByVal type As enmRecordListTabs) As String
        Try
            Select Case type
                Case enmRecordListTabs.AllRecords
                    Try
                        ' For all records a failed lookup returns "" at once. The other tabs
                        ' swallow the failure and still try to read the path cell.
                        sCallID = m_ar(dgv.SelectedRows(index).Index).Item("CallID").ToString
                        sDate = m_ar(dgv.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                    Catch ex As Exception
                        Return ""
                    End Try
                    If dgv.SelectedRows.Count > 0 Then Return (IIf(IsDBNull(dgv.SelectedRows(index).Cells("colPath").Value), "", dgv.SelectedRows(index).Cells("colPath").Value))
                Case enmRecordListTabs.CartablesCallCenter
                    Return ""

                Case enmRecordListTabs.CartablesRecords
                    Try
                        sCallID = m_arCartabls(dgvCartabls.SelectedRows(index).Index).Item("CallID").ToString
                        sDate = m_arCartabls(dgvCartabls.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                    Catch ex As Exception

                    End Try
                    If dgvCartabls.SelectedRows.Count > 0 Then Return IIf(IsDBNull(dgvCartabls.SelectedRows(index).Cells("colCartablPath").Value), "", dgvCartabls.SelectedRows(index).Cells("colCartablPath").Value)
                Case enmRecordListTabs.Fax
                    If dgvFax.SelectedRows.Count > 0 Then
                        Try
                            sCallID = m_arFax(dgvFax.SelectedRows(index).Index).Item("CallID").ToString
                            sDate = m_arFax(dgvFax.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                        Catch ex As Exception

                        End Try
                        Return IIf(IsDBNull(dgvFax.SelectedRows(index).Cells("FaxPath").Value), "", dgvFax.SelectedRows(index).Cells("FaxPath").Value)
                    End If
                Case enmRecordListTabs.RecordsSearchResult
                    Try
                        sCallID = m_arSearch(dgvSearch.SelectedRows(index).Index).Item("CallID").ToString
                        sDate = m_arSearch(dgvSearch.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                    Catch ex As Exception

                    End Try
                    ' Search results read the path cell by enum position and only while the search
                    ' grid is visible; otherwise "" is returned.
                    If dgvSearch.Visible Then Return IIf(IsDBNull(dgvSearch.SelectedRows(index).Cells(enmDgvAllRecords.Path).Value), "", dgvSearch.SelectedRows(index).Cells(enmDgvAllRecords.Path).Value) Else Return ""


                Case enmRecordListTabs.Unknown
                    ' Resolves the tab by caption, comparing case-insensitively under Option
                    ' Compare Text. It then repeats the matching explicit case, with no branch for
                    ' the call-center tab.
                    Dim strTmp As String = tcMain.SelectedTab.Text
                    If strTmp = tbgFax.Text Then
                        If dgvFax.SelectedRows.Count > 0 Then
                            Try
                                sCallID = m_arFax(dgvFax.SelectedRows(index).Index).Item("CallID").ToString
                                sDate = m_arFax(dgvFax.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                            Catch ex As Exception

                            End Try
                            Return IIf(IsDBNull(dgvFax.SelectedRows(index).Cells("FaxPath").Value), "", dgvFax.SelectedRows(index).Cells("FaxPath").Value)
                        End If
                    ElseIf strTmp = tbgCartabl.Text Then
                        Try
                            sCallID = m_arCartabls(dgvCartabls.SelectedRows(index).Index).Item("CallID").ToString
                            sDate = m_arCartabls(dgvCartabls.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                        Catch ex As Exception

                        End Try
                        If dgvCartabls.SelectedRows.Count > 0 Then Return IIf(IsDBNull(dgvCartabls.SelectedRows(index).Cells("colCartablPath").Value), "", dgvCartabls.SelectedRows(index).Cells("colCartablPath").Value)
                    ElseIf strTmp = tbgRecords.Text Then
                        Try
                            sCallID = m_ar(dgv.SelectedRows(index).Index).Item("CallID").ToString
                            sDate = m_ar(dgv.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                        Catch ex As Exception

                        End Try
                        If dgv.SelectedRows.Count > 0 Then Return (IIf(IsDBNull(dgv.SelectedRows(index).Cells("colPath").Value), "", dgv.SelectedRows(index).Cells("colPath").Value))
                    ElseIf strTmp = tbSearchResult.Text Then
                        Try
                            sCallID = m_arSearch(dgvSearch.SelectedRows(index).Index).Item("CallID").ToString
                            sDate = m_arSearch(dgvSearch.SelectedRows(index).Index).Item("PersianSaveDate").ToString
                        Catch ex As Exception

                        End Try
                        If dgvSearch.Visible Then
                            Return IIf(IsDBNull(dgvSearch.SelectedRows(index).Cells(enmDgvAllRecords.Path).Value), "", dgvSearch.SelectedRows(index).Cells(enmDgvAllRecords.Path).Value)
                        Else
                            Return ""
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' Any unexpected error is shown to the user and the method falls through to return "".
            ShowError(ex.Message, "Get Path", enmLogState.Mediume)
        End Try
        Return ""
    End Function

End Class
