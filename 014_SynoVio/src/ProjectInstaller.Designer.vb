<System.ComponentModel.RunInstaller(True)> Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ServiceProcessInstaller1 = New System.ServiceProcess.ServiceProcessInstaller()
        Me.ServiceInstaller1 = New System.ServiceProcess.ServiceInstaller()
        '
        'ServiceProcessInstaller1
        '
        Me.ServiceProcessInstaller1.Account = System.ServiceProcess.ServiceAccount.LocalSystem
        Me.ServiceProcessInstaller1.Password = Nothing
        Me.ServiceProcessInstaller1.Username = Nothing
        '
        'ServiceInstaller1
        '
        Me.ServiceInstaller1.ServiceName = "SynoVio"
        Me.ServiceInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic
        '
        'ProjectInstaller
        '
        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.ServiceProcessInstaller1, Me.ServiceInstaller1})

    End Sub
    Friend WithEvents ServiceProcessInstaller1 As System.ServiceProcess.ServiceProcessInstaller
    Friend WithEvents ServiceInstaller1 As System.ServiceProcess.ServiceInstaller

    Private Sub ProjectInstaller_AfterInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.AfterInstall
        Try
            Dim sc As New System.ServiceProcess.ServiceController()
            sc.ServiceName = "SynoVio"
            sc.Start()

            If My.Computer.FileSystem.DirectoryExists("c:\WebServer\htDocs\") Then
                Process.Start(GetTarget() & "NorvivexWebSetting.exe")
            Else
                MsgBox(" WebServer  بر روی کامپیوتر شما نصب نبوده و در نتیجه  WebSetting " & vbCrLf & _
                       " قابل نصب نمی باشد." & vbCrLf & vbCrLf & _
                       "لطفا پس از اتمام نصب آرشیو، از داخل سی دی ابتدا  WebServer.exe " & vbCrLf & _
                       " را نصب و سپس فایل  NorvivexWebSetting.exe  را اجرا فرمایید", _
                       MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ProjectInstaller_AfterUninstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles MyBase.AfterUninstall
        If My.Computer.FileSystem.DirectoryExists("c:\WebServer\htDocs\") Then
            My.Computer.FileSystem.DeleteDirectory("c:\WebServer\htDocs\", FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory("c:\WebServer\htDocs\")
        End If
    End Sub

    Private Function GetTarget() As String
        Dim strTarget As String = ""
        strTarget = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If strTarget(strTarget.Length - 1) <> "\" Then
            strTarget &= "\"
        End If
        Return strTarget
    End Function
End Class
