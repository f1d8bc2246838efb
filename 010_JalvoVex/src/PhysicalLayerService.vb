' Runs as a Windows service that builds shared logging, database, received-data file and serial
' port objects on a background thread, then hands off to a second thread that polls the database
' for serial port settings every three seconds. The polling thread compares the stored settings
' with those applied to the port and, on the first pass or when any differ, closes, reconfigures
' and reopens the port. OnStop clears the shared continue flag and closes the port, received-data
' file and log. The shared g_ objects are created in MainJob, so ReadSetting and OnStop rely on it
' having run first.
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class PhysicalLayerService
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' The thread is created with the instance but started only in OnStart, so OnStart returns at
    ''' once while MainJob does the setup.
    ''' </summary>
    Private m_thMainJob As New System.Threading.Thread(AddressOf MainJob)
    ''' <summary>
    ''' True until the port has been configured and opened once. ReadSetting sets it back to True
    ''' before reconfiguring, so if SetSetting or OpenPort throws, the next pass does a full
    ''' reconfiguration again instead of comparing against a half-applied setting.
    ''' </summary>
    Private m_bFirstConnection As Boolean = True
    ''' <summary>
    ''' Loop condition of ReadSetting; only OnStop clears it.
    ''' </summary>
    Private m_bContinue As Boolean = True

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Service overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New PhysicalLayerService}


        ' Run blocks until the services in the array stop.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.SerialPort1.ReadTimeout = 3000
        '
        'PhysicalLayerService
        '
        Me.ServiceName = "JalvoVex"

    End Sub

    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort

    Protected Overrides Sub OnStart(ByVal args() As String)
        m_thMainJob.Start()

    End Sub

    Protected Overrides Sub OnStop()
        Try
            ' Clearing the flag first lets ReadSetting's loop end at its next check. The closes
            ' share one Try, so if closing the port throws, the file and log stay open.
            m_bContinue = False
            g_SerialPort.ClosePort()
            g_RecDataFileMng.Close()
            g_LogManager.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Order matters: the log comes first because each later step reports to it, and g_strTarget
    ''' must be set before GetConnectionString reads its config from that folder. The setting thread
    ''' starts last, once g_DBMng and g_SerialPort exist; MainJob then returns and the work
    ''' continues on that thread.
    ''' </summary>
    Private Sub MainJob()
        g_LogManager = New BriraTix.clsLog("JalvoVex", True, 2023)
        g_LogManager.AddReportLog("start...", 1)


        g_strTarget = GetTarget()
        g_LogManager.AddReportLog("target Path : " & g_strTarget, 1)

        'Open Database
        Dim strConnectString As String = GetConnectionString()
        ' Only whether the connection string is empty is logged, never its text.
        g_LogManager.AddReportLog("Connection string : " & If(strConnectString = "", "<empty>", "<hidden>"), 1)
        g_DBMng = New clsDatabase(strConnectString)
        g_LogManager.AddReportLog("Create DB Object.", 1)


        'Create Table In db
        g_DBMng.CreateTable()
        g_LogManager.AddReportLog("Create Table", 1)


        'Create Rec Data Log
        g_RecDataFileMng = New clsRecData()
        g_LogManager.AddReportLog("Create ReceiveData file Object", 1)

        g_SerialPort = New clsComPort()
        g_LogManager.AddReportLog("Create SerialPort Object", 1)

        g_LogManager.AddReportLog("Start Thread of check setting", 1)
        Dim thSetting As New System.Threading.Thread(AddressOf ReadSetting)
        thSetting.Start()

    End Sub

    Private Function GetTarget() As String
        Dim strPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        strPath = Path.GetDirectoryName(strPath)
        ' The trailing backslash lets callers append a file name directly. For example,
        ' C:\Svc\JalvoVex.exe gives C:\Svc\.
        Return strPath & "\"
    End Function

    ''' <summary>
    ''' On any exception the error is logged and an empty string is returned, so MainJob still
    ''' builds clsDatabase with "".
    ''' </summary>
    Protected Function GetConnectionString() As String
        Try

            Dim strError As String = ""
            Dim config As New NorvivexSqlConfig.clsNorvivexSQlConfig(g_strTarget)

            Return config.GetConnectionString(strError)

        Catch ex As Exception
            g_LogManager.AddExceptionLog("GetConnectionString", ex.Message, 1)
        End Try
        Return ""
    End Function

    Private Sub ReadSetting()
        ' Each pass polls once and then sleeps 3000 ms, whether it succeeded, found no setting or
        ' threw.
        Do While m_bContinue = True
            Dim bIsAllPropertyAreEqual As Boolean
            Try
                ' Reset on each pass so a difference found earlier does not force another reopen.
                bIsAllPropertyAreEqual = True
                Dim setting As TComSettingItems = g_DBMng.GetSetting()

                If Not (setting Is Nothing) Then
                    'if not First Connection
                    If m_bFirstConnection = False Then

                        'Check Setting Properties
                        If g_SerialPort.GetPortNameAsSetting <> setting.strPortName Then
                            ' False And anything is False, so this clears the flag while the
                            ' remaining checks still run and each differing property is logged.
                            ' For example, COM1 to COM3 plus 9600 to 19200 gives two log lines and
                            ' one reopen.
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change PortName from " + g_SerialPort.GetPortNameAsSetting.ToString + " to " + setting.strPortName.ToString, 1)
                        End If

                        If g_SerialPort.GetBaudRateAsSetting <> setting.nBaudRate Then
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change BoudRate from " + g_SerialPort.GetBaudRateAsSetting.ToString + " to " + setting.nBaudRate.ToString, 1)
                        End If

                        If g_SerialPort.GetDataBitAsSetting() <> setting.nDataBit Then
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change DataBit from " + g_SerialPort.GetDataBitAsSetting().ToString + " to " + setting.nDataBit.ToString, 1)
                        End If

                        If g_SerialPort.GetHandShakeAsSetting() <> setting.nHandShake Then
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change HandShake from " + g_SerialPort.GetHandShakeAsSetting().ToString + " to " + setting.nHandShake.ToString, 1)
                        End If

                        If g_SerialPort.GetParityAsSetting() <> setting.nParity Then
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change Parity from " + g_SerialPort.GetParityAsSetting().ToString + " to " + setting.nParity.ToString, 1)
                        End If

                        If g_SerialPort.GetStopBitAsSetting() <> setting.nStopBit Then
                            bIsAllPropertyAreEqual = False And bIsAllPropertyAreEqual
                            g_LogManager.AddReportLog("Change StopBit from " + g_SerialPort.GetStopBitAsSetting.ToString + " to " + setting.nStopBit.ToString, 1)
                        End If

                    End If

                    ' Or evaluates both sides; either a first connection or any differing property
                    ' leads to a close, reconfigure and reopen.
                    If m_bFirstConnection = True Or bIsAllPropertyAreEqual = False Then
                        m_bFirstConnection = True
                        If g_SerialPort.IsOpen Then
                            g_SerialPort.ClosePort()
                            g_LogManager.AddReportLog("Close serial port", 1)
                        End If

                        g_SerialPort.SetSetting(setting.strPortName, setting.nBaudRate, setting.nDataBit, setting.nHandShake, setting.nParity, setting.nStopBit)
                        g_LogManager.AddReportLog("Set setting of serial port", 1)

                        System.Threading.Thread.Sleep(500)

                        g_SerialPort.OpenPort()
                        g_LogManager.AddReportLog("Open serial port", 1)
                        ' Reached only if OpenPort returns normally; if it throws, the catch logs
                        ' it and the flag stays True, so the next pass retries.
                        m_bFirstConnection = False
                    End If
                Else
                    ' A missing setting leaves the port as it is.
                    g_LogManager.AddReportLog("Can not read setting from database", 1)
                End If

            Catch ex As Exception
                ' The exception is logged and the loop goes on, so a database or port failure
                ' never ends polling.
                g_LogManager.AddExceptionLog("Get setting", ex.Message, 1)
            End Try

            System.Threading.Thread.Sleep(3000)
        Loop
    End Sub

End Class
