Public Class clsMain
    Implements NorvivexDlls


    Public Function Main(Optional ByVal param1 As Object = Nothing, Optional ByVal param2 As Object = Nothing, Optional ByVal param3 As Object = Nothing, Optional ByVal param4 As Object = Nothing, Optional ByVal param5 As Object = Nothing) As Object Implements NorvivexDlls.Main
        Dim logRange As enmLogType = enmLogType.All
        ' Values 0 to 3 map to Errors, Warning, Action and All; anything else, or no value, leaves
        ' the range at All.
        If (Not param3 Is Nothing) AndAlso ((param3 >= 0) AndAlso (param3 < 4)) Then
            logRange = param3
        End If
        ' The shared manager is replaced on every call to Main.
        m_mgr = New clsTextLogManager(param1, param2, logRange)
        m_mgr.Init()
        Return m_mgr
    End Function

    Public Enum enmLogType
        Errors
        Warning
        Action
        All
    End Enum

    Public Interface LogManagement
        Sub AddLog(ByVal sLog As String, Optional ByVal type As enmLogType = enmLogType.All)
        Sub CheckPath(Optional ByVal sPath As String = "")
        Function Init() As String
    End Interface

    Public Class clsTextLogManager
        Implements LogManagement
        Dim f As System.IO.FileStream
        Public m_sPath As String = System.Environment.CurrentDirectory
        Public m_sLogFileName As String = "Log.txt"
        Public m_logrange As enmLogType = enmLogType.All

        Public Sub AddLog(ByVal sLog As String, Optional ByVal type As enmLogType = enmLogType.All) Implements LogManagement.AddLog
            ' Errors are swallowed, so if Init failed and the stream was never opened, entries are
            ' silently dropped.
            Try
                ' An entry is written when the configured range is All, or when it is tagged All
                ' or tagged exactly as the configured range.
                If m_logrange <> enmLogType.All AndAlso type <> enmLogType.All AndAlso type <> m_logrange Then
                    Exit Sub
                End If
                ' The timestamp is joined straight to the text with no separator, and non-ASCII
                ' characters do not survive ASCII encoding.
                Dim arrLine As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(Now.ToString & sLog & ControlChars.NewLine)
                f.Write(arrLine, 0, arrLine.Length)
                f.Flush()
            Catch ex As Exception

            End Try
        End Sub

        Private Sub CheckPath(Optional ByVal sPath As String = "") Implements LogManagement.CheckPath
            Dim path As String
            With Me
                path = .m_sPath
                If path.Length > 0 Then
                    ' Dropping a trailing backslash avoids a doubled separator before "Logs".
                    If path.EndsWith("\") Then path = path.Substring(0, path.Length - 1)
                    path = path & "\Logs"
                    If Not My.Computer.FileSystem.DirectoryExists(path) Then
                        My.Computer.FileSystem.CreateDirectory(path)
                    End If
                End If
                m_sPath = path
            End With
        End Sub

        ''' <param name="sPath">The current path</param>
        ''' <param name="sFileName">The log file name</param>
        Public Sub New(ByVal sPath As String, ByVal sFileName As String, ByVal ntype As enmLogType)
            If sPath IsNot Nothing Then m_sPath = sPath
            If sFileName IsNot Nothing Then m_sLogFileName = sFileName
            ' The last manager of the same file (its path already ends in Logs) is closed, else
            ' its open handle makes Init's open fail; a manager of another file keeps its own.
            If m_mgr IsNot Nothing AndAlso m_mgr.f IsNot Nothing AndAlso m_mgr.m_sLogFileName = m_sLogFileName AndAlso m_mgr.m_sPath = m_sPath.TrimEnd("\"c) & "\Logs" Then m_mgr.f.Close()
            m_logrange = ntype
        End Sub

        ''' <summary>
        '''    Initialize processes
        ''' </summary>
        ''' <returns>
        '''    Returns a string.
        '''    Error if an error occured.
        ''' </returns>
        Public Function Init() As String Implements LogManagement.Init
            Try
                ' This must run first because it rewrites m_sPath to the Logs folder; a second
                ' call would nest another Logs folder.
                CheckPath()
                Dim path As String = m_sPath & "\" & m_sLogFileName
                f = New System.IO.FileStream(path, IO.FileMode.Append)
                Dim sHeader As String = ControlChars.NewLine & "--------" & Now.ToString & ControlChars.NewLine
                Dim arrHeader As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(sHeader)
                f.Write(arrHeader, 0, arrHeader.Length)
                Return "Success"
            Catch ex As Exception
                ' Failure is reported by returning the message instead of throwing, so callers
                ' must check for "Success".
                Return ex.Message
            End Try
        End Function

    End Class

    Public Shared m_mgr As clsTextLogManager

    ''' <summary>The folder of the running program, where its Logs folder is made.</summary>
    Public Shared Function GetApplicationPath() As String
        Return System.AppDomain.CurrentDomain.BaseDirectory
    End Function
End Class
