' Resolves and checks media file paths that may sit on a server. GetFilePath turns a local drive
' path into a "\\server\X$\" path when the configured server is another machine. GetCheckedPath
' stores the server name in shared state and then loops: it asks for network access, classifies
' the path with CheckFileExtension, and reconnects and retries when the file is missing or the UNC
' connection is lost. CheckFileExtension probes the folder, then the file and its Wav/mp3
' variants, and falls back to looking for the path's tail on each ready drive. When that search
' succeeds, it rewrites the caller's path.
Imports JalmeRa.NorvivexNetUtils
Imports Microsoft.VisualBasic.FileIO.FileSystem
Public Class clsFileInfo
    ''' <summary>
    ''' Shared server name, set by GetCheckedPath and read by GetFilePath, ConnectToServer and
    ''' GetAccess, so the last caller's value wins.
    ''' </summary>
    Public Shared m_sServerName As String
    Private Shared tmpPath As String = ""
    Public Shared Function GetFilePath(ByVal strPath As String) As String
        Try
            'إذا كانت حاسوبي وليس الحاسب الرئيسي
            Dim CompName As String = UCase(Trim(My.Computer.Name))
            Dim sSerName As String = UCase(Trim(m_sServerName))
            If (sSerName <> CompName) And (sSerName <> "(LOCAL)") AndAlso My.Computer.Network.IsAvailable Then ' اذا كان الملف من حاسوب اخر
                ' UNC and FTP paths already point elsewhere and are returned unchanged.
                If strPath.StartsWith("\\") OrElse strPath.ToUpper.StartsWith("FTP:") Then Return strPath
                Dim sTmp() As String = Split(strPath, "\")
                strPath = ("")
                Dim iPos As Integer = 1
                'ايجاد مسار الملف فقط
                For iPos = 1 To UBound(sTmp) - 1
                    strPath &= sTmp(iPos) & "\"
                Next
                ' After the loop iPos equals UBound(sTmp), so this appends the last segment
                ' without a trailing backslash.
                If UBound(sTmp) >= 1 Then strPath &= sTmp(iPos)
                ' Example: "D:\Music\a.wav" on server SRV gives "\\SRV\D$\Music\a.wav". Str(0) is
                ' " 0", so the drive part keeps only the first character of the first segment.
                strPath = ("\\" & sSerName & "\" & sTmp(0).Substring(0, Str(0).Length - 1) & "$\" & strPath)
            End If
        Catch ex As Exception

        End Try
        ' If an exception is swallowed, strPath is returned as far as it had been rewritten.
        Return strPath
    End Function
    Private Shared Function ConnectToServer() As Boolean
        Dim NetObj As New clsNorvivexNetUtils
        ' A zero result from the net utility counts as a successful connection.
        Return NetObj.ConnectToServer(NetCommand.connect, m_sServerName) = 0UL
    End Function
    Public Shared Function GetCheckedPath(ByRef sPath As String, ByVal sServer As String) As Boolean
        m_sServerName = sServer
        While True
            GetAccess()
            Select Case CheckFileExtension(sPath)
                Case enmFileInfo.DoeseNotExist
                    ' A missing file triggers a reconnect and another pass. A failed reconnect
                    ' leaves the loop and returns False.
                    If Not ConnectToServer() Then Exit While
                Case enmFileInfo.AccessDenied
                    Return False
                Case enmFileInfo.NoProblem
                    Return True
                Case enmFileInfo.UncConnectionLost
                    If Not ConnectToServer() Then Exit While
                Case Else
                    Exit While
            End Select
        End While
        Return False
    End Function

#Region "GetCheckedPath"
    Private Shared Function GetLabel(ByVal sf As String) As String
        Dim c() As Char = {"\"c}
        Dim sSegments() As String = sf.Split(c, StringSplitOptions.RemoveEmptyEntries)
        ' Paths with more than seven segments take the fifth segment, others the fourth. Fewer
        ' than four segments give an empty label.
        If sSegments.Length > 7 Then Return sSegments(4)
        ' Example: "\\SRV\D$\a\b\f.wav" splits into five segments, giving "b".
        Return If(sSegments.Length > 3, sSegments(3), "")
    End Function

    Private Shared Function GetCdPath(ByVal sf As String) As String
        Dim sFileName As String
        Try
            Dim sp() As String = sf.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sdir As String = ""
            sFileName = ""
            Dim i As Integer
            Dim iLength As Integer = 3
            ' A "$" in the second segment marks a server share path, so two more leading segments
            ' are skipped. For example, "D:\x\y\z\f.wav" keeps "z\f.wav".
            If sp(1).Contains("$") Then iLength = 5
            ' Walks backwards and prepends, so sdir is the path tail from segment iLength onward,
            ' joined with backslashes.
            For i = sp.Length - 1 To iLength Step -1
                If sp.Length > 8 AndAlso i = 1 Then Exit For
                sdir = sp(i) & If(sdir = "", "", "\" & sdir)
            Next
            ' tmpPath starts empty, and while it stays empty this check is skipped.
            If tmpPath.Length > 0 Then
                If My.Computer.FileSystem.FileExists(tmpPath & "\" & sdir) Then Return sdir
            End If
            Dim collection As System.Collections.ObjectModel.ReadOnlyCollection(Of System.IO.DriveInfo) = My.Computer.FileSystem.Drives
            For i1 As Integer = collection.Count - 1 To 0 Step -1
                If collection(i1).IsReady Then
                    ' Drive names end in "\", so the tail is appended directly. The relative tail
                    ' is returned, not the drive-prefixed path.
                    If My.Computer.FileSystem.FileExists(collection(i1).Name & sdir) Then
                        Return sdir
                    End If
                End If
            Next
            collection = Nothing
            sFileName = ""
        Catch ex As Exception
            ' A path with fewer than two segments fails at sp(1) and lands here, giving an empty
            ' result.
            sFileName = ""
        End Try
        Return sFileName
    End Function
#End Region
    Public Shared Function GetdirectoryPath(ByVal sf As String) As String
        Dim sTmp() As String = sf.Split("\"c)
        Dim sPath As String = ""
        ' Drops the last segment and ends with "\". For example, "D:\a\f.wav" gives "D:\a\", and a
        ' path with no backslash gives "".
        For i As Integer = 0 To sTmp.Length - 2
            sPath &= sTmp(i) & "\"
        Next
        Return sPath
    End Function
    Public Shared Function CheckAccessibility(ByRef sDir As String) As enmFileInfo
        Try
            Dim saDir() As String = sDir.Split("\"c)
            Dim sdt As String = ""
            Dim p As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = Nothing
            Dim i As Integer = 0
            If sDir.StartsWith("\\") Then
                ' For "\\srv\share\..." the split yields two empty entries, then the server and
                ' the share, so the root is "\\srv\share\".
                sdt = saDir(0) & "\" & saDir(1) & "\" & saDir(2) & "\" & saDir(3) & "\"
                i = 4
            Else
                sdt = saDir(0) & "\"
                i = 1
            End If
            Try
                ' The listing result is ignored; only whether GetFiles throws matters for the
                ' classification.
                p = My.Computer.FileSystem.GetFiles(sdt, FileIO.SearchOption.SearchTopLevelOnly, "*.tls")
            Catch ex As Exception
                If ex.Message.ToUpper.Contains("ACCESS") Then Return enmFileInfo.AccessDenied
                ' Only a UNC root reaches here with i = 4, so only unreachable shares show the
                ' warning and count as denied.
                If i > 2 Then
                    MsgBox("نیست Share برای کاربر [" & sdt & "] مسیر", MsgBoxStyle.Exclamation)
                    Return enmFileInfo.AccessDenied
                End If
                Return enmFileInfo.DoeseNotExist
            End Try
            ' Descends one folder at a time so that any failing level raises and is classified by
            ' the outer handler.
            For i1 As Integer = i To saDir.Length - 1
                sdt &= saDir(i1) & "\"
                p = My.Computer.FileSystem.GetFiles(sdt, FileIO.SearchOption.SearchTopLevelOnly, "*.tls")
            Next
            Return enmFileInfo.NoProblem
        Catch ex As Exception
            If ex.Message.ToUpper.Contains("ACCESS") Then Return enmFileInfo.AccessDenied
        End Try
        Return enmFileInfo.DoeseNotExist
    End Function
#Region "GetCheckedPath"
    Public Shared Function CheckFileExtension(ByRef sF As String) As enmFileInfo
        Try
            Dim sd As String = GetdirectoryPath(sF)
            If Not My.Computer.FileSystem.DirectoryExists(sd) Then
                ' A folder that is missing but not denied falls through to the drive search below.
                If CheckAccessibility(sd) = enmFileInfo.AccessDenied Then Return enmFileInfo.AccessDenied
            Else
                ' The last three characters are replaced, so "x.wav" is also tried as "x.Wav" and
                ' "x.mp3". Paths shorter than three characters throw and return AccessDenied.
                If My.Computer.FileSystem.FileExists(sF) OrElse My.Computer.FileSystem.FileExists(sF.Remove(sF.Length - 3, 3) & "Wav") OrElse My.Computer.FileSystem.FileExists(sF.Remove(sF.Length - 3, 3) & "mp3") Then Return enmFileInfo.NoProblem
            End If
            Dim sTmp As String = String.Copy(sF)
            sTmp = GetCdPath(sTmp)
            If sTmp.Length > 0 Then
                ' Replaces the caller's path with the relative tail found by GetCdPath.
                sF = sTmp
                Return enmFileInfo.NoProblem
            Else
                Dim s As String = GetLabel(sF)
            End If
            Return enmFileInfo.DoeseNotExist
        Catch ex As Exception
            Return enmFileInfo.AccessDenied
        End Try

    End Function
    Public Shared Function CheckIsAccessed(ByVal sServer As String) As Boolean
        Try

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region
    Public Shared Function CheckMp3(ByRef sF As String) As enmFileInfo
        Try
            Dim bMp3 As Boolean = False
            While True
                If My.Computer.FileSystem.FileExists(sF) Then Return enmFileInfo.NoProblem
                If bMp3 = True Then Return enmFileInfo.DoeseNotExist
                ' The ".wav" extension is swapped in any letter case. The loop runs
                ' at most twice.
                sF = Replace(sF, ".WAV", ".mp3", , , CompareMethod.Text)
                bMp3 = True
            End While
        Catch ex As Exception
            Return enmFileInfo.AccessDenied
        End Try

    End Function

    ''' <summary>
    ''' Connects to "\\" plus the shared server name only when CheckIsAccessed reports False. It
    ''' returns True whatever happens.
    ''' </summary>
    Public Shared Function GetAccess() As Boolean
        Dim NetObj As New clsNorvivexNetUtils
        If CheckIsAccessed(m_sServerName) = False Then
            NetObj.ConnectToServer(NetCommand.connect, "\\" & m_sServerName)
        End If
        CheckIsAccessed(m_sServerName)
        Return True
    End Function

End Class
