Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Web.Mail
Imports System.Threading.Timer
Imports System.Guid
Imports System.Diagnostics
Imports System.Math
Imports SynoVio.Globals
Imports SynoVio.Cashing
Imports SynoVio.CNorvivexCo
Imports System.Data.SqlClient
Imports SynoVio.CNorvivexCo.CXtraField
Imports SynoVio.CNorvivexCo.CMedia
Imports SynoVio.CNorvivexCo.CCallInfo
Imports SynoVio.RecorderServer

Partial Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

#Region " Component Designer generated code "

    ''' <summary>
    ''' The designer creates the components in InitializeComponent, so it must run before any code
    ''' uses them.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}

        ' Run blocks until every listed service has stopped, and it works only when the Service
        ' Control Manager launched the process.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not from a finalizer;
        ' components stays Nothing when the designer adds none.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

#End Region

#Region "Declaration"

    Dim g_dtNow As Date

#End Region

#Region "Functions And Sub"

#End Region
    Private m_Archive As CArchive

    ''' <summary>
    ''' Opens the log file and starts the archive engine (CArchive.StartWork), which creates the
    ''' console server, the database and the settings and then archives.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        g_strVersion = My.Application.Info.Version.ToString
        g_LogFile = New CLogFile
        m_Archive = New CArchive
        m_Archive.StartWork()
    End Sub

    Protected Overrides Sub OnContinue()
        MyBase.OnContinue()

    End Sub

End Class
