' On load, drops the process to Idle priority, creates the global file log and settings objects,
' starts the settings, and then creates and starts CProcess, logging each step.
Imports System.Data.SqlClient

Public Class FTest
    Private m_Process As CProcess

    Private Sub FTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim CurrentProcess As Process = Process.GetCurrentProcess()
        CurrentProcess.PriorityClass = ProcessPriorityClass.Idle

        ' Must be created first, because every AddLog call below uses it.
        g_LogFile = New CLogFile
        g_SettingMng = New CSetting

        g_LogFile.AddLog("Create Setting obj.")

        g_SettingMng.StartWork()
        g_LogFile.AddLog("Start work of setting obj.")


        g_LogFile.AddLog("Start OfflineProcess Service.")


            m_Process = New CProcess
            m_Process.StartWork()

    End Sub

End Class
