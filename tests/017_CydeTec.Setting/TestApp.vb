Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The main client started as the login client hands over (clsHighlevel.Main with a user of
''' [User]), on its own STA thread with a message loop; tests run code on that thread with OnUi.
''' The NorvivexCo database is the one on the SQL Server stand-in.
''' </summary>
Public NotInheritable Class TestApp
    Public Shared ReadOnly Conn As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Private Shared s_main As CydeTec.frmClock
    Private Shared ReadOnly s_lock As New Object
    Public Shared AdminId As Integer

    Public Shared Sub Exec(ByVal sql As String, ByVal ParamArray p() As Object)
        Using c As New SqlConnection(Conn)
            c.Open()
            Using cm As New SqlCommand(sql, c)
                For i As Integer = 0 To p.Length - 1
                    cm.Parameters.AddWithValue("@p" & i, p(i))
                Next
                cm.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray p() As Object) As Object
        Using c As New SqlConnection(Conn)
            c.Open()
            Using cm As New SqlCommand(sql, c)
                For i As Integer = 0 To p.Length - 1
                    cm.Parameters.AddWithValue("@p" & i, p(i))
                Next
                Return cm.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Sub CreateIfMissing(ByVal sTable As String, ByVal sColumns As String)
        Exec("IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[" & sTable & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[" & sTable & "] (" & sColumns & ") ON [PRIMARY]")
    End Sub

    ''' <summary>The tables the settings form reads and writes, as 014 and 023 create them.</summary>
    Private Shared Sub Schema()
        Dim b As New SqlConnectionStringBuilder(Conn)
        b.InitialCatalog = "master"
        Using m As New SqlConnection(b.ConnectionString)
            m.Open()
            Using cm As New SqlCommand("IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]", m)
                cm.ExecuteNonQuery()
            End Using
        End Using
        CreateIfMissing("User", "[Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL, [bSync] [bit] NULL, [iLastLoginUpdate] [bigint] NULL, [chSysUserName] [nvarchar](50) NULL, [bLogUserActivit] [bit] NULL")
        For Each s As String In New String() {"[bSync] [bit] NULL", "[iLastLoginUpdate] [bigint] NULL", "[bLogUserActivit] [bit] NULL"}
            Try
                Exec("ALTER TABLE [dbo].[User] ADD " & s)
            Catch ex As SqlException
            End Try
        Next
        CreateIfMissing("tblSecurityObjects", "[iId] [int] IDENTITY(1,1) NOT NULL, [chProject] [nvarchar](50) NULL, [chObjectName] [nvarchar](100) NOT NULL, [iAccessMode] [int] NULL, [iUserId] [int] NULL, [iAccessLevel] [int] NULL, [iDate] [int] NULL, [iObjectId] [int] NULL, [chAdv] [ntext] NULL")
        CreateIfMissing("OfflineGeneralSetting", "[ID] [int] IDENTITY (1, 1) NOT NULL, [Version] [smallint] NOT NULL, [ModeUse] [smallint] NOT NULL, [ArchivePath] [nvarchar] (200) NOT NULL, [bCD] [bit] NOT NULL, [ArchiveSize] [bigint] NOT NULL, [LogFileOption] [smallint] NOT NULL, [WithAccess] [bit] NOT NULL, [WithPlayer] [bit] NOT NULL, [CodeMp3] [bit] NOT NULL, [LanguageSelection] [smallint] NOT NULL, [DeleteMinCall] [smallint] NOT NULL, [HasLog] [bit] NOT NULL, [BackUpTime] [int] NOT NULL, [MaxSqlRow] [bigint] NULL, [ServerName] [nvarchar] (50) NULL, [ServerIP] [nvarchar] (50) NULL, [UserName] [nvarchar] (50) NULL, [Password] [nvarchar] (50) NULL, [bUseIP] [bit] NULL, [bSaveGdate] [bit] NULL, [RecordDayCount] [int] NULL")
        If CInt(Scalar("SELECT COUNT(*) FROM OfflineGeneralSetting")) = 0 Then
            Exec("INSERT INTO OfflineGeneralSetting (Version, ModeUse, ArchivePath, bCD, ArchiveSize, LogFileOption, WithAccess, WithPlayer, CodeMp3, LanguageSelection, DeleteMinCall, HasLog, BackUpTime, MaxSqlRow) VALUES (1, 2, 'D:\Arc', 0, 100, 3, 1, 0, 1, 1, 5, 1, 0, 5000)")
        End If
        ' The column the records window's fax list reads (017's clsCreateTables adds it the same way).
        Try
            Exec("ALTER TABLE OfflineCallInfo Add IsFax [int] NULL")
        Catch ex As SqlException
        End Try
        CreateIfMissing("CallCenterGeneralSetting", "[ID] [int] IDENTITY (1, 1) NOT NULL, [PalseRate] [int] NULL, [TcpServerName] [nvarchar] (50) NULL, [IsActive] [int] NULL, [EnableAutoAdjust] [int] DEFAULT 1 NULL")
        If CInt(Scalar("SELECT COUNT(*) FROM CallCenterGeneralSetting")) = 0 Then
            Exec("INSERT INTO CallCenterGeneralSetting (PalseRate, TcpServerName, IsActive, EnableAutoAdjust) VALUES (0, '127.0.0.1', 1, 1)")
        End If
    End Sub

    ''' <summary>The signed-in administrator's main form, after the sign-in opened the records window.</summary>
    Public Shared ReadOnly Property Main() As CydeTec.frmClock
        Get
            SyncLock s_lock
                If s_main Is Nothing Then
                    Schema()
                    AdminId = 178000 + New Random().Next(999)
                    Exec("DELETE FROM [User] WHERE Id = @p0", AdminId)
                    Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'pwS', 2)", AdminId, "setting" & AdminId)
                    s_main = StartMain(AdminId, "pwS")
                    If s_main Is Nothing Then Throw New InvalidOperationException("the main window did not open")
                End If
                CydeTec.EnumMdl.g_main = s_main
                Return s_main
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Starts the program for user iId with its stored password, as the login client does (it sets
    ''' the security classes' connection string first); Nothing when the records window did not open.
    ''' </summary>
    Public Shared Function StartMain(ByVal iId As Integer, ByVal sPassword As String) As CydeTec.frmClock
        SelveRia.clsSQLConnection.sConnectionString = Conn
        Dim start As Func(Of CydeTec.frmClock) =
            Function()
                Try
                    CydeTec.EnumMdl.g_main = Nothing
                    Dim h As New CydeTec.clsHighlevel()
                    h.Main(Conn, "", iId, sPassword)
                    Dim until As Date = Now.AddSeconds(30)
                    While Now < until AndAlso Not (CydeTec.EnumMdl.g_main IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi.Visible)
                        Application.DoEvents()
                        Thread.Sleep(20)
                    End While
                    If CydeTec.EnumMdl.g_main IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi IsNot Nothing Then Return CydeTec.EnumMdl.g_main
                Catch ex As Exception
                    Console.Error.WriteLine("the program did not start: " & ex.ToString)
                End Try
                Return Nothing
            End Function
        ' A later start (a restart, another user) runs on the shared program's UI thread: Mono's
        ' WinForms keeps one X connection, so one UI thread is used.
        If s_main IsNot Nothing Then Return CType(s_main.Invoke(start), CydeTec.frmClock)
        Dim ready As New ManualResetEvent(False)
        Dim main As CydeTec.frmClock = Nothing
        Dim t As New Thread(
            Sub()
                main = start()
                ready.Set()
                If main IsNot Nothing Then Application.Run()
            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne(60000)
        Return main
    End Function

    ''' <summary>Closes a program started by StartMain and gives g_main back to the shared one.</summary>
    Public Shared Sub CloseMain(ByVal m As CydeTec.frmClock)
        If m Is Nothing Then Return
        m.Invoke(Sub()
                     m.m_mdi.Dispose()
                     m.Close()
                     If s_main IsNot Nothing Then CydeTec.EnumMdl.g_main = s_main
                 End Sub)
    End Sub

    ''' <summary>Closes the shared program at the end of the run, so the process ends cleanly.</summary>
    Public Shared Sub Shutdown()
        If s_main Is Nothing Then Return
        Try
            s_main.Invoke(Sub()
                              For Each o As Form In Application.OpenForms.Cast(Of Form).ToList
                                  If o IsNot s_main Then o.Dispose()
                              Next
                              s_main.Close()
                              Application.ExitThread()
                          End Sub)
        Catch ex As Exception
        End Try
        s_main = Nothing
    End Sub

    Public Shared Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Main.Invoke(f), T)
    End Function

    Public Shared Sub OnUi(ByVal a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Waits (off the UI thread) until the condition, checked on the UI thread, holds.</summary>
    Public Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal iSeconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(iSeconds)
        While Now < until
            If OnUi(cond) Then Return True
            Thread.Sleep(100)
        End While
        Return False
    End Function

    ''' <summary>A Friend control (or other member) of the form.</summary>
    Public Shared Function Member(Of T)(ByVal o As Object, ByVal sName As String) As T
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = o.GetType.GetProperty(sName, f)
        If p IsNot Nothing Then Return CType(p.GetValue(o, Nothing), T)
        Return CType(o.GetType.GetField(sName, f).GetValue(o), T)
    End Function

    ''' <summary>A user's click on a check box: it toggles the box and raises Click.</summary>
    Public Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The settings form opened with the records window's settings button, once its users list
    ''' and general settings were read.
    ''' </summary>
    Public Shared Function OpenSettings() As CydeTec.frmSetting
        OnUi(Sub()
                 Dim ts As ToolStripButton = Member(Of ToolStripButton)(Main.m_mdi, "btnSetting")
                 ts.PerformClick()
             End Sub)
        Dim f As CydeTec.frmSetting = OnUi(Function() Main.Settingform)
        WaitFor(Function() f.Visible AndAlso Not Member(Of ComponentModel.BackgroundWorker)(f, "bwUsers").IsBusy AndAlso
                    Member(Of TreeView)(f, "tvUser").Nodes.Count > 0 AndAlso Not Member(Of ComponentModel.BackgroundWorker)(f, "bw").IsBusy)
        Return f
    End Function
End Class

''' <summary>The shared program, closed after the last test of the collection.</summary>
Public NotInheritable Class AppFixture
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Shutdown()
    End Sub
End Class

<Xunit.CollectionDefinition("CydeTec settings")>
Public NotInheritable Class SettingsCollection
    Implements Xunit.ICollectionFixture(Of AppFixture)
End Class
