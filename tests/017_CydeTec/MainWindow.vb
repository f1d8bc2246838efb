Imports System.Data.SqlClient
Imports System.Threading

''' <summary>
''' Runs a job in the main window as the login hands over to it (clsHighlevel.Main), on the
''' NorvivexCo database of the SQL Server stand-in, with calls put into the database for it.
''' </summary>
Public Class MainWindow
    Public Shared ReadOnly Conn As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026")) & ";Pooling=false"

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

    ''' <summary>Pumps the window's messages until cond holds or the seconds pass.</summary>
    Public Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            If cond() Then Return True
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return cond()
    End Function

    Private Shared s_nLast As Long

    ''' <summary>
    ''' Puts n calls to numbers tag & "0" .. tag & (n-1) into the call table sTable, on one recorder,
    ''' card and channel, newest first (the list shows the newest on top), with their .WAV files in
    ''' a folder of their own. Returns the call ids in that order.
    ''' </summary>
    Public Shared Function PutCalls(ByVal sTable As String, ByVal tag As String, ByVal n As Integer) As List(Of String)
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_" & tag) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(sDir)
        Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'u', 0, 1)", "R" & tag)
        Dim iServer As Integer = CInt(Scalar("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", "R" & tag))
        Exec("INSERT INTO OfflineCard (RecordServerID, CardNum, Name) VALUES (@p0, 1, @p1)", iServer, "C" & tag)
        Dim iCard As Integer = CInt(Scalar("SELECT CardID FROM OfflineCard WHERE Name = @p0", "C" & tag))
        Exec("INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, 1, @p2, 0, 0, 1, 0, 0, 0)", iServer, iCard, "Ch" & tag)
        Dim iChannel As Integer = CInt(Scalar("SELECT ChannelID FROM OfflineChannel WHERE Name = @p0", "Ch" & tag))
        Dim gPath As Guid = Guid.NewGuid
        Exec("INSERT INTO OfflinePath (TF_Id, Path, Type) VALUES (@p0, @p1, 1)", gPath.ToString, sDir)
        Dim ids As New List(Of String)
        ' newer than the calls of earlier runs and of earlier tests in this second
        Dim nNewest As Long = Math.Max(15000000000000L + CLng((Date.UtcNow - New Date(2026, 1, 1)).TotalSeconds) * 10, s_nLast + 10)
        s_nLast = nNewest
        For i As Integer = 0 To n - 1
            Dim g As Guid = Guid.NewGuid
            Dim sFile As String = "call" & i
            IO.File.WriteAllBytes(sDir & sFile & ".WAV", Wave())
            Exec("INSERT INTO " & sTable & " (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, RingCount, Duration, CallType, FilesCount, CallNumbers, CallerIDType, Played, PlayLock, IsDeleted, IsArchived) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, 14991229, 21210320, @p6, @p7, @p7, 1, 1, 1, 1, 10, 1, 1, @p8, 0, 0, 0, 0, 0)",
                 g.ToString, iServer, iCard, iChannel, gPath.ToString, sFile, 235900 - i, nNewest - i, tag & i)
            ids.Add(g.ToString)
        Next
        Return ids
    End Function

    Private Shared Function Wave() As Byte()
        Dim ms As New IO.MemoryStream
        Dim w As New IO.BinaryWriter(ms)
        w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + 800) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
        w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
        w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(800) : w.Write(New Byte(799) {})
        Return ms.ToArray
    End Function

    ''' <summary>The index in the list's rows of the call sCallId, or -1.</summary>
    Public Shared Function IndexOf(ByVal ar() As DataRow, ByVal sCallId As String) As Integer
        If ar Is Nothing Then Return -1
        Return Array.FindIndex(ar, Function(r As DataRow) String.Equals(r("CallId").ToString, sCallId, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Selects the grid's rows of the given calls (ar: the rows behind the grid).</summary>
    Public Shared Sub SelectCalls(ByVal grid As DataGridView, ByVal ar() As DataRow, ByVal ParamArray ids() As String)
        grid.ClearSelection()
        For Each id As String In ids
            grid.Rows(IndexOf(ar, id)).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' The one main window of the test process (one login, as the program has): a new admin user
    ''' signs in through clsHighlevel.Main on a UI thread of its own, on first use.
    ''' </summary>
    Private Shared s_Main As CydeTec.frmClock
    Private Shared s_UserId As Integer
    Private Shared s_Answer As Func(Of Form, Boolean)
    Private Shared ReadOnly s_Lock As New Object

    Public Shared ReadOnly Property UserId As Integer
        Get
            Return s_UserId
        End Get
    End Property

    Public Shared Function Session() As CydeTec.frmClock
        SyncLock s_Lock
            If s_Main IsNot Nothing Then Return s_Main
            Dim sError As String = Nothing
            Dim ready As New ManualResetEvent(False)
            s_UserId = 171000 + New Random().Next(9999)
            Exec("DELETE FROM [User] WHERE Id = @p0", s_UserId)
            Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'pw', 2)", s_UserId, "rec" & s_UserId)
            Dim t As New Thread(
                Sub()
                    Try
                        Dim tm As New System.Windows.Forms.Timer With {.Interval = 200}
                        AddHandler tm.Tick, Sub() AnswerDialogs(s_Answer)
                        tm.Start()
                        Dim h As New CydeTec.clsHighlevel()
                        h.Main(Conn, "", s_UserId, "pw")
                        If Not WaitFor(Function() CydeTec.EnumMdl.g_main IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi.Visible) Then Throw New Exception("the records window did not open")
                        s_Main = CydeTec.EnumMdl.g_main
                        WaitFor(Function() Not s_Main.m_mdi.Records.bwRefresh.IsBusy)
                    Catch ex As Exception
                        sError = ex.ToString
                    End Try
                    ready.Set()
                    Application.Run()
                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            Xunit.Assert.True(ready.WaitOne(60000), "the main window did not open (a message box may be waiting)")
            Exec("DELETE FROM [User] WHERE Id = @p0", s_UserId)
            Xunit.Assert.Null(sError)
            Return s_Main
        End SyncLock
    End Function

    ''' <summary>
    ''' Runs a job in the main window on its UI thread. answer: handles each dialog the job opens
    ''' (a message box is answered Yes when answer gives nothing).
    ''' </summary>
    Public Shared Sub Run(ByVal job As Action(Of CydeTec.frmClock), Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        Dim main As CydeTec.frmClock = Session()
        Dim sError As String = Nothing
        s_Answer = answer
        Dim r As IAsyncResult = main.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    job(main)
                Catch ex As Exception
                    sError = ex.ToString
                End Try
            End Sub))
        Dim bDone As Boolean = r.AsyncWaitHandle.WaitOne(120000)
        s_Answer = Nothing
        Xunit.Assert.True(bDone, "the job did not end (a dialog may be waiting)")
        Xunit.Assert.True(sError Is Nothing, sError)
    End Sub

    Private Shared Sub AnswerDialogs(ByVal answer As Func(Of Form, Boolean))
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name.Contains("MessageBox") AndAlso Environment.GetEnvironmentVariable("CYDETEC_TEST_DEBUG") IsNot Nothing Then Console.WriteLine("open: " & f.Modal & " " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
            If Not f.Modal Then Continue For
            If Environment.GetEnvironmentVariable("CYDETEC_TEST_DEBUG") IsNot Nothing Then Console.WriteLine("dialog: " & f.GetType.FullName & " " & f.Text)
            If answer IsNot Nothing AndAlso answer(f) Then Continue For
            If f.GetType.Name.Contains("MessageBox") Then
                LastMessage = String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))))
                If Environment.GetEnvironmentVariable("CYDETEC_TEST_DEBUG") IsNot Nothing Then Console.WriteLine("message: " & LastMessage)
                ' a failed query's "retry?" is refused, any other question is answered Yes
                f.DialogResult = If(LastMessage.Contains("retry"), DialogResult.No, DialogResult.Yes)
            End If
        Next
    End Sub

    Public Shared Sub Debug(ByVal s As String)
        If Environment.GetEnvironmentVariable("CYDETEC_TEST_DEBUG") IsNot Nothing Then Console.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & s)
    End Sub

    ''' <summary>The text of the last message box answered.</summary>
    Public Shared LastMessage As String = ""

    ''' <summary>Reloads the records list and waits until it shows the call sCallId.</summary>
    Public Shared Sub Reload(ByVal main As CydeTec.frmClock, ByVal sCallId As String)
        main.m_mdi.Records.tcMain.SelectedTab = main.m_mdi.Records.tbgRecords
        main.m_mdi.RefreshRecords(0)
        Xunit.Assert.True(WaitFor(Function() Not main.m_mdi.Records.bwRefresh.IsBusy AndAlso IndexOf(main.m_mdi.Records.m_ar, sCallId) >= 0), "the list does not show the call")
    End Sub
End Class
