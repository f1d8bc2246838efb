Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Threading
Imports Xunit

''' <summary>
''' The dialogs of the records window, each opened as the running program opens it, doing its job
''' on rows put into the database (SQL Server stand-in) or files. Runs under xvfb.
''' </summary>
<Collection("CydeTec main client")>
Public Class DialogsTests

    Private Shared Function Member(ByVal o As Object, ByVal sName As String) As Object
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = o.GetType.GetProperty(sName, f)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType.GetField(sName, f).GetValue(o)
    End Function

    Private Shared Function Mdi() As CydeTec.mdiRecordsList
        Return TestApp.Main.m_mdi
    End Function

    ''' <summary>
    ''' Prints a document page by page into images, as a print controller would, and saves them as
    ''' PNG files (no printer is installed under Mono, so PrintDocument.Print cannot run here).
    ''' Returns the number of pages.
    ''' </summary>
    Private Shared Function PrintToFiles(ByVal doc As PrintDocument, ByVal sFile As String) As Integer
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim t As Type = GetType(PrintDocument)
        t.GetMethod("OnBeginPrint", f).Invoke(doc, New Object() {New PrintEventArgs})
        Dim n As Integer = 0
        Dim more As Boolean = True
        While more AndAlso n < 50
            Using bmp As New Bitmap(850, 1100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    Dim e As New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings)
                    t.GetMethod("OnPrintPage", f).Invoke(doc, New Object() {e})
                    more = e.HasMorePages
                End Using
                n += 1
                bmp.Save(sFile.Replace(".png", "_" & n & ".png"), ImageFormat.Png)
            End Using
        End While
        t.GetMethod("OnEndPrint", f).Invoke(doc, New Object() {New PrintEventArgs})
        Return n
    End Function

    Private Shared Function DarkPixels(ByVal sFile As String) As Integer
        Dim n As Integer = 0
        Using bmp As New Bitmap(sFile)
            For y As Integer = 0 To bmp.Height - 1 Step 2
                For x As Integer = 0 To bmp.Width - 1 Step 2
                    If bmp.GetPixel(x, y).GetBrightness < 0.5 Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    ''' <summary>
    ''' Opens the mapper for a call-center call at sTime on the test day, as the records window does
    ''' for a call-center row, and waits for its search; returns the mapper's title.
    ''' </summary>
    Private Shared Function Map(ByVal sTime As String) As String
        Dim m As New CydeTec.TCallCenterMessage
        m.m_sStartDate = "2020/06/10" : m.m_sStartTime = sTime : m.m_iDuration = 60
        m.m_iDirection = 0 : m.m_bIsNotanswered = False
        m.m_sCallNumber = "" : m.m_sCid = "" : m.m_sCo = "" : m.m_sExt = "201"
        TestApp.OnUi(Sub()
                         Mdi.MapperForm.Text = ""
                         Mdi.MapperForm.Init(m, False)
                         Mdi.MapperForm.Show()
                     End Sub)
        Assert.True(TestApp.WaitFor(Function() Mdi.MapperForm.Text.StartsWith("Find (")), "the mapper's search did not end")
        Return TestApp.OnUi(Function() Mdi.MapperForm.Text)
    End Function

    ''' <summary>
    ''' Puts in an incoming call-center message of the test day at iTime (caller 7770001) and finds
    ''' it with the search bar on the Messages tab: it shows in the call-center search result.
    ''' </summary>
    Private Shared Sub SearchMessage(ByVal iTime As Integer, ByVal iDuration As Integer, Optional ByVal iDate As Integer = TestApp.GregorianDate)
        Dim r As CydeTec.frmRecords = Mdi.Records
        Dim sNumber As String = "0912" & New Random().Next(100000, 999999)
        TestApp.Exec("INSERT INTO CallCenterMessage (RawMessage, Status, ServerName, StartDate, StartTime, Ext, Co, Direction, CallNumber, CallerID, Ring, Duration, IsInternal, IsTransfer, IsNotAnswer, IsDeleted) " &
                     "VALUES ('raw', 1, 'Dialogs', @p0, @p1, '201', '', 0, @p2, '7770001', 1, @p3, 0, 0, 0, 0)", iDate, iTime, sNumber, iDuration)
        TestApp.OnUi(Sub()
                         r.tcMain.SelectedTab = r.tbpCallCenter
                         Mdi.tstxt.Text = sNumber
                         Mdi.btnSearch.PerformClick()
                     End Sub)
        Assert.True(TestApp.WaitFor(Function() r.GetActiveTab = CydeTec.EnumMdl.enmRecordListTabs.CallCentersSearchResult AndAlso r.m_arSearchCC IsNot Nothing AndAlso
                                        r.m_arSearchCC.Length = 1 AndAlso r.m_arSearchCC(0)("CallNumber").ToString = sNumber), "the search did not show the message")
    End Sub

    ''' <summary>
    ''' The mapper finds the recording of a call-center call: the clock offset stored in
    ''' tblCZ_CCTimeShift (2 minutes) sets the window, so a recording 2.5 minutes after the
    ''' call-center start is left out while one a minute after is found (without the stored offset,
    ''' the 3-minute default would take both).
    ''' </summary>
    <Fact>
    Public Sub Mapper_AppliesTheStoredTimeShiftToTheCallCenterCall()
        TestApp.Exec("INSERT INTO tblCZ_CCTimeShift (chCCTime, chTVSTime) VALUES ('10:00:00', '10:02:00')")
        TestApp.AddRecording(103100, 60, "5550001")
        TestApp.AddRecording(103230, 60, "5550002")
        Assert.Equal("Find (1) Results", Map("10:30:00"))
        TestApp.OnUi(Sub() Mdi.MapperForm.Hide())
    End Sub

    ''' <summary>Playing the recording the mapper found hands the player its path and writes the play to tblPlayLog.</summary>
    <Fact>
    Public Sub Mapper_PlayingTheFoundRecordingLogsThePlay()
        TestApp.Exec("INSERT INTO tblCZ_CCTimeShift (chCCTime, chTVSTime) VALUES ('10:00:00', '10:02:00')")
        Dim sId As String = TestApp.AddRecording(120030, 60, "5550004")
        Assert.Equal("Find (1) Results", Map("12:00:00"))
        TestApp.OnUi(Sub()
                         Dim dgv As DataGridView = CType(Member(Mdi.MapperForm, "dgv"), DataGridView)
                         dgv.Rows(0).Selected = True
                         CType(Member(Mdi.MapperForm, "tsmiWPlay"), ToolStripMenuItem).PerformClick()
                         Mdi.MapperForm.Hide()
                     End Sub)
        Assert.Equal(1, CInt(TestApp.Scalar("SELECT count(*) FROM tblPlayLog WHERE CallId = @p0 AND iUserId = @p1 AND iType = @p2",
                                            sId, TestApp.UserId, CInt(CydeTec.EnumMdl.enmCallInfoActionType.Play))))
        ' the archive server, as the program names it on a new install, is this machine: the player gets the recording's own path
        Assert.StartsWith(TestApp.RecDir & "rec120030.", TestApp.OnUi(Function() Mdi.m_MediaPlayer.CurrentFile))
    End Sub

    ''' <summary>Enter (play) on the call-center search result opens the mapper; returns its title once its search has ended.</summary>
    Private Shared Function MapSearchResult() As String
        TestApp.OnUi(Sub()
                         Mdi.MapperForm.Text = ""
                         Mdi.Records.dgvSearchCC.Rows(0).Selected = True
                         GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Mdi.Records.dgvSearchCC, New Object() {New KeyEventArgs(Keys.Enter)})
                     End Sub)
        Assert.True(TestApp.WaitFor(Function() Mdi.MapperForm.Text.StartsWith("Find (")), "the mapper's search did not end")
        Dim sTitle As String = TestApp.OnUi(Function() Mdi.MapperForm.Text)
        TestApp.OnUi(Sub() Mdi.MapperForm.Hide())
        Return sTitle
    End Function

    ''' <summary>
    ''' Enter (play) on a call-center row of 09:15:00 (the grid's StartTime, stored as 91500)
    ''' opens the mapper on that time and the message's duration: of the two recordings of the
    ''' caller, the one that ends before the message's minute (less the offset) is left out.
    ''' </summary>
    <Fact>
    Public Sub Mapper_FromACallCenterRowBeforeTen_FindsItsRecording()
        SearchMessage(91500, 60)
        TestApp.Exec("INSERT INTO tblCZ_CCTimeShift (chCCTime, chTVSTime) VALUES ('10:00:00', '10:02:00')")
        TestApp.AddRecording(91600, 60, "7770001")
        TestApp.AddRecording(91200, 90, "7770001")
        Assert.Equal("Find (1) Results", MapSearchResult())
    End Sub

    ''' <summary>
    ''' A message of this month is mapped to the recordings still in OfflineCallInfo (the
    ''' monthly tables hold the months before), and its grid row shows its StartDate (an int
    ''' yyyymmdd) as a Persian date with its weekday.
    ''' </summary>
    <Fact>
    Public Sub Mapper_FromAMessageOfThisMonth_FindsItsRecordingInOfflineCallInfo()
        Dim today As Date = Date.Today
        Dim iToday As Integer = CInt(today.ToString("yyyyMMdd"))
        TestApp.Exec("DELETE FROM OfflineCallInfo WHERE ChannelID = @p0", TestApp.ChannelId)
        SearchMessage(91500, 60, iToday)
        TestApp.Exec("INSERT INTO tblCZ_CCTimeShift (chCCTime, chTVSTime) VALUES ('10:00:00', '10:02:00')")
        TestApp.AddRecording(91450, 80, "7770001", "OfflineCallInfo", iToday)
        Dim p As New Globalization.PersianCalendar
        Dim cells As String() = TestApp.OnUi(Function() {CStr(Mdi.Records.dgvSearchCC.Rows(0).Cells(4).Value), CStr(Mdi.Records.dgvSearchCC.Rows(0).Cells(18).Value)})
        Assert.Equal(p.GetYear(today) & "/" & p.GetMonth(today).ToString("00") & "/" & p.GetDayOfMonth(today).ToString("00"), cells(0))
        ' the weekday as the records' WeekDay names it (Saturday 0, as 014 writes it)
        Assert.Equal(CStr(New CydeTec.clsRecord().GetdayOfWeek(TestApp.Main.Setting.iLanguage, CShort((today.DayOfWeek + 1) Mod 7))), cells(1))
        Assert.Equal("Find (1) Results", MapSearchResult())
        TestApp.Exec("DELETE FROM OfflineCallInfo WHERE ChannelID = @p0", TestApp.ChannelId)
    End Sub

    ''' <summary>
    ''' Opens print preview with the toolbar's button, closes it (under Mono it reports that no
    ''' printer is installed) and returns its document.
    ''' </summary>
    Private Shared Function PreviewDocument() As PrintDocument
        Dim button As ToolStripButton = TestApp.OnUi(Function() CType(Member(Mdi, "PrintPriviewToolStripMenuItem"), ToolStripButton))
        TestApp.Main.BeginInvoke(New Action(Sub() button.PerformClick()))
        Dim preview As PrintPreviewDialog = TestApp.OnUi(Function() CType(Member(Mdi, "PrintPreviewDialog1"), PrintPreviewDialog))
        Assert.True(TestApp.WaitFor(Function() preview.Visible), "the print preview did not open")
        Dim doc As PrintDocument = TestApp.OnUi(Function() preview.Document)
        TestApp.OnUi(Sub()
                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                             If f.Modal AndAlso f IsNot preview Then f.Close()
                         Next
                         preview.Close()
                     End Sub)
        Return doc
    End Function

    ''' <summary>
    ''' Print preview of the records list (clsPrint through the toolbar's Print Preview button): the
    ''' list of the chosen month, printed into page images saved as files, shows its rows.
    ''' </summary>
    <Fact>
    Public Sub PrintPreview_RendersTheRecordsListToAFile()
        Dim main As CydeTec.frmClock = TestApp.Main
        TestApp.AddRecording(91500, 30, "5550003")
        TestApp.OnUi(Sub()
                         main.Setting.strCallInfoTable = TestApp.MonthTable
                         Mdi.RefreshRecords(0)
                     End Sub)
        Assert.True(TestApp.WaitFor(Function() Mdi.Records.GetActiveDGV(CydeTec.EnumMdl.enmRecordListTabs.AllRecords).RowCount > 0), "the records list stayed empty")
        Dim doc As PrintDocument = PreviewDocument()
        Assert.NotNull(doc)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_records_list.png")
        Dim nPages As Integer = TestApp.OnUi(Function() PrintToFiles(doc, sFile))
        Assert.True(nPages >= 1)
        Assert.True(DarkPixels(sFile.Replace(".png", "_1.png")) > 500, "the printed page is blank")
    End Sub

    ''' <summary>Print preview of a call-center search result builds its pages from that grid.</summary>
    <Fact>
    Public Sub PrintPreview_BuildsThePagesOfACallCenterResult()
        SearchMessage(101500, 30)
        Dim doc As PrintDocument = PreviewDocument()
        Assert.Equal(1, TestApp.OnUi(Function() PrintToFiles(doc, IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_cc_result.png"))))
    End Sub

    ''' <summary>
    ''' The general settings (View menu): frm_TF_GeneralSetting lists TF_GeneralSetting with the
    ''' name of its kind, and a value edited in the grid is saved to the table.
    ''' </summary>
    <Fact>
    Public Sub GeneralSettings_SavesAnEditedValue()
        Dim main As CydeTec.frmClock = TestApp.Main
        Dim kind As String = Guid.NewGuid.ToString, id As String = Guid.NewGuid.ToString
        TestApp.Exec("INSERT INTO NorvivexFrameWork (TF_Id, Data) VALUES (@p0, 'Dialogs test kind')", kind)
        TestApp.Exec("INSERT INTO TF_GeneralSetting (TF_Id, TFPointer, intValue, strValue, Sequence) VALUES (@p0, @p1, 1, 'old value', 1)", id, kind)
        Dim item As ToolStripMenuItem = TestApp.OnUi(Function() CType(Member(Mdi, "GeneralSettingsToolStripMenuItem"), ToolStripMenuItem))
        TestApp.OnUi(Sub() item.PerformClick())
        Dim frm As Form = TestApp.OnUi(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f Is CydeTec.EvdeDorSettingApp.frm_TF_GeneralSetting))
        Assert.NotNull(frm)
        TestApp.OnUi(Sub()
                         Dim dgv As DataGridView = CType(Member(frm, "dataGridView1"), DataGridView)
                         ' the archive server's name, as the program adds it on a new install
                         Assert.Contains(dgv.Rows.Cast(Of DataGridViewRow), Function(r) r.Cells("TFPointer").Value.ToString.ToLower = TestApp.ArchiveServerKey AndAlso CStr(r.Cells("strValue").Value) = "(Local)")
                         Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("TF_Id").Value.ToString.ToLower = id)
                         dgv.CurrentCell = row.Cells("strValue")
                         dgv.BeginEdit(True)
                         dgv.EditingControl.Text = "new value"
                         dgv.EndEdit()
                         frm.Close()
                     End Sub)
        Try
            Assert.Equal("new value", TestApp.Scalar("SELECT strValue FROM TF_GeneralSetting WHERE TF_Id = @p0", id))
        Finally
            TestApp.Exec("DELETE FROM TF_GeneralSetting WHERE TF_Id = @p0", id)
            TestApp.Exec("DELETE FROM NorvivexFrameWork WHERE TF_Id = @p0", kind)
        End Try
    End Sub

    ''' <summary>About (View menu) shows the about box with the product's name.</summary>
    <Fact>
    Public Sub About_OpensTheAboutBox()
        Dim main As CydeTec.frmClock = TestApp.Main
        Dim item As ToolStripMenuItem = TestApp.OnUi(Function() CType(Member(Mdi, "AboutToolStripMenuItem"), ToolStripMenuItem))
        main.BeginInvoke(New Action(Sub() item.PerformClick()))
        Assert.True(TestApp.WaitFor(Function() main.AboutForm.Visible), "the about box did not open")
        Assert.StartsWith("About ", TestApp.OnUi(Function() main.AboutForm.Text))
        TestApp.OnUi(Sub() main.AboutForm.Close())
    End Sub
End Class
