Imports Xunit

''' <summary>The record jobs of the list's menus (properties, comment, zoom, AI analysis, archive, add to phone book, send to, delete all, rename cartable).</summary>
Public Class RecordJobsTests

    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).LastOrDefault
    End Function

    Private Shared Function Ctl(ByVal f As Control, ByVal sName As String) As Control
        Return f.Controls.Find(sName, True).First
    End Function

    ''' <summary>Properties opens 019's file-properties form with the selected call's data.</summary>
    <Fact>
    Public Sub Properties_ShowTheCallsData()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "4" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                ' the properties read the call's folder from OfflineLocation (the recorder's table)
                MainWindow.Exec("INSERT INTO OfflineLocation (LocationID, DBFolderName, ArchiveFolderID, ArchiveFolderName, RecordServerID, CardNum, ChannelNum) " &
                                "SELECT LocationID, 'D:\DB\', 1, 'Arc', RecordServerID, 1, 1 FROM OfflineCallInfo WHERE CallID = @p0", ids(0))
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                r.tsmiPropertise.PerformClick()
                Dim f As RenmeTro.frmFileInfo = OpenForm(Of RenmeTro.frmFileInfo)()
                Assert.NotNull(f)
                Try
                    Assert.Equal(tag & "0", Ctl(f, "lblDialledNumber").Text)
                    Assert.Equal("Ch" & tag, Ctl(f, "lblChannelName").Text)
                    Assert.EndsWith("\card1channel1\call0.BIN", Ctl(f, "lblSavePath").Text)
                Finally
                    f.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>An edited comment of a call is saved in the call's row.</summary>
    <Fact>
    Public Sub CommentEdit_SavesTheComment()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "3" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                Dim i As Integer = MainWindow.IndexOf(r.m_ar, ids(0))
                r.dgv.CurrentCell = r.dgv.Rows(i).Cells("colComment")
                Assert.True(r.dgv.BeginEdit(True))
                ' Typed key by key, five times over, while the window moves: the cell's text box
                ' scrolls on each key as the message thread waits for its next event (under Mono
                ' that wait's pump took the scroll's X events and the client froze).
                Dim tb As TextBox = CType(r.dgv.EditingControl, TextBox)
                Dim sNote As String = ("note " & tag & " ").PadRight(492, "x"c)
                For k As Integer = 1 To 5
                    tb.Text = ""
                    For Each c As Char In sNote
                        tb.AppendText(c)
                        main.m_mdi.Left += If(tb.TextLength Mod 2 = 0, 1, -1)
                        Application.DoEvents()
                    Next
                Next
                r.dgv.EndEdit()
                Assert.Equal(sNote, MainWindow.Scalar("SELECT Comment FROM OfflineCallInfo WHERE CallID = @p0", ids(0)).ToString)
            End Sub)
    End Sub

    ''' <summary>Zoom in sets a font two points larger on the grids and keeps the size; zoom out goes back.</summary>
    <Fact>
    Public Sub Zoom_ChangesTheGridsFont()
        MainWindow.Run(
            Sub(main)
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                Dim fSize As Single = r.dgv.Font.Size
                main.m_mdi.ZoomInToolStripMenuItem.PerformClick()
                Assert.Equal(fSize + 2, r.dgv.Font.Size)
                Assert.Equal(fSize + 2, r.dgvFax.DefaultCellStyle.Font.Size)
                Assert.Equal(CInt(fSize + 2), main.Setting.iOpacity)
                main.m_mdi.ZoomOutToolStripMenuItem.PerformClick()
                Assert.Equal(fSize, r.dgv.Font.Size)
            End Sub)
    End Sub
    ''' <summary>
    ''' AI analysis reads the .ai JSON that the analysis wrote for the recording (under the archive
    ''' root's AI_LLM folder, on the recording's own relative path) and shows its entries in AiForm.
    ''' </summary>
    <Fact>
    Public Sub AIAnalysis_ShowsTheRecordingsJson()
        ' the archive server (LOCALHOST) and its root folder, as the settings keep them
        Const sServerKey As String = "5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", sRootKey As String = "2b2a0262-6173-498d-aa83-bdc6980d12bd"
        If CInt(MainWindow.Scalar("SELECT COUNT(*) FROM TF_GeneralSetting WHERE TFPointer = @p0 AND [Sequence] = 1", sServerKey)) = 0 Then
            MainWindow.Exec("INSERT INTO TF_GeneralSetting (TF_Id, TFPointer, intValue, strValue, Sequence) VALUES (@p0, @p1, 0, 'LOCALHOST', 1)", Guid.NewGuid.ToString, sServerKey)
        End If
        If CInt(MainWindow.Scalar("SELECT COUNT(*) FROM TF_GeneralSetting WHERE TFPointer = @p0 AND [Sequence] = 1", sRootKey)) = 0 Then
            MainWindow.Exec("INSERT INTO TF_GeneralSetting (TF_Id, TFPointer, intValue, strValue, Sequence) VALUES (@p0, @p1, 0, @p2, 1)", Guid.NewGuid.ToString, sRootKey, IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_archive"))
        End If
        Dim sRoot As String = MainWindow.Scalar("SELECT strValue FROM TF_GeneralSetting WHERE TFPointer = @p0 AND [Sequence] = 1", sRootKey).ToString
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "2" & New Random().Next(100000, 999999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                Dim sRecording As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_" & tag, "call0.WAV")
                Dim sAi As String = IO.Path.ChangeExtension(IO.Path.Combine(sRoot, "AI_LLM", sRecording.Substring(IO.Path.GetPathRoot(sRecording).Length)), ".ai")
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sAi))
                IO.File.WriteAllText(sAi, "{""Summary"": ""asks for invoice " & tag & """, ""Tone"": ""calm""}", Text.Encoding.UTF8)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                r.cmsMain.Items("tsmiAIAnalysis").PerformClick()
                Dim f As CydeTec.AiForm = OpenForm(Of CydeTec.AiForm)()
                Assert.NotNull(f)
                Try
                    Assert.Equal("asks for invoice " & tag, Ctl(f, "textBox1").Text)
                    Assert.Equal({"S", "T"}, Ctl(f, "flowLayoutPanel1").Controls.Cast(Of Control).Select(Function(c) c.Text).ToArray)
                Finally
                    f.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Archive copies the selected call's recording into the archive folder's store and marks it
    ''' archived; 021's import reads the call back from the store.
    ''' </summary>
    <Fact>
    Public Sub Archive_ArchivesTheCallAndImportsItBack()
        Dim tag As String = "1" & New Random().Next(100000, 999999)
        Dim sArchive As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_arc" & tag)
        Dim iStep As Integer = 0
        MainWindow.Run(
            Sub(main)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 2)
                ' the recorder names its folders the Windows way (the archive splits paths at "\")
                MainWindow.Exec("UPDATE OfflinePath SET Path = REPLACE(Path, '/', '\') WHERE TF_Id = (SELECT LocationID FROM OfflineCallInfo WHERE CallID = @p0)", ids(0))
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(1))
                r.ArchiveToolStripMenuItem.PerformClick()
                Assert.Equal(2, iStep)
                Assert.Equal(1, CInt(MainWindow.Scalar("SELECT IsArchived FROM OfflineCallInfo WHERE CallID = @p0", ids(1))))
                Assert.Equal(0, CInt(MainWindow.Scalar("SELECT IsArchived FROM OfflineCallInfo WHERE CallID = @p0", ids(0))))
                Assert.True(IO.File.Exists(IO.Path.Combine(sArchive, "call1.WAV")))
            End Sub,
            Function(f)
                If f.GetType.Name <> "frmArchive" Then Return False
                Dim btn As Button = CType(Ctl(f, "btnArchive"), Button)
                If iStep = 0 Then
                    Ctl(f, "txtPath").Text = sArchive
                    btn.PerformClick()
                    iStep = 1
                ElseIf iStep = 1 AndAlso btn.Enabled AndAlso CType(Ctl(f, "lv"), ListView).Items.Count > 0 Then
                    iStep = 2
                    f.DialogResult = DialogResult.OK
                End If
                Return True
            End Function)
        ' the import form of 021 reads the archived call back from the archive's store
        Dim sResult As String = Nothing
        MainWindow.Run(
            Sub(main)
                Call New ElneNo.clsElneNo().Import()
            End Sub,
            Function(f)
                If f.GetType.Name <> "frmImportArchved" Then Return False
                Dim lv As ListView = CType(Ctl(f, "lv"), ListView)
                If lv.Items.Count = 0 Then
                    If Ctl(f, "txtPath").Text.Length = 0 Then
                        Ctl(f, "txtPath").Text = IO.Directory.GetFiles(sArchive, "NorvivexCo.*")(0)
                        CType(Ctl(f, "btnArchive"), Button).PerformClick()
                    End If
                Else
                    sResult = lv.Items(0).Text & " " & lv.Items(0).SubItems(1).Text
                    f.DialogResult = DialogResult.OK
                End If
                Return True
            End Function)
        Assert.Equal("0: call1.WAV Success", sResult)
    End Sub

    ''' <summary>Add to phone book opens the phone book with the numbers of the selected call.</summary>
    <Fact>
    Public Sub AddToPhoneBook_OpensThePhoneBookWithTheCallsNumber()
        Dim numbers As List(Of String) = Nothing
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "94" & New Random().Next(10000, 99999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 1)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0))
                r.AddToPhonbookToolStripMenuItem.PerformClick()
                Assert.NotNull(numbers)
                Assert.Contains(tag & "0", numbers)
            End Sub,
            Function(f)
                Dim d As Norvivex3CompanyPerson.frmCompanyPerson = TryCast(f, Norvivex3CompanyPerson.frmCompanyPerson)
                If d Is Nothing Then Return False
                numbers = d.Numbers
                d.DialogResult = DialogResult.OK
                Return True
            End Function)
    End Sub

    ''' <summary>Send to copies the selected calls' recordings into the folder chosen.</summary>
    <Fact>
    Public Sub SendTo_CopiesTheRecordingsToTheFolder()
        Dim tag As String = "93" & New Random().Next(10000, 99999)
        Dim sTarget As String = IO.Path.Combine(IO.Path.GetTempPath(), "cydetec_to" & tag)
        IO.Directory.CreateDirectory(sTarget)
        MainWindow.Run(
            Sub(main)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 2)
                MainWindow.Reload(main, ids(0))
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                MainWindow.SelectCalls(r.dgv, r.m_ar, ids(0), ids(1))
                main.m_mdi.fbdlg.SelectedPath = sTarget
                r.tsmiSendTo.PerformClick()
                Assert.True(IO.File.Exists(IO.Path.Combine(sTarget, "call0.WAV")))
                Assert.True(IO.File.Exists(IO.Path.Combine(sTarget, "call1.WAV")))
            End Sub,
            Function(f)
                If f.GetType.Name.Contains("MessageBox") Then Return False
                ' the folder dialog: OK on the folder set before
                f.DialogResult = DialogResult.OK
                Return True
            End Function)
    End Sub

    ''' <summary>Delete all deletes every call of the active list (here a search result).</summary>
    <Fact>
    Public Sub DeleteAll_DeletesTheCallsOfTheList()
        MainWindow.Run(
            Sub(main)
                Dim tag As String = "92" & New Random().Next(10000, 99999)
                Dim ids As List(Of String) = MainWindow.PutCalls("OfflineCallInfo", tag, 2)
                Dim mdi As CydeTec.mdiRecordsList = main.m_mdi
                Dim r As CydeTec.frmRecords = mdi.Records
                mdi.tstxt.Text = tag
                mdi.btnSearch.PerformClick()
                Assert.True(MainWindow.WaitFor(Function() Not r.bwSearch.IsBusy AndAlso r.m_arSearch IsNot Nothing AndAlso r.m_arSearch.Length = 2))
                r.DeleteAllToolStripMenuItem.PerformClick()
                Assert.Equal(2, CInt(MainWindow.Scalar("SELECT COUNT(*) FROM OfflineCallInfo WHERE IsDeleted = 1 AND CallNumbers LIKE @p0", tag & "%")))
            End Sub)
    End Sub

    ''' <summary>Rename cartable gives the chosen cartable the name typed in.</summary>
    <Fact>
    Public Sub RenameCartable_RenamesIt()
        Dim tag As String = "91" & New Random().Next(10000, 99999)
        MainWindow.Exec("INSERT INTO SecurityCartable (CartableName, CartableColor, Editable) VALUES (@p0, 'Red', 1)", "K" & tag)
        Dim iCartable As Integer = CInt(MainWindow.Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", "K" & tag))
        MainWindow.Run(
            Sub(main)
                Dim r As CydeTec.frmRecords = main.m_mdi.Records
                main.m_mdi.RefreshDataBase()
                Dim it As ListViewItem = Nothing
                Assert.True(MainWindow.WaitFor(Function()
                                                   it = r.lvCartabls.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) CStr(x.Tag) = iCartable.ToString)
                                                   Return Not r.bwCartabls.IsBusy AndAlso it IsNot Nothing
                                               End Function))
                r.tcMain.SelectedTab = r.tbgCartabl
                it.Selected = True
                r.RenameCartableToolStripMenuItem.PerformClick()
                Assert.True(MainWindow.WaitFor(Function() Not r.bwCartabls.IsBusy AndAlso r.lvCartabls.Items.Cast(Of ListViewItem).Any(Function(x) x.Text = "L" & tag AndAlso CStr(x.Tag) = iCartable.ToString)))
                Assert.NotEqual("K" & tag, MainWindow.Scalar("SELECT CartableName FROM SecurityCartable WHERE ID = @p0", iCartable).ToString)
            End Sub,
            Function(f)
                ' the input box: the new name, then OK
                Dim txt As TextBox = AllControls(f).OfType(Of TextBox).FirstOrDefault
                If txt Is Nothing OrElse f.GetType.Name.Contains("MessageBox") Then Return False
                txt.Text = "L" & tag
                f.DialogResult = DialogResult.OK
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' Playing a recording kept on an FTP: path from the mapper (its play hands the path to
    ''' frmRecords.CheckFile as it is; the list's play stops earlier, in K_Get_Record_FilePath) asks
    ''' for the FTP login while none is stored, and OK keeps the user and password in the settings.
    ''' </summary>
    <Fact>
    Public Sub FtpRecording_AsksForTheFtpLoginAndKeepsIt()
        Const sServerKey As String = "5c8c059c-b815-4c0b-9fc2-8f2d67289dbb"
        If CInt(MainWindow.Scalar("SELECT COUNT(*) FROM TF_GeneralSetting WHERE TFPointer = @p0 AND [Sequence] = 1", sServerKey)) = 0 Then
            MainWindow.Exec("INSERT INTO TF_GeneralSetting (TF_Id, TFPointer, intValue, strValue, Sequence) VALUES (@p0, @p1, 0, 'LOCALHOST', 1)", Guid.NewGuid.ToString, sServerKey)
        End If
        ' the mapper reads the monthly table of the call-center call's day (2019/03/12, Persian 1397/12): this test's own
        Const sTable As String = "OfflineCallInfo_139712"
        MainWindow.Exec("IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[" & sTable & "]')) CREATE TABLE [dbo].[" & sTable & "] (CallID uniqueidentifier, LocationID uniqueidentifier, FaxID uniqueidentifier, FileName nvarchar(60), Comment nvarchar(500), " &
            String.Join(", ", "CallNumbers CallerID CallCenterSubscriber OfflineTone OfflineCid CallCenterTone CallCenterCid Mdc SecurityCartablID PalsNumber PRICallerID PRISubscriber PhoneBookName".Split(" "c).Select(Function(c) c & " nvarchar(50)")) & ", " &
            String.Join(", ", "RecordServerID CardID ChannelID SaveType StartSaveDatePersian StartSaveDataGregorian StartSaveTime WeekDay StartSaveMode EndSaveMode RingCount Duration CallType FilesCount CallerIDType Played PlayLock CartablID IsDeleted IsProcessed IsArchived PhoneBookID".Split(" "c).Select(Function(c) c & " int")) &
            ", PersianStartSaveDateTime bigint, GregorianStartSaveDateTime bigint)")
        MainWindow.Exec("DELETE FROM [" & sTable & "]")
        Dim tag As String = "6" & New Random().Next(100000, 999999)
        MainWindow.Run(
            Sub(main)
                Dim ids As List(Of String) = MainWindow.PutCalls(sTable, tag, 1)
                ' an incoming call of a minute at 10:30:00 that day, its recording on the FTP server
                MainWindow.Exec("UPDATE [" & sTable & "] SET StartSaveDataGregorian = 20190312, StartSaveTime = 103000, Duration = 60, CallType = 17 WHERE CallID = @p0", ids(0))
                MainWindow.Exec("UPDATE OfflinePath SET Path = @p1 WHERE TF_Id = (SELECT LocationID FROM [" & sTable & "] WHERE CallID = @p0)", ids(0), "FTP:\\ftp" & tag & "\rec\")
                main.Setting.FTPUN = "" : main.Setting.bAnonymously = False
                Dim m As New CydeTec.TCallCenterMessage With {.m_sStartDate = "2019/03/12", .m_sStartTime = "10:30:00", .m_iDuration = 60, .m_iDirection = 0,
                    .m_sCallNumber = "", .m_sCid = "", .m_sCo = "", .m_sExt = ""}
                Dim mapper As CydeTec.frmMapper = main.m_mdi.MapperForm
                Try
                    mapper.Init(m, False)
                    mapper.Show()
                    Assert.True(MainWindow.WaitFor(Function() mapper.Text = "Find (1) Results"), mapper.Text)
                    mapper.dgv.Rows(0).Selected = True
                    mapper.tsmiWPlay.PerformClick()
                    Assert.Equal("user" & tag, main.Setting.FTPUN)
                    Assert.Equal("pw" & tag, main.Setting.FTPPWD)
                Finally
                    mapper.Hide()
                    main.Setting.FTPUN = "" : main.Setting.FTPPWD = ""
                End Try
            End Sub,
            Function(f)
                Dim d As CydeTec.frmFTPLogin = TryCast(f, CydeTec.frmFTPLogin)
                If d Is Nothing Then Return False
                d.cmbFTPUserName.Text = "user" & tag
                d.txtFTPPassword.Text = "pw" & tag
                d.btnLogon.PerformClick()
                Return True
            End Function)
    End Sub

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Class
