Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Test setup shared by the 002/012/019/020/021/025/027 tests: the NorvivexCo database on the SQL Server
''' stand-in (127.0.0.1,1433) with the tables these parts read, as 014's (and 024's) CREATE TABLE
''' code declares them.
''' </summary>
Public Module TestDb
    Public ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Private ReadOnly Tables As String()() = {
        New String() {"User", "[Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL, [bSync] [bit] NULL, [iLastLoginUpdate] [bigint] NULL, [chSysUserName] [nvarchar](50) NULL, [bLogUserActivit] [bit] NULL"},
        New String() {"tblSecurityObjects", "[iId] [int] IDENTITY(1,1) NOT NULL, [chProject] [nvarchar](50) NULL, [chObjectName] [nvarchar](100) NOT NULL, [iAccessMode] [int] NULL, [iUserId] [int] NULL, [iAccessLevel] [int] NULL, [iDate] [int] NULL, [iObjectId] [int] NULL, [chAdv] [ntext] NULL"},
        New String() {"OfflineGeneralSetting", "[ID] [int] IDENTITY (1, 1) NOT NULL, [Version] [smallint] NOT NULL, [ModeUse] [smallint] NOT NULL, [ArchivePath] [nvarchar] (200) NOT NULL, [bCD] [bit] NOT NULL, [ArchiveSize] [bigint] NOT NULL, [LogFileOption] [smallint] NOT NULL, [WithAccess] [bit] NOT NULL, [WithPlayer] [bit] NOT NULL, [CodeMp3] [bit] NOT NULL, [LanguageSelection] [smallint] NOT NULL, [DeleteMinCall] [smallint] NOT NULL, [HasLog] [bit] NOT NULL, [BackUpTime] [int] NOT NULL, [MaxSqlRow] [bigint] NULL, [ServerName] [nvarchar] (50) NULL, [ServerIP] [nvarchar] (50) NULL, [UserName] [nvarchar] (50) NULL, [Password] [nvarchar] (50) NULL, [bUseIP] [bit] NULL, [bSaveGdate] [bit] NULL, [RecordDayCount] [int] NULL"},
        New String() {"OfflineRecordServers", "[ServerID] [int] IDENTITY (1, 1) NOT NULL, [ServerName] [nvarchar] (50) NOT NULL, [ServerIP] [nvarchar] (50) NULL, [UserName] [nvarchar] (50) NOT NULL, [Password] [nvarchar] (50) NULL, [OfflineProcessShare] [int] NOT NULL, [IsActive] [smallint] NOT NULL, [iType] [smallint] NULL"},
        New String() {"tblCentralizerSetting", "[iId] [int] IDENTITY (1, 1) NOT NULL, [bArchiveTA] [bit] NULL, [bRecorderTA] [bit] NULL, [chOther] [ntext] NULL, [iPriority] [int] NULL"},
        New String() {"OfflineCard", "[CardID] [int] IDENTITY (1, 1) NOT NULL, [RecordServerID] [int] NOT NULL, [CardNum] [int] NOT NULL, [iActive] [int] NULL, [Name] [varchar] (100) NOT NULL"},
        New String() {"OfflineChannel", "[ChannelID] [int] IDENTITY (1, 1) NOT NULL, [RecordServerID] [int] NOT NULL, [CardID] [int] NOT NULL, [ChannelNum] [int] NOT NULL, [Name] [varchar] (100) NOT NULL, [CallCenterCo] [varchar] (50) NULL, [FaxDetection] [bit] NOT NULL, [FaxDecoding] [bit] NOT NULL, [OutputFileType] [int] NOT NULL, [MdcDetection] [bit] NOT NULL, [SilenceDetection] [bit] NOT NULL, [DeleteStars] [bit] NOT NULL, [SaveMode] [varchar] (50) NULL, [chComment] [varchar] (50) NULL"},
        New String() {"OfflineLocation", "[LocationID] [uniqueidentifier] NOT NULL, [DBFolderName] [varchar] (100) NOT NULL, [ArchiveFolderID] [int] NOT NULL, [ArchiveFolderName] [varchar] (100) NOT NULL, [RecordServerID] [int] NOT NULL, [CardNum] [int] NOT NULL, [ChannelNum] [int] NOT NULL, [iType] [int] NULL"},
        New String() {"OfflineCallInfo", "[CallID] [uniqueidentifier] NOT NULL, [Row] [int] IDENTITY (1, 1) NOT NULL, [RecordServerID] [int] NOT NULL, [CardID] [int] NOT NULL, [ChannelID] [int] NOT NULL, [LocationID] [uniqueidentifier] NOT NULL, [FileName] [nvarchar] (60) NOT NULL, [SaveType] [int] NOT NULL, [StartSaveDatePersian] [int] NOT NULL, [StartSaveDataGregorian] [int] NOT NULL, [StartSaveTime] [int] NOT NULL, [PersianStartSaveDateTime] [bigint] NOT NULL, [GregorianStartSaveDateTime] [bigint] NOT NULL, [WeekDay] [smallint] NOT NULL, [StartSaveMode] [smallint] NOT NULL, [EndSaveMode] [smallint] NOT NULL, [RingCount] [smallint] NULL, [Duration] [int] NOT NULL, [CallType] [int] NOT NULL, [FilesCount] [smallint] NOT NULL, [CallNumbers] [nvarchar] (50) NULL, [CallerID] [nvarchar] (50) NULL, [CallCenterSubscriber] [nvarchar] (50) NULL, [OfflineTone] [nvarchar] (50) NULL, [OfflineCid] [nvarchar] (50) NULL, [CallCenterTone] [nvarchar] (50) NULL, [CallCenterCid] [nvarchar] (50) NULL, [Mdc] [nvarchar] (50) NULL, [CallerIDType] [smallint] NOT NULL, [Played] [smallint] NOT NULL, [PlayLock] [smallint] NOT NULL, [CartablID] [int] NULL, [SecurityCartablID] [nvarchar] (50) NULL, [FaxID] [uniqueidentifier] NULL, [IsDeleted] [smallint] NOT NULL, [IsProcessed] [smallint] NULL, [IsArchived] [smallint] NOT NULL, [PalsNumber] [nvarchar] (50) NULL, [PRICallerID] [nvarchar] (50) NULL, [PRINumber] [nvarchar] (50) NULL, [PRISubscriber] [nvarchar] (50) NULL, [PhoneBookID] [int] NULL, [PhoneBookName] [nvarchar] (100) NULL, [PhoneBookPercent] [int] NULL, [Comment] [nvarchar] (500) NULL, [Refrence] [nvarchar] (50) NULL"},
        New String() {"tblPlayLog", "[iId] [bigint] IDENTITY(1,1) NOT NULL, [iCPId] [int] NULL, [chSystemUserName] [nvarchar](50) NOT NULL, [chUserName] [nvarchar](50) NULL, [iUserId] [int] NOT NULL, [chIP] [nvarchar](20) NOT NULL, [CallId] [uniqueidentifier] NOT NULL, [chDateP] [nvarchar](50) NOT NULL, [chDateG] [nvarchar](50) NOT NULL, [chTime] [nvarchar](50) NOT NULL, [bProfPlay] [bit] NULL, [iProjectCd] [int] NULL, [iType] [int] NULL, [chCommet] [nvarchar](500) NULL, [chComment] [nvarchar](500) NULL"},
        New String() {"tblIMS_CompanyPerson", "[iUserId] [int] NOT NULL, [iId] [int] NOT NULL, [chName] [nvarchar] (100) NOT NULL, [chPFName] [nvarchar] (100) NULL, [iCJobGroupCd] [int] NULL, [iCType] [int] NULL, [iCityCd] [int] NULL, [chFax] [nvarchar] (20) NULL, [chTel1] [nvarchar] (20) NULL, [chTel2] [nvarchar] (20) NULL, [chTel3] [nvarchar] (20) NULL, [chTel4] [nvarchar] (20) NULL, [chTel5] [nvarchar] (20) NULL, [chTel6] [nvarchar] (20) NULL, [chTel7] [nvarchar] (20) NULL, [chTel8] [nvarchar] (20) NULL, [chTel9] [nvarchar] (20) NULL, [chTel10] [nvarchar] (20) NULL, [chMobile] [nvarchar] (50) NULL, [chE_Mail] [nvarchar] (50) NULL, [chWeb_Page] [nvarchar] (50) NULL, [chPostalCode] [nvarchar] (50) NULL, [chAddress] [nvarchar] (255) NULL, [chNote] [nvarchar] (255) NULL, [iPJobTitleCd] [int] NULL, [bC] [bit] NULL, [iCId] [int] NULL, [bDelete] [bit] NULL DEFAULT (0), [iDate] [int] NULL, CONSTRAINT [PK_tblIMS_CompanyPerson] PRIMARY KEY CLUSTERED ( [iId] )"},
        New String() {"SecurityCartable", "[ID] [int] IDENTITY (1, 1) NOT NULL, [CartableName] [nvarchar] (50) NOT NULL, [CartableColor] [nvarchar] (20) NOT NULL, [DTMFCode] [nvarchar] (50) NULL, [Comment] [nvarchar] (70) NULL, [Editable] [tinyint] NOT NULL, [Virtual] [bit] NULL, [Path] [nvarchar](500) Null, [DelFiles] [bit] Null"},
        New String() {"OfflineBlackList", "[iId] [int] IDENTITY(1,1) NOT NULL, [iCartableId] [int] NOT NULL, [chNum] [nvarchar](50) NOT NULL, [chDes] [ntext] NULL, [iPercent] [int] NULL, [iUserId] [int] NOT NULL, [chLastEditTime] [nvarchar](50) NOT NULL, [chCreateTime] [nvarchar](50) NOT NULL"}}

    ' Columns that 014 adds by ALTER, and those that 022's shorter OfflineBlackList lacks.
    Private ReadOnly Alters As String() = {
        "ALTER TABLE [dbo].[tblSecurityObjects] ADD [chAdv] ntext NULL",
        "ALTER TABLE [dbo].[tblSecurityObjects] ADD [iObjectId] [int] NULL",
        "ALTER TABLE OfflineBlackList ADD iCartableId int NULL",
        "ALTER TABLE OfflineBlackList ADD iPercent int NULL"}

    Private m_bReady As Boolean = False

    ''' <summary>Creates the database and the tables once per test run; returns an open connection.</summary>
    Public Function Open() As SqlConnection
        If Not m_bReady Then
            Dim b As New SqlConnectionStringBuilder(ConnectionString)
            b.InitialCatalog = "master"
            Using m As New SqlConnection(b.ConnectionString)
                m.Open()
                Exec(m, "IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]")
            End Using
            Using c As New SqlConnection(ConnectionString)
                c.Open()
                For Each t As String() In Tables
                    Exec(c, "IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[" & t(0) & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[" & t(0) & "] (" & t(1) & ") ON [PRIMARY]")
                Next
                ' Columns a table made by another part's shorter CREATE lacks (014 adds them the same way).
                For Each sAlter As String In Alters
                    Try
                        Exec(c, sAlter)
                    Catch ex As SqlException
                    End Try
                Next
            End Using
            m_bReady = True
        End If
        Dim con As New SqlConnection(ConnectionString)
        con.Open()
        Return con
    End Function

    Public Function Exec(ByVal con As SqlConnection, ByVal sql As String, ParamArray args As Object()) As Integer
        Using cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i.ToString, args(i))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Sub Exec(ByVal sql As String, ParamArray args As Object())
        Using con As SqlConnection = Open()
            Exec(con, sql, args)
        End Using
    End Sub

    Public Function Scalar(ByVal sql As String, ParamArray args As Object()) As Object
        Using con As SqlConnection = Open(), cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i.ToString, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A new user id (and a unique name) for a test.</summary>
    Public Function NewUserId() As Integer
        Dim id As Integer = 100
        For Each o As Object In {Scalar("SELECT MAX(Id) FROM [User]"), Scalar("SELECT MAX(iUserId) FROM tblSecurityObjects")}
            If o IsNot Nothing AndAlso Not IsDBNull(o) Then id = Math.Max(id, CInt(o))
        Next
        Return id + 1
    End Function

    ''' <summary>Gives user iUser the access level iLevel on the security object sObject.</summary>
    Public Sub SetAccess(ByVal iUser As Integer, ByVal sObject As String, ByVal iLevel As Integer, Optional ByVal sAdv As String = Nothing)
        Exec("INSERT INTO tblSecurityObjects (chProject, chObjectName, iAccessMode, iUserId, iAccessLevel, iDate, chAdv) VALUES ('TelsacontactManager', @p0, 3, @p1, @p2, 0, @p3)",
             sObject, iUser, iLevel, If(CObj(sAdv), DBNull.Value))
    End Sub

    ''' <summary>Calls a form's own (private) event handler, as the control's event does.</summary>
    Public Sub Raise(ByVal target As Object, ByVal sHandler As String, ByVal sender As Object, ByVal e As EventArgs)
        target.GetType().GetMethod(sHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {sender, e})
    End Sub

    ''' <summary>A form's own control (the designer declares them Friend).</summary>
    Public Function Ctl(Of T)(ByVal target As Object, ByVal sName As String) As T
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = target.GetType().GetProperty(sName, f)
        If p IsNot Nothing Then Return CType(p.GetValue(target, Nothing), T)
        Return CType(target.GetType().GetField(sName, f).GetValue(target), T)
    End Function

    ''' <summary>The texts of the message boxes closed by CloseMessageBoxes.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private m_msgTimer As Timer
    ''' <summary>Closes (and records) every message box the code under test shows, as a user would.</summary>
    Public Sub CloseMessageBoxes()
        If m_msgTimer IsNot Nothing Then Return
        m_msgTimer = New Timer With {.Interval = 100}
        AddHandler m_msgTimer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            If f.GetType().Name.Contains("MessageBox") Then
                                                Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                Messages.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                                                f.Close()
                                            End If
                                        Next
                                    End Sub
        m_msgTimer.Start()
    End Sub

    ''' <summary>Lets the form's events and background workers run until done() or the timeout.</summary>
    Public Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal iSeconds As Integer = 20) As Boolean
        Dim t As DateTime = Now.AddSeconds(iSeconds)
        While Now < t
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(50)
        End While
        Return done()
    End Function

    ''' <summary>Adds one recorded call and returns its CallID.</summary>
    Public Function AddCall(Optional ByVal iChannelId As Integer = 1, Optional ByVal iDuration As Integer = 30, Optional ByVal iLock As Integer = 0, Optional ByVal sFileName As String = "rec") As String
        Dim g As String = Guid.NewGuid.ToString
        Using con As SqlConnection = Open()
            Exec(con, "INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, RingCount, Duration, CallType, FilesCount, CallerID, CallerIDType, Played, PlayLock, IsDeleted, IsArchived) " &
                      "VALUES (@p0, 1, 1, @p1, @p0, @p2, 1, 14030915, 20241205, 101500, 14030915101500, 20241205101500, 5, 1, 1, 2, @p3, 17, 1, '021555', 0, 0, @p4, 0, 0)",
                 g, iChannelId, sFileName, iDuration, iLock)
        End Using
        Return g
    End Function

    Private m_watcher As Threading.Thread

    ''' <summary>
    ''' Answers every message box Yes (OK) from a background thread for the rest of the run, as a user
    ''' confirming the dialogs' questions would.
    ''' </summary>
    Public Sub AnswerMessageBoxes()
        If m_watcher IsNot Nothing Then Return
        m_watcher = New Threading.Thread(Sub()
                                             While True
                                                 For Each o As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
                                                     If o.GetType().Name.Contains("MessageBox") Then
                                                         Dim box As Windows.Forms.Form = o
                                                         Try
                                                             box.BeginInvoke(New Windows.Forms.MethodInvoker(Sub() box.DialogResult = Windows.Forms.DialogResult.Yes))
                                                         Catch ex As Exception
                                                         End Try
                                                     End If
                                                 Next
                                                 Threading.Thread.Sleep(100)
                                             End While
                                         End Sub)
        m_watcher.IsBackground = True
        m_watcher.Start()
    End Sub

    ''' <summary>Sets the shared connection the parts use (027's clsSQLConnection).</summary>
    Public Sub UseDatabase(Optional ByVal iUserId As Integer = 1)
        Open().Close()
        SelveRia.clsSQLConnection.sConnectionString = ConnectionString
        SelveRia.clsSQLConnection.iUserId = iUserId
    End Sub
End Module
