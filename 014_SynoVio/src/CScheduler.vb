Imports System
Imports System.Threading
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.ServiceProcess

Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Keeps a flag, m_bIsActiveTime, saying whether the current minute falls inside a schedule read
''' from the OfflineServiceScheduler table for service 1. InitScheduler must be called first. It
''' starts a timer that ticks 10 s later and then every 60 s. Each tick connects to the database and
''' loads the table when it is missing; once the table is loaded, the next tick recomputes the flag
''' with CheckTime. The flag keeps its initial True until a check has run.
''' </summary>
Public Class CScheduler

    Private m_SchedulerSetting As CNorvivexCo.CServiceScheduler
    Private m_NorvivexCo As CNorvivexCo
    Private m_tb As DataTable = Nothing
    Public m_bIsActiveTime As Boolean = True

    Private m_timerCheckScheduler As Threading.Timer

    Public Function CheckInitScheduler() As Boolean
        Return Not (m_tb Is Nothing)
    End Function


    Private Sub timer_CheckAScheduler(ByVal state As Object)
        Try
            If Not (m_NorvivexCo.Connect()) Then
                g_TCPServer.SendReport("Can no connect to database in check timer")
                g_LogFile.AddLog("Can no connect to database in check timer")
            End If


            If Not (m_NorvivexCo.Connect()) Then
                g_TCPServer.SendReport("Can no connect to database in check timer")
                g_LogFile.AddLog("Can no connect to database in check timer")
                Exit Sub
            End If

            ' A tick that loads the table does not check the schedule, so the first real check
            ' comes one tick, about a minute, after loading.
            If Not (CheckInitScheduler()) Then
                UpdateScheduler()
                Exit Sub
            End If

            m_bIsActiveTime = CheckTime()

        Catch ex As Exception
            g_TCPServer.SendReport(ex.Message & " in check timer")
            g_LogFile.AddLog(ex.Message & " in check timer")
        End Try
    End Sub

    Public Function InitScheduler() As Boolean
        ' The callback uses m_NorvivexCo, which is set on the next line; the first tick comes 10
        ' 000 ms later, then every 60 000 ms.
        m_timerCheckScheduler = New System.Threading.Timer(AddressOf timer_CheckAScheduler, Nothing, 10000, 1000 * 60)
        m_NorvivexCo = New CNorvivexCo
        Return True
    End Function 'InitScheduler

    Public Function UpdateScheduler() As Boolean
        Dim ds As DataSet

        Try
            ' Cleared first, so a failed query leaves the scheduler uninitialised and the timer
            ' tries the load again on its next tick.
            m_tb = Nothing
            ds = m_NorvivexCo.GetTable("OfflineServiceScheduler", " Where iServiceId = 1  order by chStartTime")
            m_tb = ds.Tables(0)

            Return True
        Catch ex As Exception
            g_TCPServer.SendReport(ex.Message & " in Init Scheduler")
            g_LogFile.AddLog(ex.Message & " in Init Scheduler")

            Return False
        End Try
    End Function 'UpdateScheduler


    Public Function CheckTime() As Boolean
        Dim arActiveRows As DataRow()
        Dim sTime As String = ""

        Try
            ' An empty schedule means no restriction, so every time counts as active.
            If (m_tb.Rows().Count() = 0) Then
                Return (True)
            End If

            ' Times are compared as zero-padded "HH:mm" strings, so text order matches clock
            ' order. At 9:05, sTime is "09:05", and a row from "08:00" to "17:30" is selected
            ' because both bounds are inclusive.
            sTime = Now.Hour.ToString("00") & ":" & Now.Minute.ToString("00")
            arActiveRows = m_tb.Select("chStartTime <= '" & sTime & "' AND chStopTime >= '" & sTime & "'")

            If arActiveRows.Length() = 0 Then
                Return False
            End If

            Dim Weekdayrow As String = ""
            Dim iWeekDay As Integer = TWeekDay.unknown
            Select Case Now.DayOfWeek
                Case DayOfWeek.Friday
                    iWeekDay = TWeekDay.Friday
                Case DayOfWeek.Monday
                    iWeekDay = TWeekDay.Monday
                Case DayOfWeek.Saturday
                    iWeekDay = TWeekDay.Saturday
                Case DayOfWeek.Sunday
                    iWeekDay = TWeekDay.Sunday
                Case DayOfWeek.Thursday
                    iWeekDay = TWeekDay.Thursday
                Case DayOfWeek.Tuesday
                    iWeekDay = TWeekDay.Tuesday
                Case DayOfWeek.Wednesday
                    iWeekDay = TWeekDay.Wednesday
            End Select

            ' A weekday string with no "0" applies to every day. Otherwise the character at
            ' today's TWeekDay value must be "1". The first matching row makes the time active.
            For i As Integer = 0 To arActiveRows.Length() - 1
                Weekdayrow = arActiveRows(i).Item("iWeekDay")

                If Not Weekdayrow.Contains("0") Then
                    Return True
                End If
                If Weekdayrow(iWeekDay) = "1" Then
                    Return True
                End If
            Next
        Catch ex As Exception
            g_TCPServer.SendReport(ex.Message & " in Check time")
            g_LogFile.AddLog(ex.Message & " in Check time")
            ' Any error, such as a missing column or a weekday string too short for the index, is
            ' treated as active time.
            Return True
        End Try

        Return False
    End Function 'CheckTime

    Public Sub New()
    End Sub

End Class
