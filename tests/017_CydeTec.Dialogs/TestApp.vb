Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The main client, started once for a test project as the login client hands over
''' (clsHighlevel.Main with a test user), on its own STA thread with a message loop. Tests run
''' code on that thread with OnUi. The NorvivexCo database is the one on the SQL Server stand-in.
''' Shared by the Dialogs and Setting test projects (CydeTec.Setting.Tests links this file).
''' </summary>
Public NotInheritable Class TestApp
    Public Shared ReadOnly Conn As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    ''' <summary>The monthly call table of 2020/06/10 (Persian 1399/03), which the tests fill.</summary>
    Public Const GregorianDate As Integer = 20200610
    Public Shared ReadOnly MonthTable As String = "OfflineCallInfo_" & MonthOf(GregorianDate)
    Public Shared ReadOnly RecDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_dialogs") & "/"
    Public Const ServerId As Integer = 917001, CardId As Integer = 917001, ChannelId As Integer = 917001
    Public Shared ReadOnly LocationId As String = "9c0d1a17-0000-4000-8000-000000917001"
    Public Const ArchiveServerKey As String = "5c8c059c-b815-4c0b-9fc2-8f2d67289dbb"

    Private Shared s_main As CydeTec.frmClock
    Private Shared ReadOnly s_lock As New Object
    Public Shared UserId As Integer

    ''' <summary>The signed-in administrator (the test user).</summary>
    Public Shared ReadOnly Property AdminId As Integer
        Get
            Return UserId
        End Get
    End Property

    Private Shared Function MonthOf(ByVal d As Integer) As String
        Dim p As New PersianCalendar
        Dim dt As New Date(d \ 10000, (d \ 100) Mod 100, d Mod 100)
        Return p.GetYear(dt).ToString & p.GetMonth(dt).ToString("00")
    End Function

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

    Private Shared Sub CreateIfMissing(ByVal sTable As String, ByVal sCreate As String)
        Exec("IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[" & sTable & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & sCreate)
    End Sub

    ''' <summary>The tables the dialogs and the settings form read and write, as 014, 017 and 023 create them.</summary>
    Private Shared Sub Schema()
        Dim b As New SqlConnectionStringBuilder(Conn)
        b.InitialCatalog = "master"
        Using m As New SqlConnection(b.ConnectionString)
            m.Open()
            Using cm As New SqlCommand("IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]", m)
                cm.ExecuteNonQuery()
            End Using
        End Using
        CreateIfMissing("User", "CREATE TABLE [dbo].[User] ([Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL, [bSync] [bit] NULL, [iLastLoginUpdate] [bigint] NULL, [chSysUserName] [nvarchar](50) NULL, [bLogUserActivit] [bit] NULL) ON [PRIMARY]")
        For Each s As String In New String() {"[bSync] [bit] NULL", "[iLastLoginUpdate] [bigint] NULL", "[bLogUserActivit] [bit] NULL"}
            Try
                Exec("ALTER TABLE [dbo].[User] ADD " & s)
            Catch ex As SqlException
            End Try
        Next
        CreateIfMissing("tblSecurityObjects", "CREATE TABLE [dbo].[tblSecurityObjects] ([iId] [int] IDENTITY(1,1) NOT NULL, [chProject] [nvarchar](50) NULL, [chObjectName] [nvarchar](100) NOT NULL, [iAccessMode] [int] NULL, [iUserId] [int] NULL, [iAccessLevel] [int] NULL, [iDate] [int] NULL, [iObjectId] [int] NULL, [chAdv] [ntext] NULL) ON [PRIMARY]")
        CreateIfMissing("OfflineGeneralSetting", "CREATE TABLE [dbo].[OfflineGeneralSetting] ([ID] [int] IDENTITY (1, 1) NOT NULL, [Version] [smallint] NOT NULL, [ModeUse] [smallint] NOT NULL, [ArchivePath] [nvarchar] (200) NOT NULL, [bCD] [bit] NOT NULL, [ArchiveSize] [bigint] NOT NULL, [LogFileOption] [smallint] NOT NULL, [WithAccess] [bit] NOT NULL, [WithPlayer] [bit] NOT NULL, [CodeMp3] [bit] NOT NULL, [LanguageSelection] [smallint] NOT NULL, [DeleteMinCall] [smallint] NOT NULL, [HasLog] [bit] NOT NULL, [BackUpTime] [int] NOT NULL, [MaxSqlRow] [bigint] NULL, [ServerName] [nvarchar] (50) NULL, [ServerIP] [nvarchar] (50) NULL, [UserName] [nvarchar] (50) NULL, [Password] [nvarchar] (50) NULL, [bUseIP] [bit] NULL, [bSaveGdate] [bit] NULL, [RecordDayCount] [int] NULL) ON [PRIMARY]")
        If CInt(Scalar("SELECT COUNT(*) FROM OfflineGeneralSetting")) = 0 Then
            Exec("INSERT INTO OfflineGeneralSetting (Version, ModeUse, ArchivePath, bCD, ArchiveSize, LogFileOption, WithAccess, WithPlayer, CodeMp3, LanguageSelection, DeleteMinCall, HasLog, BackUpTime, MaxSqlRow) VALUES (1, 2, 'D:\Arc', 0, 100, 3, 1, 0, 1, 1, 5, 1, 0, 5000)")
        End If
        ' The column the records window's fax list reads (017's clsCreateTables adds it the same way).
        Try
            Exec("ALTER TABLE OfflineCallInfo Add IsFax [int] NULL")
        Catch ex As SqlException
        End Try
        CreateIfMissing("CallCenterGeneralSetting", "CREATE TABLE [dbo].[CallCenterGeneralSetting] ([ID] [int] IDENTITY (1, 1) NOT NULL, [PalseRate] [int] NULL, [TcpServerName] [nvarchar] (50) NULL, [IsActive] [int] NULL, [EnableAutoAdjust] [int] DEFAULT 1 NULL) ON [PRIMARY]")
        If CInt(Scalar("SELECT COUNT(*) FROM CallCenterGeneralSetting")) = 0 Then
            Exec("INSERT INTO CallCenterGeneralSetting (PalseRate, TcpServerName, IsActive, EnableAutoAdjust) VALUES (0, '127.0.0.1', 1, 1)")
        End If
        CreateIfMissing("OfflineRecordServers", "CREATE TABLE [dbo].[OfflineRecordServers] ([ServerID] [int] NOT NULL, [ServerName] [nvarchar](50) NOT NULL, [ServerIP] [nvarchar](50) NULL, [UserName] [nvarchar](50) NOT NULL, [Password] [nvarchar](50) NULL, [OfflineProcessShare] [int] NOT NULL, [IsActive] [smallint] NOT NULL) ON [PRIMARY]")
        CreateIfMissing("OfflineCard", "CREATE TABLE [dbo].[OfflineCard] ([CardID] [int] NOT NULL, [RecordServerID] [int] NOT NULL, [CardNum] [int] NOT NULL, [iActive] [int] NULL, [Name] [nvarchar](100) NOT NULL) ON [PRIMARY]")
        CreateIfMissing("OfflineChannel", "CREATE TABLE [dbo].[OfflineChannel] ([ChannelID] [int] NOT NULL, [RecordServerID] [int] NOT NULL, [CardID] [int] NOT NULL, [ChannelNum] [int] NOT NULL, [Name] [nvarchar](100) NOT NULL, [CallCenterCo] [nvarchar](50) NULL, [FaxDetection] [bit] NOT NULL, [FaxDecoding] [bit] NOT NULL, [OutputFileType] [int] NOT NULL, [MdcDetection] [bit] NOT NULL, [SilenceDetection] [bit] NOT NULL, [DeleteStars] [bit] NOT NULL) ON [PRIMARY]")
        CreateIfMissing("NorvivexFrameWork", "CREATE TABLE [dbo].[NorvivexFrameWork] ( [TF_Id] [uniqueidentifier] NOT NULL , [Data] [nvarchar] (100) NULL ) ON [PRIMARY]")
        CreateIfMissing("TF_GeneralSetting", "CREATE TABLE [dbo].[TF_GeneralSetting] ( [TF_Id] [uniqueidentifier] NOT NULL , [TFPointer] [uniqueidentifier] NULL , [RecordIdPointer] [uniqueidentifier] NULL , [intValue] [int] NULL , [strValue] [nvarchar] (500) NULL , [Sequence] [int] NULL ) ON [PRIMARY]")
        CreateIfMissing("OfflinePath", "CREATE TABLE [dbo].[OfflinePath] ( [TF_Id] [uniqueidentifier] NOT NULL , [Path] [nvarchar] (260) NOT NULL , [Type] [int] NULL , [GeneralSettingPointer] [uniqueidentifier] NULL ) ON [PRIMARY]")
        CreateIfMissing("tblPlayLog", "CREATE TABLE [dbo].[tblPlayLog]( [iId] [bigint] IDENTITY(1,1) NOT NULL, [iCPId] [int] NULL, [chSystemUserName] [nvarchar](50) NOT NULL, [chUserName] [nvarchar](50) NULL, [iUserId] [int] NOT NULL, [chIP] [nvarchar](20) NOT NULL, [CallId] [uniqueidentifier] NOT NULL, [chDateP] [nvarchar](50) NOT NULL, [chDateG] [nvarchar](50) NOT NULL, [chTime] [nvarchar](50) NOT NULL, [bProfPlay] [bit] NULL, [iProjectCd] [int] NULL, [iType] [int] NULL, [chCommet] [nvarchar](500) NULL, [chComment] [nvarchar](500) NULL )")
        CreateIfMissing("CallCenterMessage", "CREATE TABLE [dbo].[CallCenterMessage] ( [MessageID] [int] IDENTITY (1, 1) NOT NULL , [RawMessage] [nvarchar] (200) NOT NULL , [Status] [int] NOT NULL , [ServerName] [nvarchar] (30) NOT NULL , [StartDate] [int] NULL , [StartTime] [int] NULL , [Ext] [nvarchar] (10) NULL , [Co] [nvarchar] (10) NULL , [Direction] [int] NULL , [CallNumber] [nvarchar] (30) NULL , [CallerID] [nvarchar] (30) NULL , [Ring] [int] NULL , [Duration] [int] NULL , [IsInternal] [bit] NULL , [IsTransfer] [bit] NULL , [IsNotAnswer] [bit] NULL , [IsDeleted] [bit] NULL , [PhoneBookId] [int] NULL , [PhoneBookName] [nvarchar] (50) NULL , [RelatedID] [int] NULL , [CallID] [uniqueidentifier] NULL , [Pals] [int] NULL , [Comment] [nvarchar] (100) NULL ) ON [PRIMARY]")
        Exec("DELETE FROM CallCenterMessage WHERE ServerName = 'Dialogs'")
        CreateIfMissing("tblCZ_CCTimeShift", "CREATE TABLE [tblCZ_CCTimeShift] ( [iId] [int] IDENTITY (1, 1) NOT NULL , [chCCTime] [nvarchar] (50) NULL , [chTVSTime] [nvarchar] (50) NULL , CONSTRAINT [PK_tblCZ_CCTimeShift] PRIMARY KEY CLUSTERED ( [iId] ) ON [PRIMARY] ) ON [PRIMARY]")
        ' The monthly copy of OfflineCallInfo (with the IsMark column clsCreateTables adds).
        Exec("IF EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[" & MonthTable & "]')) DROP TABLE [dbo].[" & MonthTable & "]")
        Exec("CREATE TABLE [dbo].[" & MonthTable & "] ([CallID] [uniqueidentifier] NOT NULL, [RecordServerID] [int] NOT NULL, [CardID] [int] NOT NULL, [ChannelID] [int] NOT NULL," &
             " [LocationID] [uniqueidentifier] NOT NULL, [FileName] [nvarchar] (60) NOT NULL, [SaveType] [int] NOT NULL, [StartSaveDatePersian] [int] NOT NULL," &
             " [StartSaveDataGregorian] [int] NOT NULL, [StartSaveTime] [int] NOT NULL, [PersianStartSaveDateTime] [bigint] NOT NULL, [GregorianStartSaveDateTime] [bigint] NOT NULL," &
             " [WeekDay] [smallint] NOT NULL, [StartSaveMode] [smallint] NOT NULL, [EndSaveMode] [smallint] NOT NULL, [RingCount] [smallint] NULL, [Duration] [int] NOT NULL," &
             " [CallType] [int] NOT NULL, [FilesCount] [smallint] NOT NULL, [CallNumbers] [nvarchar] (50) NULL, [CallerID] [nvarchar] (50) NULL, [CallCenterSubscriber] [nvarchar] (50) NULL," &
             " [OfflineTone] [nvarchar] (50) NULL, [OfflineCid] [nvarchar] (50) NULL, [CallCenterTone] [nvarchar] (50) NULL, [CallCenterCid] [nvarchar] (50) NULL, [Mdc] [nvarchar] (50) NULL," &
             " [CallerIDType] [smallint] NOT NULL, [Played] [smallint] NOT NULL, [PlayLock] [smallint] NOT NULL, [CartablID] [int] NULL, [SecurityCartablID] [nvarchar] (50) NULL," &
             " [FaxID] [uniqueidentifier] NULL, [IsDeleted] [smallint] NOT NULL, [IsProcessed] [smallint] NULL, [IsArchived] [smallint] NOT NULL, [PalsNumber] [nvarchar] (50) NULL," &
             " [PRICallerID] [nvarchar] (50) NULL, [PRINumber] [nvarchar] (50) NULL, [PRISubscriber] [nvarchar] (50) NULL, [PhoneBookID] [int] NULL, [PhoneBookName] [nvarchar] (100) NULL," &
             " [PhoneBookPercent] [int] NULL, [Comment] [nvarchar] (500) NULL, [Refrence] [nvarchar] (50) NULL, [IsMark] [int] NULL) ON [PRIMARY]")
        Exec("DELETE FROM OfflineChannel WHERE ChannelID = @p0", ChannelId)
        Exec("DELETE FROM OfflineCard WHERE CardID = @p0", CardId)
        Exec("DELETE FROM OfflineRecordServers WHERE ServerID = @p0", ServerId)
        Exec("INSERT INTO OfflineRecordServers (ServerID, ServerName, ServerIP, UserName, Password, OfflineProcessShare, IsActive) VALUES (@p0, 'LOCALHOST', '127.0.0.1', 'u', '', 0, 1)", ServerId)
        Exec("INSERT INTO OfflineCard (CardID, RecordServerID, CardNum, iActive, Name) VALUES (@p0, @p1, 1, 1, 'card')", CardId, ServerId)
        Exec("INSERT INTO OfflineChannel (ChannelID, RecordServerID, CardID, ChannelNum, Name, CallCenterCo, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, @p2, 1, 'line 1', '', 0, 0, 1, 0, 0, 0)", ChannelId, ServerId, CardId)
        Exec("DELETE FROM OfflinePath WHERE TF_Id = @p0", LocationId)
        Exec("INSERT INTO OfflinePath (TF_Id, Path, Type) VALUES (@p0, @p1, 0)", LocationId, RecDir)
        ' As on a new install, no archive server name that GetRealPath reads: the program adds its own as it starts.
        Exec("DELETE FROM TF_GeneralSetting WHERE TFPointer = @p0", ArchiveServerKey)
        Exec("DELETE FROM NorvivexFrameWork WHERE TF_Id = @p0", ArchiveServerKey)
        IO.Directory.CreateDirectory(RecDir)
    End Sub

    ''' <summary>One recording of the test month (or of iDate in sTable): an incoming call on the test channel.</summary>
    Public Shared Function AddRecording(ByVal iTime As Integer, ByVal iDuration As Integer, ByVal sCallerId As String, Optional ByVal sTable As String = Nothing, Optional ByVal iDate As Integer = GregorianDate) As String
        Dim id As String = Guid.NewGuid.ToString
        Dim sFile As String = "rec" & iTime.ToString
        Exec("INSERT INTO [" & If(sTable, MonthTable) & "] (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian," &
             " StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, RingCount, Duration, CallType, FilesCount, CallNumbers," &
             " CallerID, CallerIDType, Played, PlayLock, IsDeleted, IsArchived) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, 13990321, @p6, @p7, @p8, @p9, 3, 0, 0, 1, @p10, 17, 1, '', @p11, 0, 0, 0, 0, 0)",
             id, ServerId, CardId, ChannelId, LocationId, sFile, iDate, iTime, 13990321000000L + iTime, CLng(iDate) * 1000000L + iTime, iDuration, sCallerId)
        IO.File.WriteAllBytes(RecDir & sFile & ".WAV", New Byte(43) {})
        Return id
    End Function

    ''' <summary>The main form of the test user (an administrator), after the sign-in opened the records window.</summary>
    Public Shared ReadOnly Property Main() As CydeTec.frmClock
        Get
            SyncLock s_lock
                If s_main Is Nothing Then Start()
                CydeTec.EnumMdl.g_main = s_main
                Return s_main
            End SyncLock
        End Get
    End Property

    Private Shared Sub Start()
        Schema()
        UserId = 178000 + New Random().Next(1999)
        Exec("DELETE FROM [User] WHERE Id = @p0", UserId)
        Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'pwS', 2)", UserId, "setting" & UserId)
        s_main = StartMain(UserId, "pwS")
        If s_main Is Nothing Then Throw New InvalidOperationException("the main window did not open: " & s_error)
    End Sub

    Private Shared s_error As String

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
                    s_error = ex.ToString
                    Console.Error.WriteLine("the program did not start: " & s_error)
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
        SyncLock s_lock
            If s_main Is Nothing Then Return
            Try
                s_main.Invoke(New Action(Sub()
                                             s_main.m_mdi.Dispose()
                                             For Each o As Form In Application.OpenForms.Cast(Of Form).ToList
                                                 If o IsNot s_main Then o.Dispose()
                                             Next
                                             s_main.Close()
                                             Application.ExitThread()
                                         End Sub))
            Catch ex As Exception
            End Try
            s_main = Nothing
        End SyncLock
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

''' <summary>Closes the main client after the last test of the collection, as the user would.</summary>
Public Class MainClient
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Shutdown()
    End Sub
End Class

<Xunit.CollectionDefinition("CydeTec main client")>
Public Class MainClientCollection
    Implements Xunit.ICollectionFixture(Of MainClient)
End Class
