' Writes timestamped lines to a log file under m_sPath and reopens that file once a day from a
' timer. Makefile closes any current writer, opens "TC" plus a name plus ".log" in append mode,
' then deletes matching logs. Addlog writes through that same writer, and both take m_lock so the
' timer thread cannot swap the writer mid-write.
Imports System.Threading
Imports System.IO

Public Class clsLogManager
    Private m_writer As StreamWriter
    Private m_sPath As String = "c:\"
    Private m_dDate As Date = Nothing
    Private m_timer As Timer
    Private m_sFileName As String = ""
    Public m_enable As Boolean = True
    Private ReadOnly m_lock As New Object

    Private Sub timer_Check(ByVal state As Object)
        Try
            Makefile()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        GetTarget()
        Makefile()
        ' 86400000 ms is 24 hours, so the first tick comes a full day after construction rather
        ' than at midnight, and each tick reopens the file under the name current at that moment.
        m_timer = New Timer(AddressOf timer_Check, Nothing, 86400000, 86400000)
    End Sub

    Public Sub New(ByVal sFileName As String)
        If sFileName.Length > 0 Then
            m_sFileName = sFileName
            ' With a fixed name, logging starts disabled, and Addlog writes nothing until a caller
            ' sets the public m_enable to True.
            m_enable = False
        End If
        GetTarget()
        Makefile()
        m_timer = New Timer(AddressOf timer_Check, Nothing, 86400000, 86400000)
    End Sub

    Private Function GetFileName() As String
        If m_sFileName.Length = 0 Then
            ' Parts are not zero-padded, so month 3 day 5 ends in "35", and month 1 day 11 and
            ' month 11 day 1 give the same suffix.
            Return Now.Year.ToString + Now.Month.ToString + Now.Day.ToString
        Else
            Return m_sFileName
        End If
    End Function

    Private Sub Makefile()
        Dim sFullName As String = ""
        SyncLock m_lock
        Try
            If Not m_writer Is Nothing Then
                m_writer.Close()
            End If
            sFullName = m_sPath + "TC" + GetFileName() + ".log"
            m_writer = New StreamWriter(sFullName, True)

            DeletePrev()
        Catch ex As Exception
            Try
                ' Reached only if the main file cannot be opened. If this also fails, m_writer stays
                ' Nothing and Addlog drops entries.
                sFullName = m_sPath + "TC" + GetFileName() + "_2.log"
                m_writer = New StreamWriter(sFullName, True)
            Catch exx As Exception
                m_writer = Nothing
            End Try
        End Try
        End SyncLock
    End Sub

    Private Sub GetTarget()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DeletePrev()
        Dim WildcardsArray() As String
        Dim filenames As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Try
            Dim s(0) As String
            s(0) = "*.log"
            WildcardsArray = s
            If m_sPath.Length > 0 Then
                filenames = My.Computer.FileSystem.GetFiles(m_sPath, FileIO.SearchOption.SearchTopLevelOnly, WildcardsArray)
                For i As Integer = 0 To filenames.Count - 1
                    Try
                        ' The test is on the full path, and each delete's error is swallowed so
                        ' one failure does not stop the loop.
                        If filenames(i).Contains("TC") Then
                            My.Computer.FileSystem.DeleteFile(filenames(i))
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Addlog(ByVal log As String)
        Try
            If m_enable = False Then
                Exit Sub
            End If
            SyncLock m_lock
            If Not m_writer Is Nothing Then
                m_writer.WriteLine(Now.ToString + " " + log)
                ' Flushing after each line sends it to the file at once instead of leaving it in
                ' the writer's buffer.
                m_writer.Flush()
            End If
            End SyncLock

        Catch ex As Exception
        End Try
    End Sub
End Class
