Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Threading
Imports Xunit

''' <summary>
''' The advanced search window (frmSearch) of the main client, driven as the user does: the program
''' starts as the login client hands over (clsHighlevel.Main), the search opens from the records
''' window's button, and its results show in the records window's search tab. Uses the NorvivexCo
''' database on the SQL Server stand-in (127.0.0.1,1433); each test puts its own calls in and takes
''' them out again.
''' </summary>
Public Class SearchTests
    Implements IDisposable
    Private Shared ReadOnly Conn As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Private ReadOnly m_tag As String = New Random().Next(100000, 999999).ToString
    Private m_userId As Integer
    Private m_serverId As Integer
    Private m_cardId As Integer
    Private m_channelId As Integer
    Private ReadOnly m_location As Guid = Guid.NewGuid
    Private Shared ReadOnly s_work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private Shared s_ui As Thread

#Region "Database"
    Private Shared Sub Exec(ByVal c As SqlConnection, ByVal sql As String, ByVal ParamArray p() As Object)
        Using cm As New SqlCommand(sql, c)
            For i As Integer = 0 To p.Length - 1
                cm.Parameters.AddWithValue("@p" & i, p(i))
            Next
            cm.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Scalar(ByVal c As SqlConnection, ByVal sql As String, ByVal ParamArray p() As Object) As Object
        Using cm As New SqlCommand(sql, c)
            For i As Integer = 0 To p.Length - 1
                cm.Parameters.AddWithValue("@p" & i, p(i))
            Next
            Return cm.ExecuteScalar()
        End Using
    End Function

    Private Shared Sub TryExec(ByVal c As SqlConnection, ByVal sql As String)
        Try
            Exec(c, sql)
        Catch ex As SqlException
        End Try
    End Sub

    ''' <summary>A user, and a recorder server with one card and one channel whose calls the lists join.</summary>
    Public Sub New()
        Dim b As New SqlConnectionStringBuilder(Conn) With {.InitialCatalog = "master"}
        Using m As New SqlConnection(b.ConnectionString)
            m.Open()
            Exec(m, "IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]")
        End Using
        m_userId = 171000 + CInt(m_tag) Mod 9999
        Using c As New SqlConnection(Conn)
            c.Open()
            ' The list query joins OfflinePath and reads IsMark (as clsCreateTables makes them).
            Exec(c, "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[OfflinePath]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[OfflinePath] ( [TF_Id] [uniqueidentifier] NOT NULL , [Path] [nvarchar] (260) NOT NULL , [Type] [int] NULL , [GeneralSettingPointer] [uniqueidentifier] NULL ) ON [PRIMARY] ")
            TryExec(c, "ALTER TABLE OfflineCallInfo Add IsMark [int] NULL ")
            ' The call-center messages, as 023 creates their table.
            Exec(c, "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[CallCenterMessage]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[CallCenterMessage] ( [MessageID] [int] IDENTITY (1, 1) NOT NULL , [RawMessage] [nvarchar] (200) NOT NULL , [Status] [int] NOT NULL , [ServerName] [nvarchar] (30) NOT NULL , [StartDate] [int] NULL , [StartTime] [int] NULL , [Ext] [nvarchar] (10) NULL , [Co] [nvarchar] (10) NULL , [Direction] [int] NULL , [CallNumber] [nvarchar] (30) NULL , [CallerID] [nvarchar] (30) NULL , [Ring] [int] NULL , [Duration] [int] NULL , [IsInternal] [bit] NULL , [IsTransfer] [bit] NULL , [IsNotAnswer] [bit] NULL , [IsDeleted] [bit] NULL , [PhoneBookId] [int] NULL , [PhoneBookName] [nvarchar] (50) NULL , [RelatedID] [int] NULL , [CallID] [uniqueidentifier] NULL , [Pals] [int] NULL , [Comment] [nvarchar] (100) NULL ) ON [PRIMARY]")
            Exec(c, "DELETE FROM [User] WHERE Id = @p0", m_userId)
            Exec(c, "INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, @p2, 2)", m_userId, "search" & m_tag, "pw")
            Exec(c, "INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'u', 0, 1)", "SRCH" & m_tag)
            m_serverId = CInt(Scalar(c, "SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", "SRCH" & m_tag))
            Exec(c, "INSERT INTO OfflineCard (RecordServerID, CardNum, iActive, Name) VALUES (@p0, 1, 1, @p1)", m_serverId, "Card" & m_tag)
            m_cardId = CInt(Scalar(c, "SELECT CardID FROM OfflineCard WHERE RecordServerID = @p0", m_serverId))
            Exec(c, "INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, 1, @p2, 0, 0, 0, 0, 0, 0)", m_serverId, m_cardId, "Line" & m_tag)
            m_channelId = CInt(Scalar(c, "SELECT ChannelID FROM OfflineChannel WHERE CardID = @p0", m_cardId))
            Exec(c, "INSERT INTO OfflinePath (TF_Id, Path) VALUES (@p0, 'C:\rec\')", m_location)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "DELETE FROM OfflineCallInfo WHERE RecordServerID = @p0", m_serverId)
            Exec(c, "DELETE FROM CallCenterMessage WHERE ServerName = @p0", "SRCH" & m_tag)
            Exec(c, "DELETE FROM OfflineChannel WHERE RecordServerID = @p0", m_serverId)
            Exec(c, "DELETE FROM OfflineCard WHERE RecordServerID = @p0", m_serverId)
            Exec(c, "DELETE FROM OfflineRecordServers WHERE ServerID = @p0", m_serverId)
            Exec(c, "DELETE FROM OfflinePath WHERE TF_Id = @p0", m_location)
            Exec(c, "DELETE FROM tblIMS_CompanyPerson WHERE chName = @p0", "Co" & m_tag)
            Exec(c, "DELETE FROM [User] WHERE Id = @p0", m_userId)
        End Using
    End Sub

    ''' <summary>A recorded call of the test channel: callType 17 incoming, 32 outgoing, 16 missed.</summary>
    Private Function AddCall(ByVal sNumber As String, ByVal iDate As Integer, ByVal iCallType As Integer) As Guid
        Dim id As Guid = Guid.NewGuid
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, RingCount, Duration, CallType, FilesCount, CallNumbers, CallerIDType, Played, PlayLock, IsDeleted, IsArchived) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, 14091015, @p6, 101500, 14091015101500, @p7, 1, 1, 1, 2, 40, @p8, 1, @p9, 0, 0, 0, 0, 0)",
                 id, m_serverId, m_cardId, m_channelId, m_location, id.ToString("N"), iDate, CLng(iDate) * 1000000 + 101500, iCallType, sNumber)
        End Using
        Return id
    End Function

    ''' <summary>A call-center message: direction 0 incoming, 1 outgoing.</summary>
    Private Function AddMessage(ByVal sNumber As String, ByVal iDate As Integer, ByVal iDirection As Integer) As Integer
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "INSERT INTO CallCenterMessage (RawMessage, Status, ServerName, StartDate, StartTime, Ext, Co, Direction, CallNumber, Ring, Duration, IsInternal, IsTransfer, IsNotAnswer, IsDeleted) " &
                 "VALUES (@p0, 1, @p1, @p2, 101500, '201', '01', @p3, @p4, 1, 30, 0, 0, 0, 0)", "raw " & sNumber, "SRCH" & m_tag, iDate, iDirection, sNumber)
            Return CInt(Scalar(c, "SELECT MAX(MessageID) FROM CallCenterMessage WHERE ServerName = @p0", "SRCH" & m_tag))
        End Using
    End Function
#End Region

#Region "Program"
    ''' <summary>Starts the program for the test user, runs the steps on its window thread, and closes it.</summary>
    Private Sub InProgram(ByVal steps As Action(Of CydeTec.mdiRecordsList))
        Dim sError As String = Nothing
        Dim bEnded As New ManualResetEvent(False)
        s_work.Add(
            Sub()
                Try
                    Dim h As New CydeTec.clsHighlevel()
                    h.Main(Conn, "", m_userId, "pw")
                    WaitFor(Function() CydeTec.EnumMdl.g_main IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi.Visible)
                    Dim main As CydeTec.frmClock = CydeTec.EnumMdl.g_main
                    Try
                        steps(main.m_mdi)
                    Finally
                        ' Workers still running after the close would report to the next test's main form.
                        WaitFor(Function() Idle(main.m_mdi.Records) AndAlso Idle(main.m_mdi.AdvancedSearchForm))
                        main.m_mdi.AdvancedSearchForm.Hide()
                        main.m_mdi.Dispose()
                        main.Close()
                    End Try
                Catch ex As Exception
                    sError = ex.ToString
                Finally
                    bEnded.Set()
                End Try
            End Sub)
        If s_ui Is Nothing Then
            ' One window thread for all the tests: Mono's forms keep the first window thread's
            ' synchronization context, so the workers of later threads would never complete.
            s_ui = New Thread(
                Sub()
                    For Each a As Action In s_work.GetConsumingEnumerable()
                        a()
                    Next
                End Sub)
            s_ui.IsBackground = True
            s_ui.SetApartmentState(ApartmentState.STA)
            s_ui.Start()
        End If
        Dim bDone As Boolean = bEnded.WaitOne(90000)
        Assert.True(bDone, "the program did not end (a message box may be waiting)")
        Assert.True(sError Is Nothing, sError)
    End Sub

    ''' <summary>Runs the window thread's message loop, as the program's own loop does, until cond holds or 20 s pass.</summary>
    Private Shared Sub WaitFor(ByVal cond As Func(Of Boolean))
        If cond() Then Return
        Dim until As Date = Now.AddSeconds(20)
        Dim main As CydeTec.frmClock = CydeTec.EnumMdl.g_main
        Dim target As Control = If(main Is Nothing, Nothing, If(CType(main.m_mdi, Control), main))
        If target Is Nothing OrElse Not target.IsHandleCreated Then
            While Now < until AndAlso Not cond()
                Application.DoEvents()
                Thread.Sleep(20)
            End While
            Return
        End If
        ' The check runs on the window thread, asked for every 50 ms from the thread pool.
        Dim ctx As New ApplicationContext
        Dim sync As SynchronizationContext = SynchronizationContext.Current
        Dim bDone As Boolean = False
        Using tm As New System.Threading.Timer(
            Sub(o)
                Try
                    target.BeginInvoke(New MethodInvoker(
                        Sub()
                            If Not bDone AndAlso (cond() OrElse Now > until) Then
                                bDone = True
                                ctx.ExitThread()
                            End If
                        End Sub))
                Catch ex As Exception
                End Try
            End Sub, Nothing, 50, 50)
            Application.Run(ctx)
        End Using
        ' Mono's nested loop leaves a plain context behind, and the program's workers started
        ' after it would report on the thread pool instead of this window thread.
        SynchronizationContext.SetSynchronizationContext(sync)
    End Sub

    ''' <summary>None of the form's background workers runs.</summary>
    Private Shared Function Idle(ByVal o As Object) As Boolean
        Return o.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            Where(Function(fi) fi.FieldType Is GetType(System.ComponentModel.BackgroundWorker)).
            All(Function(fi) fi.GetValue(o) Is Nothing OrElse Not CType(fi.GetValue(o), System.ComponentModel.BackgroundWorker).IsBusy)
    End Function

    ''' <summary>A Friend control (or other member) of a form of the program.</summary>
    Private Shared Function F(Of T)(ByVal o As Object, ByVal sName As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p As PropertyInfo = o.GetType.GetProperty(sName, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(o, Nothing), T)
        Return CType(o.GetType.GetField(sName, flags).GetValue(o), T)
    End Function

    ''' <summary>What a click of the user does: the control's own OnClick (check boxes toggle first).</summary>
    Private Shared Sub UserClick(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Sub PressEnter(ByVal c As Control)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>Opens the advanced search from the records window's button.</summary>
    Private Shared Function OpenSearch(ByVal mdi As CydeTec.mdiRecordsList) As CydeTec.frmSearch
        UserClick(F(Of Button)(mdi, "btnAdvSearch"))
        Dim s As CydeTec.frmSearch = mdi.AdvancedSearchForm
        WaitFor(Function() s.Visible)
        Assert.True(s.Visible, "the advanced search did not open")
        Return s
    End Function

    Private Shared Sub ShowPage(ByVal s As CydeTec.frmSearch, ByVal sPage As String)
        F(Of TabControl)(s, "tbSearch").SelectedTab = F(Of TabPage)(s, sPage)
    End Sub

    ''' <summary>Sets the Gregorian page: the date range, outgoing calls only and the number.</summary>
    Private Shared Sub FillGregorian(ByVal s As CydeTec.frmSearch, ByVal sNumber As String)
        ShowPage(s, "tbGR")
        F(Of RadioButton)(s, "rbGG").Checked = True
        F(Of DateTimePicker)(s, "dGGDFrom").Value = New Date(2031, 1, 1)
        F(Of DateTimePicker)(s, "dGGDTo").Value = New Date(2031, 1, 31)
        UserClick(F(Of CheckBox)(s, "chkGAll"))
        UserClick(F(Of CheckBox)(s, "chkGOutComming"))
        F(Of TextBox)(s, "txtGPhoneNumber").Text = sNumber
    End Sub

    ''' <summary>Waits for the records search and returns the CallIds its tab shows.</summary>
    Private Shared Function SearchResult(ByVal mdi As CydeTec.mdiRecordsList) As List(Of String)
        Dim r As CydeTec.frmRecords = mdi.Records
        WaitFor(Function() r.m_arSearch IsNot Nothing AndAlso Not F(Of System.ComponentModel.BackgroundWorker)(r, "bwSearch").IsBusy)
        Assert.NotNull(r.m_arSearch)
        Assert.Same(F(Of TabPage)(r, "tbSearchResult"), F(Of TabControl)(r, "tcMain").SelectedTab)
        Dim dgv As DataGridView = F(Of DataGridView)(r, "dgvSearch")
        Assert.True(dgv.Visible)
        Assert.Equal(r.m_arSearch.Length, dgv.RowCount)
        Return r.m_arSearch.Select(Function(row) row("CallId").ToString.ToLower).ToList
    End Function
#End Region

    <Fact>
    Public Sub SearchByDateDirectionAndNumber_ShowsTheMatchingCallsInTheSearchTab()
        Dim sNumber As String = "0215" & m_tag
        Dim idHit As Guid = AddCall(sNumber, 20310105, 32)
        AddCall(sNumber, 20310106, 17)
        AddCall(sNumber, 20310301, 32)
        AddCall("0219" & m_tag, 20310107, 32)
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                FillGregorian(s, sNumber)
                mdi.Records.m_arSearch = Nothing
                F(Of Button)(s, "btnGSearch").PerformClick()
                Assert.Equal(New String() {idHit.ToString}, SearchResult(mdi).ToArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub SearchWithNoMatch_ShowsAnEmptyList()
        AddCall("0215" & m_tag, 20310105, 32)
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                FillGregorian(s, "0888" & m_tag)
                mdi.Records.m_arSearch = Nothing
                F(Of Button)(s, "btnGSearch").PerformClick()
                Assert.Empty(SearchResult(mdi))
            End Sub)
    End Sub

    <Fact>
    Public Sub EnterInAField_RunsTheSearchOfItsPage()
        Dim sNumber As String = "0215" & m_tag
        Dim idHit As Guid = AddCall(sNumber, 20310105, 32)
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                FillGregorian(s, sNumber)
                mdi.Records.m_arSearch = Nothing
                PressEnter(F(Of NumericUpDown)(s, "nudGDurationFrom"))
                Assert.Equal(New String() {idHit.ToString}, SearchResult(mdi).ToArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub CallCenterSearch_ShowsTheMatchingMessagesInTheSearchTab()
        Dim sNumber As String = "0912" & m_tag
        Dim idHit As Integer = AddMessage(sNumber, 20310105, 1)
        AddMessage(sNumber, 20310105, 0)
        AddMessage(sNumber, 20310302, 1)
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                ShowPage(s, "tbGCC")
                Dim dFrom As DateTimePicker = F(Of DateTimePicker)(s, "dCCGDFrom")
                Dim dTo As DateTimePicker = F(Of DateTimePicker)(s, "dCCGDTo")
                dFrom.Value = New Date(2031, 1, 1) : dFrom.Checked = True
                dTo.Value = New Date(2031, 1, 31) : dTo.Checked = True
                For Each sName As String In New String() {"chkCCGAll", "chkCCGInComming", "chkCCGMissed", "chkCCGInternal", "chkCCGTransfered"}
                    F(Of CheckBox)(s, sName).Checked = False
                Next
                F(Of TextBox)(s, "txtCCGPhoneNumber").Text = sNumber
                Dim r As CydeTec.frmRecords = mdi.Records
                r.m_arSearchCC = Nothing
                F(Of Button)(s, "btnCCGSearch").PerformClick()
                WaitFor(Function() r.m_arSearchCC IsNot Nothing)
                Assert.NotNull(r.m_arSearchCC)
                Assert.Equal(New Integer() {idHit}, r.m_arSearchCC.Select(Function(row) CInt(row("MessageID"))).ToArray)
                Assert.True(F(Of DataGridView)(r, "dgvSearchCC").Visible)
                Assert.Equal(1, F(Of DataGridView)(r, "dgvSearchCC").RowCount)
            End Sub)
    End Sub

    <Fact>
    Public Sub CheckBoxes_SetTheirGroups()
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                ShowPage(s, "tbGR")
                Dim chkAll As CheckBox = F(Of CheckBox)(s, "chkGAll")
                UserClick(chkAll)
                Assert.False(F(Of CheckBox)(s, "chkGInComming").Checked Or F(Of CheckBox)(s, "chkGOutComming").Checked Or F(Of CheckBox)(s, "chkGMissed").Checked)
                UserClick(F(Of CheckBox)(s, "chkGInComming"))
                UserClick(F(Of CheckBox)(s, "chkGOutComming"))
                Assert.False(chkAll.Checked)
                UserClick(F(Of CheckBox)(s, "chkGMissed"))
                Assert.True(chkAll.Checked)
                ' Only cartables opens the cartable list and drops "no cartable".
                UserClick(F(Of CheckBox)(s, "chkGNoCartables"))
                UserClick(F(Of CheckBox)(s, "chkGOnlyCartables"))
                Assert.True(F(Of ListView)(s, "lvGCartables").Enabled)
                Assert.False(F(Of CheckBox)(s, "chkGNoCartables").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub Workers_FillTheCardsTreeTheContactsAndTheUsers()
        AddCall("0215" & m_tag, 20310105, 32)
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "INSERT INTO tblIMS_CompanyPerson (iUserId, iId, chName, bC, bDelete) VALUES (@p0, @p1, @p2, 1, 0)", m_userId, m_userId, "Co" & m_tag)
        End Using
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                Dim tv As TreeView = F(Of TreeView)(s, "tvGCard")
                WaitFor(Function() Not F(Of System.ComponentModel.BackgroundWorker)(s, "bwRefreshCards").IsBusy AndAlso tv.Nodes.Count > 0)
                Dim server As TreeNode = tv.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = "SRCH" & m_tag)
                Assert.NotNull(server)
                Assert.Equal("Line" & m_tag, server.Nodes(0).Nodes(0).Text)
                ShowPage(s, "tbGR")
                F(Of Button)(s, "btnGRefresh").PerformClick()
                Dim cmb As ComboBox = F(Of ComboBox)(s, "cmbGCchName")
                WaitFor(Function() cmb.Items.Contains("Co" & m_tag))
                Assert.Contains("Co" & m_tag, cmb.Items.Cast(Of Object).Select(Function(o) o.ToString))
                UserClick(F(Of RadioButton)(s, "rbGPlayed"))
                Dim lv As ListView = F(Of ListView)(s, "lvGUsers")
                WaitFor(Function() F(Of ComboBox)(s, "cmbGSys").Items.Count > 0)
                Assert.True(lv.Enabled)
                Assert.Contains("search" & m_tag, lv.Items.Cast(Of ListViewItem).Select(Function(it) it.Text))
            End Sub)
    End Sub

    <Fact>
    Public Sub NewSearch_PutsTheFieldsBack()
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                FillGregorian(s, "0215" & m_tag)
                F(Of Button)(s, "btnGNewSearch").PerformClick()
                Assert.Equal("", F(Of TextBox)(s, "txtGPhoneNumber").Text)
                Assert.True(F(Of CheckBox)(s, "chkGAll").Checked)
                Assert.True(F(Of CheckBox)(s, "chkGOutComming").Checked)
                Assert.True(F(Of RadioButton)(s, "rbGF").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub SetInActive_OnACard_MarksItInactive()
        AddCall("0215" & m_tag, 20310105, 32)
        InProgram(
            Sub(mdi)
                Dim s As CydeTec.frmSearch = OpenSearch(mdi)
                Dim tv As TreeView = F(Of TreeView)(s, "tvFCard")
                WaitFor(Function() Not F(Of System.ComponentModel.BackgroundWorker)(s, "bwRefreshCards").IsBusy AndAlso tv.Nodes.Count > 0)
                Dim server As TreeNode = tv.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "SRCH" & m_tag)
                tv.SelectedNode = server.Nodes(0)
                F(Of ToolStripMenuItem)(s, "SetInActiveToolStripMenuItem").PerformClick()
                Using c As New SqlConnection(Conn)
                    c.Open()
                    Assert.Equal(0, CInt(Scalar(c, "SELECT iActive FROM OfflineCard WHERE CardID = @p0", m_cardId)))
                End Using
            End Sub)
    End Sub
End Class
