' Shared path helpers: they split backslash-separated paths into directory prefixes, labels and
' relative paths, look for a relative path under tmpPath or on each ready drive, and check that
' every folder level of a local or UNC path can be listed. Accessibility checks return an
' enmFileInfo value. Failures are logged through g_main's log manager or shown to the user.
' GetCdPath reads the shared tmpPath, which nothing here assigns.
Option Compare Text
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Security.AccessControl
Imports System.ServiceProcess
Imports System.Security.Principal


Public Class clsFileInfo

#Region "************************ member *********************"
    ''' <summary>
    ''' When empty, GetCdPath skips this folder and searches only the drives.
    ''' </summary>
    Private Shared tmpPath As String = ""
    Private Shared m_wantCD As frmCD = Nothing
#End Region

#Region "************************** property ************************"
    Private Shared Property WantCD() As frmCD
        Get
            ' A new frmCD is created whenever none exists or the previous one was disposed.
            If m_wantCD Is Nothing OrElse m_wantCD.IsDisposed Then m_wantCD = New frmCD
            Return m_wantCD
        End Get
        Set(ByVal value As frmCD)
            m_wantCD = value
        End Set
    End Property
#End Region

#Region "************************ method *****************"
    Public Shared Function GetFilePath(ByVal strPath As String) As String
        Return strPath
    End Function
    ''' <summary>
    ''' Empty entries are dropped, so "\\srv\share\a\b\c" gives srv,share,a,b,c and returns "b".
    ''' Paths with fewer than four segments throw IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function GetLabel(ByVal sf As String) As String
        Dim lbl As String
        Dim ch() As Char = {"\"c}
        Dim arrSegments() As String = sf.Split(ch, StringSplitOptions.RemoveEmptyEntries)
        If arrSegments.Length > 7 Then lbl = arrSegments(4) _
        Else lbl = arrSegments(3)
        Return lbl
    End Function
    Private Shared Function GetCdPath(ByVal sf As String) As String
        Try
            Dim arrSegments() As String = sf.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sRelativePath As String = ""
            ' Segments from index 3 onward (index 5 when the second holds "$") are joined back to
            ' front. For example, "\\srv\sh\x\cd\f.txt" becomes "cd\f.txt\", which keeps a
            ' trailing backslash.
            Dim iFirstSegment As Integer = 3
            If arrSegments(1).Contains("$") Then iFirstSegment = 5
            For k As Integer = arrSegments.Length - 1 To iFirstSegment Step -1
                If arrSegments.Length > 8 Then If k = 1 Then Exit For
                sRelativePath = arrSegments(k) & "\" & sRelativePath
            Next
            If tmpPath.Length > 0 Then _
            If My.Computer.FileSystem.FileExists(tmpPath & "\" & sRelativePath) Then Return sRelativePath
            Dim arrDrives As ReadOnlyCollection(Of System.IO.DriveInfo) = My.Computer.FileSystem.Drives
            ' Drives are tried from last to first, with the drive name such as "D:\" prefixed
            ' directly. The relative path is returned, not the full one.
            For iDrive As Integer = arrDrives.Count - 1 To 0 Step -1
                If arrDrives(iDrive).IsReady Then
                    If My.Computer.FileSystem.FileExists(arrDrives(iDrive).Name & sRelativePath) Then Return sRelativePath
                End If
            Next
            arrDrives = Nothing
            Return ""
        Catch ex As Exception
            ShowError(ex.Message, "Retrive file(s) from cd", enmLogState.Mediume)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Keeps everything up to the last backslash, so "C:\a\b.txt" gives "C:\a\". Input with no
    ''' backslash gives "".
    ''' </summary>
    Public Shared Function GetdirectoryPath(ByVal sf As String) As String
        If sf Is Nothing Then Return ""
        Dim sp() As String = sf.Split(New Char() {"\"c})
        Dim s As String = ""
        For k As Integer = 0 To sp.Length - 2
            s &= sp(k) & "\"
        Next
        Return s
    End Function
    Public Shared Function CheckAccessibility(ByRef sDir As String) As enmFileInfo
        Try
            Dim sPath() As String = sDir.Split(New Char() {"\"c})
            Dim root As String = ""
            Dim arrFiles As ReadOnlyCollection(Of String) = Nothing
            Dim iFirstFolder As Integer = 0
            ' "\\srv\share\dir" splits into "", "", srv, share, dir, giving the root
            ' "\\srv\share\" and starting the walk at segment 4.
            If sDir.StartsWith("\\") Then
                root = sPath(0) & "\" & sPath(1) & "\" & sPath(2) & "\" & sPath(3) & "\"
                iFirstFolder = 4
            Else
                root = sPath(0) & "\"
                iFirstFolder = 1
            End If
            Try
                arrFiles = My.Computer.FileSystem.GetFiles(root, FileIO.SearchOption.SearchTopLevelOnly, "*.tls")
            Catch ex As Exception
                ' Access denial is recognised only by the exception message text.
                If ex.Message.ToUpper.Contains("ACCESS") Then Return enmFileInfo.AccessDenied

                ' A UNC root that fails for another reason asks the user to check authentication
                ' in the configured language. A failing local root counts as nonexistent.
                If iFirstFolder > 2 Then
                    If g_main.Setting.iLanguage = enmLanguage.English_US Then
                        MsgBox("Please check authentication")
                    Else
                        MsgBox("لطفا authentication را در تنظیمات چک نمایید")
                    End If
                    Return enmFileInfo.AccessDenied
                End If
                Return enmFileInfo.DoeseNotExist
            End Try

            ' Each deeper folder is listed in turn, so a failure at any level lands in the outer
            ' handler.
            For j As Integer = iFirstFolder To sPath.Length - 1
                root &= sPath(j) & "\"
                arrFiles = My.Computer.FileSystem.GetFiles(root, FileIO.SearchOption.SearchTopLevelOnly, "*.tls")
            Next
            Return enmFileInfo.NoProblem

        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in checking file accessibility", enmLogState.high)
            If ex.Message.ToUpper.Contains("ACCESS") Then Return enmFileInfo.AccessDenied
        End Try
        Return enmFileInfo.DoeseNotExist

    End Function
    Public Shared Function CheckIsAccessed(ByVal sServer As String) As Boolean
        Try
            ' The local machine name counts as accessible without any service call.
            If sServer.ToUpper = My.Computer.Name.ToUpper Then Return True
            Dim oService As New ServiceController("Service", sServer)
            ' Start is only requested, with no wait for the Running state. Any exception is logged
            ' and gives False.
            If oService.Status <> ServiceControllerStatus.Running Then oService.Start()

            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in checkisaccessed", enmLogState.high)
        End Try

        Return False
    End Function
    Public Shared Function GetAccess() As Boolean
        Return True

    End Function
#End Region


End Class
