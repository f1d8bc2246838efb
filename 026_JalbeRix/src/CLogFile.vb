' Keeps a plain-text log under the Log\JalbeRix folder of the path returned by CProcess.GetTarget.
' The constructor opens a file named from the current time, and AddLog writes each line with a
' timestamp and flushes it at once. A timer closes the stream every 24 hours and opens a new file
' if the day of month has changed.
Imports System.IO


Public Class CLogFile
    ''' <summary>
    ''' Runs first 86,400,000 ms (24 hours) after construction and then every 24 hours, on a
    ''' thread-pool thread, not the caller's.
    ''' </summary>
    Private tLogName As New System.Threading.Timer(AddressOf CheckLogName, Nothing, 86400000, 86400000)
    Private m_strName As String
    Private m_strPath As String
    Private m_strFileName As String
    Private m_fileStream As StreamWriter
    Private ByteArray(3000) As Byte

    Private Function GetTarget() As String

        Return CProcess.GetTarget()


    End Function

    Private Sub DeleteFile()
        Dim fls As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim WildcardsArray(0) As String

        Try
            WildcardsArray(0) = "*.log"

            ' Searches only the top level of m_strPath, not the Log\JalbeRix subfolder. A file that
            ' fails to delete is skipped so the rest are still tried.
            fls = My.Computer.FileSystem.GetFiles(m_strPath, FileIO.SearchOption.SearchTopLevelOnly, WildcardsArray)
            For i As Integer = 0 To fls.Count - 1
                Try
                    If fls(i).Contains("OfflineProcess") = True Then
                        My.Computer.FileSystem.DeleteFile(fls(i))
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Function MakeFile() As Boolean
        DeleteFile()
        ' Parts are not zero-padded, so 9:05:07 on day 3 of month 4 gives "…4.3_9.5.7".
        ' CheckLogName reads the day back from the third dot field of this name.
        m_strName = Now.Year & "." & Now.Month & "." & Now.Day & "_" & Now.Hour & "." & Now.Minute & "." & Now.Second
        Try
            Dim path As String
            path = m_strPath & "Log\JalbeRix\"

            If Not System.IO.Directory.Exists(path) Then
                System.IO.Directory.CreateDirectory(path)
            End If

            m_strFileName = m_strPath & "Log\JalbeRix\OfflineProcess" & m_strName & ".log"
            m_fileStream = New StreamWriter(m_strFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Sub New()

        m_strPath = GetTarget()
        Try

            ' Retries once after one second. If both attempts fail, m_fileStream stays Nothing and
            ' AddLog will throw until CheckLogName makes the next day's file.
            If Not MakeFile() Then
                Threading.Thread.Sleep(1000)
                MakeFile()
            End If
            
        Catch ex As Exception

        End Try

    End Sub
    Private Sub CheckLogName(ByVal state As Object)
        If m_fileStream IsNot Nothing Then m_fileStream.Close()
        ' With a name ending "4.3_9.5.7", the part before "_" splits into year, 4 and 3, and 3 is
        ' compared with today's day of month.
        Dim strDate() As String = m_strName.Split("_")
        Dim strDateFields() As String = strDate(0).Split(".")
        If Not (Integer.Parse(strDateFields(2)) = Now.Day) Then
            MakeFile()
        End If
    End Sub
    Public Sub AddLog(ByVal str As String)
        ' Now.ToString formats the date and time in the current culture.
        str = Now.ToString & "   : " & str
        m_fileStream.WriteLine(str)
        m_fileStream.Flush()

    End Sub

End Class
