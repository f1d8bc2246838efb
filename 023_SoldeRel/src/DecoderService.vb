Public Class DecoderService
    Inherits System.ServiceProcess.ServiceBase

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

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New DecoderService}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Public Sub New()
        MyBase.New()
        ' Sets ServiceName, which ServiceBase.Run needs.
        InitializeComponent()
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'DecoderService
        '
        Me.AutoLog = False
        Me.ServiceName = "SoldeRel"

    End Sub


    Private m_Decoder As CDecoder
    Private m_FileDecoder As CDecodeFile
    Private m_Mode As TMode

    ''' <summary>
    ''' Runs the start path directly, outside the service control manager; OnStart ignores its
    ''' arguments.
    ''' </summary>
    Public Sub st()
        OnStart(Nothing)
    End Sub

    Public Sub stp()
        OnStop()
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim l_CurrentProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
        ' At idle priority the process gets CPU only when nothing else wants it, so decoding
        ' yields to every other process.
        l_CurrentProcess.PriorityClass = System.Diagnostics.ProcessPriorityClass.Idle

        ' GetTarget ends in a backslash when non-empty, so this folder sits beside the executable.
        If My.Computer.FileSystem.DirectoryExists(GetTarget() & "CallCenterFiles") = False Then
            My.Computer.FileSystem.CreateDirectory(GetTarget() & "CallCenterFiles")
        End If

        g_TCPServer = New clsmTCPServer

        ' OnStop reads this to pick which decoder to end.
        m_Mode = TMode.PhysicalLayer

        m_Decoder = New CDecoder

    End Sub


    Protected Overrides Sub OnStop()
        ' Failures here are swallowed, so an unset server or decoder still lets the client loop
        ' below run.
        Try
            g_TCPServer.Enable = False

            If m_Mode = TMode.File Then
                m_FileDecoder.EndDecode()
            Else
                m_Decoder.EndDecode()
            End If
        Catch ex As Exception

        End Try

        Try
            For i As Integer = 0 To g_PhysicalLayerList.Count - 1
                ' Per-item Try: a bad entry or a failing client does not stop disabling the rest.
                Try
                    Dim PhyscialLayer As TPhysicalLayer = CType(g_PhysicalLayerList.Item(i), TPhysicalLayer)
                    ' Entries without a client are skipped.
                    If PhyscialLayer.TcpClient Is Nothing = False Then
                        PhyscialLayer.TcpClient.EnableConnection = False
                        PhyscialLayer.TcpClient.EnableCommands = False
                    End If
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' True only if the folder exists and holds at least one file; a missing folder counts as
    ''' empty.
    ''' </summary>
    Private Function ExistCallCenterFile() As Boolean
        Dim l_Path As String
        l_Path = GetTarget() & "CallCenterFiles"
        If My.Computer.FileSystem.DirectoryExists(l_Path) = True Then
            Dim FileCount As Integer
            FileCount = My.Computer.FileSystem.GetFiles(l_Path).Count
            If FileCount <> 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Folder of the running assembly with a trailing backslash, e.g. C:\Svc becomes C:\Svc\. An
    ''' empty result stays empty.
    ''' </summary>
    Private Function GetTarget() As String
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strTarget As String = System.IO.Path.GetDirectoryName(assembly.Location)

        If strTarget.Length > 0 Then
            If strTarget.EndsWith("\") = False Then
                strTarget += "\"
            End If
        End If

        Return strTarget
    End Function



End Class
