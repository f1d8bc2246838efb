' Writes timestamped lines to a log file through one StreamWriter per instance. The constructor
' first tries the shared sLogName path. If that open fails, it builds a log folder under the
' application's startup path, deletes the old .log files there, and names a new file after the
' current time. It then stores that path back in sLogName so later instances append to the same
' file. Addlog is the only writer here, and it swallows every exception.
Imports System.IO

Public Class clsLogMgr
    Private m_swLog As StreamWriter
    Private m_strLogDirectory As String
    Public Shared sLogName As String = ""

    Private Sub PrepareEnviment()

    End Sub


    Public Sub New()
        MyBase.New()
        Try
            ' FileShare.ReadWrite lets several instances hold the same file open at once; when
            ' this path can't be opened, for example before any path has been stored, control
            ' moves to the fallback below.
            m_swLog = New StreamWriter(New FileStream(sLogName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite))
            Addlog("Start NorvivexContactManager Successfully", EnumMdl.enmLogState.Mediume)
        Catch ex As Exception
            Try
                '-----------------------
                ' Always use AppPath for logs. The CurrentDirectory of
                ' a service device is System Directory which is system speical device 
                m_strLogDirectory = Application.StartupPath & "\Log\NorvivexContactManager\"
                ' Create log directory when it doesn't exist.
                If Not Directory.Exists(m_strLogDirectory) Then _
                    Directory.CreateDirectory(m_strLogDirectory)

                ' Don't worry when this function is failed
                DeletePrev()

                ' Now.ToString is culture-formatted, so spaces, colons and slashes are replaced
                ' with dashes to get a legal file name; a time such as 10:05:07 becomes 10-05-07.
                Dim strLogFilePath As String = m_strLogDirectory & _
                  Now.ToString.Replace(" "c, "-").Replace(":", "-").Replace("/", "-").Replace("/", "") & ".log"
                ' Because the path goes into the shared field, every later clsLogMgr opens this
                ' same file in its first Try instead of creating another one.
                sLogName = strLogFilePath

                m_swLog = New StreamWriter(New FileStream(strLogFilePath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite))
                Addlog("Start NorvivexContactManager Successfully (fallback path)", EnumMdl.enmLogState.Mediume)
            Catch ex2 As Exception

                ' If the fallback fails too, m_swLog can stay Nothing, and later Addlog calls then
                ' fail inside Addlog's own Try.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Try


    End Sub

    ''' <summary>
    ''' Deletes every top-level .log file in the log folder before the new file is opened. Errors
    ''' are swallowed per file and for the listing as a whole, so a locked log or a missing folder
    ''' never stops the constructor.
    ''' </summary>
    Private Sub DeletePrev()
        Try
            Dim arrFiles() As String = {"*.log"}

            Dim collFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
               My.Computer.FileSystem.GetFiles( _
                   m_strLogDirectory, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, arrFiles)
            For i = 0 To collFiles.Count - 1
                Try
                    My.Computer.FileSystem.DeleteFile(collFiles(i))
                Catch exDelete As Exception

                End Try
            Next

        Catch exDelprev As Exception

        End Try
    End Sub


    Public Sub Addlog(ByVal log As String, Optional ByVal rank As EnumMdl.enmLogState = enmLogState.high)
        Try

            ' Nothing is written until EnumMdl.g_main is set, so messages logged before then are
            ' dropped.
            If EnumMdl.g_main Is Nothing Then
                Exit Sub
            End If


            ' Other handles may be writing to the same file, so the stream is moved to the current
            ' end before each line so that it appends. Flush then pushes each line to disk right
            ' away.
            m_swLog.BaseStream.Seek(0, SeekOrigin.End)
            m_swLog.WriteLine("[" & Now.ToString & "] " & log)
            m_swLog.Flush()
        Catch ex As Exception

        End Try
    End Sub
End Class
