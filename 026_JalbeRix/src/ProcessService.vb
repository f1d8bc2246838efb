Imports System.ServiceProcess
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ProcessService
    Inherits System.ServiceProcess.ServiceBase
    Private m_Process As CProcess

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may be run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New ProcessService}


        ' Blocks until every service in the array has stopped.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'ProcessService
        '
        Me.ServiceName = "JalbeRix"

    End Sub

    ''' <summary>
    ''' Set things in motion so your service can do its work.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        ' Idle priority means this process, including the startup work below, gets CPU only when
        ' nothing else needs it.
        p.PriorityClass = System.Diagnostics.ProcessPriorityClass.Idle


        ' Created first because every later step logs through it.
        g_LogFile = New CLogFile
        g_SettingMng = New CSetting
        g_LogFile.AddLog("Create Setting obj.")
        ' Connection failure is not fatal. The next log lines are written either way, and CProcess
        ' still starts.
        g_SettingMng.StartWork()
        g_LogFile.AddLog("Start work of setting obj.")
        g_LogFile.AddLog("Start OfflineProcess Service.")
        m_Process = New CProcess
        m_Process.StartWork()

        ' Update chip column to Nvarchar===============================================================
        Try
            ' Any exception below is logged and swallowed, so the service keeps running.
            Dim db As New CDatabase()

            ' These statements run on every start. DeleteCrmLogFile catches its own errors, so it
            ' never blocks the UPDATE that follows. IsActive = 2 equals
            ' TRecordServerIsActiveInfo.DisableByUser.
            db.ExecuteNonQuery("ALTER TABLE tblplaylog ALTER COLUMN chip NVARCHAR(50)")

            ' Delete CrmLog.txt file from Log directory
            DeleteCrmLogFile()

            ' Update OfflineRecordServers table
            db.ExecuteNonQuery("UPDATE OfflineRecordServers SET IsActive = 2 WHERE ISNUMERIC(ServerName) = 1")

            ' Written only after both statements succeed, though it names only the column change.
            g_LogFile.AddLog("Update chip column of tblplaylog table completed successfully")
        Catch ex As Exception
            g_LogFile.AddLog("Exception: " & ex.Message)
        End Try
        '==============================================================================================

    End Sub

    ''' <summary>
    ''' The path is built from the executable's folder, not the working directory.
    ''' </summary>
    Private Sub DeleteCrmLogFile()
        Try
            Dim logFilePath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Log\JalbeRix\CrmLog.Txt")
            If System.IO.File.Exists(logFilePath) Then
                System.IO.File.Delete(logFilePath)
            End If
        Catch ex As Exception
            g_LogFile.AddLog("Error deleting crm log file: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Stop this service.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()
        ' g_TCPServer is not assigned in OnStart, so it must be set elsewhere before the service
        ' stops.
        g_LogFile.AddLog("Stop OfflineProcess Service.")
        m_Process.StopWork()
        g_SettingMng.StopWork()
        g_TCPServer.Enable = False
    End Sub

End Class
