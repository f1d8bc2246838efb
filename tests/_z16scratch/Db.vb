Imports System.Data.SqlClient

''' <summary>The test rows of the recorder tree in NorvivexCo (the SQL Server stand-in), and the
''' main form built from them as the program builds it.</summary>
Public Module Db
    Public Const Conn As String = "Data Source=127.0.0.1;Initial Catalog=NorvivexCo;User ID=sa;Password=NorvivexSa2026"

    Public Function Exec(ByVal sql As String, ParamArray args() As Object) As Object
        Using cn As New SqlConnection(Conn)
            cn.Open()
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The three tables as the archive server (014) creates them, where no service made them yet.</summary>
    Public Sub EnsureTables()
        For Each t In {"OfflineRecordServers", "OfflineCard", "OfflineChannel"}
            Try
                Exec("SELECT COUNT(*) FROM " & t)
            Catch ex As Exception
                CreateTable(t)
            End Try
        Next
    End Sub

    Private Sub CreateTable(ByVal t As String)
        If t = "OfflineRecordServers" Then Exec("CREATE TABLE [dbo].[OfflineRecordServers] ([ServerID] [int] IDENTITY (1, 1) NOT NULL, [ServerName] [nvarchar] (50) NOT NULL, [ServerIP] [nvarchar] (50) NULL, [UserName] [nvarchar] (50) NOT NULL, [Password] [nvarchar] (50) NULL, [OfflineProcessShare] [int] NOT NULL, [IsActive] [smallint] NOT NULL, [iType] [smallint] NULL, [iConnectionType] [smallint] NULL, [NORDAREXPath] [nvarchar] (256) NULL)")
        If t = "OfflineCard" Then Exec("CREATE TABLE [dbo].[OfflineCard] ([CardID] [int] IDENTITY (1, 1) NOT NULL, [RecordServerID] [int] NOT NULL, [CardNum] [int] NOT NULL, [iActive] [int] NULL, [Name] [varchar] (100) NOT NULL)")
        If t = "OfflineChannel" Then Exec("CREATE TABLE [dbo].[OfflineChannel] ([ChannelID] [int] IDENTITY (1, 1) NOT NULL, [RecordServerID] [int] NOT NULL, [CardID] [int] NOT NULL, [ChannelNum] [int] NOT NULL, [Name] [varchar] (100) NOT NULL, [CallCenterCo] [varchar] (50) NULL, [FaxDetection] [bit] NOT NULL, [FaxDecoding] [bit] NOT NULL, [OutputFileType] [int] NOT NULL, [MdcDetection] [bit] NOT NULL, [SilenceDetection] [bit] NOT NULL, [DeleteStars] [bit] NOT NULL, [SaveMode] [varchar] (50) NULL, [chComment] [varchar] (50) NULL)")
    End Sub

    Public Function AddRecorder(ByVal name As String, ByVal isActive As Integer) As Integer
        Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, Password, OfflineProcessShare, IsActive, NORDAREXPath) VALUES (@p0, 'u', 'p', 0, @p1, 'C:\rec')", name, isActive)
        Return CInt(Exec("SELECT MAX(ServerID) FROM OfflineRecordServers WHERE ServerName = @p0", name))
    End Function

    Public Function AddCard(ByVal serverId As Integer, ByVal cardNum As Integer) As Integer
        Exec("INSERT INTO OfflineCard (RecordServerID, CardNum, iActive, Name) VALUES (@p0, @p1, 1, 'Card')", serverId, cardNum)
        Return CInt(Exec("SELECT MAX(CardID) FROM OfflineCard WHERE RecordServerID = @p0", serverId))
    End Function

    Private ReadOnly m_rnd As New Random

    ''' <summary>A channel row with an id under 10000 (the program takes ids above 10000 for its
    ''' signalling-channel rows), whatever ids the shared database has handed out.</summary>
    Public Function AddChannel(ByVal serverId As Integer, ByVal cardId As Integer, ByVal num As Integer, ByVal name As String) As Integer
        Dim id As Integer = m_rnd.Next(2000, 9000)
        Do While CInt(Exec("SELECT COUNT(*) FROM OfflineChannel WHERE ChannelID = @p0", id)) > 0
            id += 1
        Loop
        Exec("INSERT INTO OfflineChannel (ChannelID, RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, @p2, @p3, @p4, 0, 0, 2, 0, 0, 0)", id, serverId, cardId, num, name)
        Return id
    End Function

    Public Sub DeleteRecorder(ByVal serverId As Integer)
        Exec("DELETE FROM OfflineChannel WHERE RecordServerID = @p0", serverId)
        Exec("DELETE FROM OfflineCard WHERE RecordServerID = @p0", serverId)
        Exec("DELETE FROM OfflineRecordServers WHERE ServerID = @p0", serverId)
    End Sub

    Public Function Unique(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
    End Function

    ''' <summary>Calls a handler (or other member) the form keeps private.</summary>
    Public Function CallPrivate(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return o.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>A field or a control (a WithEvents property) the form or control keeps to itself.</summary>
    Public Function GetPrivate(ByVal o As Object, ByVal name As String) As Object
        Dim fl = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim pi = o.GetType.GetProperty(name, fl)
        If pi IsNot Nothing Then Return pi.GetValue(o, Nothing)
        Return o.GetType.GetField(name, fl).GetValue(o)
    End Function

    Public Sub SetPrivate(ByVal o As Object, ByVal name As String, ByVal value As Object)
        o.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(o, value)
    End Sub

    ''' <summary>
    ''' The main form with its tree loaded from the database, as its Load does (init, then the
    ''' loader worker's DoWork and RunWorkerCompleted), run here on the test's thread; the
    ''' service-restart question is answered "not now" so that no dialog waits.
    ''' </summary>
    Public Function LoadMain() As ZalroLix.frmMain
        ObneTorClient.modMain.LoadSetting()
        ObneTorClient.modMain.g_nAnswerTimeOut = 200
        Dim f As New ZalroLix.frmMain
        f.CreateControl()
        Dim h = f.Handle
        CallPrivate(f, "InitColors")
        f.InitComboBox()
        ZalroLix.Globals.g_main = f
        GetPrivate(f, "UcObneTorClient1").prt = f
        SetPrivate(f, "m_bOfflineRestartIgnore", True)
        SetPrivate(f, "m_bArchiveRestartIgnore", True)
        Reload(f)
        Return f
    End Function

    Public Sub Reload(ByVal f As ZalroLix.frmMain)
        CallPrivate(f, "bw_DoWork", Nothing, Nothing)
        CallPrivate(f, "bw_RunWorkerCompleted", Nothing, Nothing)
    End Sub

    Public Function Recorders(ByVal f As ZalroLix.frmMain) As ZalroLix.CRecorders
        Return CType(GetPrivate(f, "arRecorder"), ZalroLix.CRecorders)
    End Function

    ''' <summary>The tree's channel row of a channel id, Nothing when the tree doesn't show it.</summary>
    Public Function FindChannel(ByVal f As ZalroLix.frmMain, ByVal recorder As String, ByVal cardNum As Integer, ByVal channelId As Integer) As ZalroLix.Channel
        Dim rs = Recorders(f)
        If Not rs.Contains(recorder.ToUpper) Then Return Nothing
        Dim card = rs(recorder.ToUpper).FindCard(cardNum.ToString)
        If card Is Nothing OrElse Not card.arChannels.Contains(channelId.ToString) Then Return Nothing
        Return card.arChannels(channelId.ToString)
    End Function
End Module
