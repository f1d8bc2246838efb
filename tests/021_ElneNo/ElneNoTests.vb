Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Runs the archive and import dialogs' buttons over calls in the database on the SQL Server stand-in.
''' Their message boxes (delete confirmation, "archive finished") are answered Yes/OK by a watcher thread.
''' </summary>
Public Class ElneNoTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.GetType().GetProperty(name, Flags).GetValue(f, Nothing), T)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal handler As String)
        f.GetType().GetMethod(handler, Flags).Invoke(f, New Object() {f, EventArgs.Empty})
    End Sub

    ''' <summary>Pumps messages until done() holds or 30 s pass.</summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim t As DateTime = Now.AddSeconds(30)
        While Not done() AndAlso Now < t
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The records list's rows (017's column names) for these calls, their recordings in dir.</summary>
    Private Shared Function Rows(ByVal dir As String, ByVal ParamArray calls As String()) As DataRow()
        Dim dt As New DataTable
        Using con = TestDb.Open()
            For Each g As String In calls
                Dim sFile As String = Path.Combine(dir, g.Substring(0, 8) & ".wav")
                File.WriteAllBytes(sFile, New Byte() {82, 73, 70, 70, 1, 2, 3, 4})
                Using da As New SqlClient.SqlDataAdapter("SELECT CallID as CallId, CallType, Duration, EndSaveMode, CallerIDType as CIDType, FaxID, RingCount, " &
                        "StartSaveDataGregorian as GregorianSaveDate, StartSaveDatePersian as PersianSaveDate, StartSaveMode, StartSaveTime as SaveTime, " &
                        "WeekDay as DayOfweek, CallerID as cid, CallNumbers as HWCall, Comment, Mdc, CallCenterSubscriber as Subscribers, PlayLock as [lock], " &
                        "SecurityCartablId, 0 as IsMark, 'SRV1' as ServerName, 'Ch1' as ChannelName, @p as Path FROM OfflineCallInfo WHERE CallID = @g", con)
                    da.SelectCommand.Parameters.AddWithValue("@p", sFile.Replace("/", "\"))
                    da.SelectCommand.Parameters.AddWithValue("@g", g)
                    da.Fill(dt)
                End Using
            Next
        End Using
        Return dt.Select()
    End Function

    Private Shared Function Archive(ByVal sArchive As String, ByVal bDelete As Boolean, ByVal ar As DataRow()) As frmArchive
        Dim dgv As New DataGridView
        dgv.AllowUserToAddRows = False
        dgv.ColumnCount = 1
        For i As Integer = 0 To ar.Length - 1
            dgv.Rows.Add("")
        Next
        Dim f As New frmArchive
        Assert.True(f.Init(dgv, ar, False))
        Ctl(Of TextBox)(f, "txtPath").Text = sArchive
        Ctl(Of CheckBox)(f, "chkDel").Checked = bDelete
        Dim bw = Ctl(Of System.ComponentModel.BackgroundWorker)(f, "bwArchive")
        Dim bStarted As Boolean = False
        AddHandler bw.DoWork, Sub() bStarted = True
        Click(f, "btnArchive_Click")
        WaitFor(Function() bStarted AndAlso Not bw.IsBusy)
        Return f
    End Function

    Private Shared Function NewDir(ByVal sName As String) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "elneno-" & Guid.NewGuid.ToString("N").Substring(0, 8), sName)
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Shared Sub Setup()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        TestDb.AnswerMessageBoxes()
        TestDb.UseDatabase(1)
        JalmeRa.clsFileInfo.m_sServerName = My.Computer.Name
    End Sub

    <Fact>
    Public Sub TwoCalls_AreArchivedToTheFolder_MarkedArchived_AndImportBack()
        Setup()
        Dim sRec As String = NewDir("rec")
        Dim sArchive As String = NewDir("archive")
        Dim a As String = TestDb.AddCall(), b As String = TestDb.AddCall()

        Archive(sArchive, False, Rows(sRec, a, b))

        For Each g As String In New String() {a, b}
            Assert.True(File.Exists(Path.Combine(sArchive, g.Substring(0, 8) & ".wav")))
            Assert.Equal(1, CInt(TestDb.Scalar("SELECT IsArchived FROM OfflineCallInfo WHERE CallID = @p0", g)))
            Assert.Equal(CInt(SyvaTix.clsPlayedLog.CallInfoActionType.Archive), CInt(TestDb.Scalar("SELECT MAX(iType) FROM tblPlayLog WHERE CallId = @p0", g)))
        Next
        Assert.True(File.Exists(Path.Combine(sArchive, "Label.txt")))

        Dim imp As New frmImportArchved
        Dim sStore As String = Directory.GetFiles(sArchive, "NorvivexCo.*")(0)
        Ctl(Of TextBox)(imp, "txtPath").Text = sStore
        Click(imp, "btnArchive_Click")
        Dim lv = Ctl(Of ListView)(imp, "lv")
        WaitFor(Function() lv.Items.Count >= 2)
        Assert.Equal("Records count: 2", Ctl(Of Label)(imp, "lblInfo").Text)
        Assert.All(lv.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal("Success", i.SubItems(1).Text))
        Assert.Contains(lv.Items.Cast(Of ListViewItem), Function(i) i.Text.EndsWith(a.Substring(0, 8) & ".wav"))
    End Sub

    <Fact>
    Public Sub ArchiveWithDelete_KeepsALockedCall()
        Setup()
        Dim sRec As String = NewDir("rec")
        Dim sArchive As String = NewDir("archive")
        Dim locked As String = TestDb.AddCall(iLock:=1), free As String = TestDb.AddCall()

        Archive(sArchive, True, Rows(sRec, locked, free))

        Assert.Equal(0, CInt(TestDb.Scalar("SELECT IsDeleted FROM OfflineCallInfo WHERE CallID = @p0", locked)))
        Assert.True(File.Exists(Path.Combine(sRec, locked.Substring(0, 8) & ".wav")))
        Assert.Equal(1, CInt(TestDb.Scalar("SELECT IsDeleted FROM OfflineCallInfo WHERE CallID = @p0", free)))
        Assert.False(File.Exists(Path.Combine(sRec, free.Substring(0, 8) & ".wav")))
    End Sub

    <Fact>
    Public Sub Archive_KeepsTheCallsLockInTheStore()
        Setup()
        Dim sRec As String = NewDir("rec")
        Dim sArchive As String = NewDir("archive")
        Dim locked As String = TestDb.AddCall(iLock:=1), free As String = TestDb.AddCall()

        Archive(sArchive, False, Rows(sRec, locked, free))

        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(sArchive, "NorvivexCo.xml"), XmlReadMode.ReadSchema)
        Assert.Equal(2, ds.Tables("CallInfo").Rows.Count)
        For Each r As DataRow In ds.Tables("CallInfo").Rows
            Assert.Equal(If(r("FileName").ToString = locked.Substring(0, 8) & ".wav", 1, 0), CInt(r("Lock")))
        Next
    End Sub
End Class
