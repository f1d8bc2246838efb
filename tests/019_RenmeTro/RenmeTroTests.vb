Imports Xunit
Imports SelveRia

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RenmeTroTests
    Private Shared ReadOnly AdminId As Integer = MakeUser(enmSecurityUserLevel.Administrator)

    Private Shared Function MakeUser(ByVal iLevel As enmSecurityUserLevel) As Integer
        Dim iUser As Integer = TestDb.NewUserId()
        TestDb.Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'x', @p2)", iUser, "U" & iUser.ToString, CInt(iLevel))
        Return iUser
    End Function

    ''' <summary>A call recorded on a new server (card 1, channel 2); returns its CallID.</summary>
    Friend Shared Function AddCall(ByVal sCallerId As String, Optional ByVal sComment As String = Nothing) As String
        Dim sServer As String = "S" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim sCall As String = Guid.NewGuid.ToString
        Dim sLocation As String = Guid.NewGuid.ToString
        Using con = TestDb.Open()
            TestDb.Exec(con, "INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'u', 0, 1)", sServer)
            Dim iServer As Integer = CInt(TestDb.Scalar("SELECT ServerID FROM OfflineRecordServers WHERE ServerName = @p0", sServer))
            TestDb.Exec(con, "INSERT INTO OfflineCard (RecordServerID, CardNum, iActive, Name) VALUES (@p0, 1, 1, @p1)", iServer, sServer)
            Dim iCard As Integer = CInt(TestDb.Scalar("SELECT CardID FROM OfflineCard WHERE Name = @p0", sServer))
            TestDb.Exec(con, "INSERT INTO OfflineChannel (RecordServerID, CardID, ChannelNum, Name, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars) VALUES (@p0, @p1, 2, 'Front desk', 0, 0, 0, 0, 0, 0)", iServer, iCard)
            Dim iChannel As Integer = CInt(TestDb.Scalar("SELECT ChannelID FROM OfflineChannel WHERE CardID = @p0", iCard))
            TestDb.Exec(con, "INSERT INTO OfflineLocation (LocationID, DBFolderName, ArchiveFolderID, ArchiveFolderName, RecordServerID, CardNum, ChannelNum) VALUES (@p0, 'D:\DB\', 1, 'Arc', @p1, 1, 2)", sLocation, iServer)
            TestDb.Exec(con, "INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, RingCount, Duration, CallType, FilesCount, CallNumbers, CallerID, CallerIDType, Played, PlayLock, IsDeleted, IsArchived, Comment) " &
                             "VALUES (@p0, @p1, @p2, @p3, @p4, 'f1', 6, 14030920, 20241210, 101500, 0, 0, 2, 8, 8, 2, 65, 17, 1, '', @p5, 1, 0, 0, 0, 0, @p6)",
                             sCall, iServer, iCard, iChannel, sLocation, sCallerId, If(CObj(sComment), DBNull.Value))
        End Using
        Return sCall
    End Function

    Private Shared Function C(ByVal o As Object, ByVal sName As String) As Object
        Return TestDb.Ctl(Of Object)(o, sName)
    End Function

    Friend Shared Function Open(ByVal sCall As String, Optional ByVal iUser As Integer = -1) As clsRenmeTro
        TestDb.CloseMessageBoxes()
        Dim r As New clsRenmeTro
        r.Init(TestDb.ConnectionString, If(iUser = -1, AdminId, iUser), "", sCall & "|OfflineCallInfo")
        Return r
    End Function

    <Fact>
    Public Sub FileProperties_ShowTheCallsData()
        Dim sCall As String = AddCall("09121234567", "first note")
        Dim f As frmFileInfo = Open(sCall).FileInfoForm

        Assert.Equal("Incoming", C(f, "lblCallType").Text)
        Assert.Equal("1", C(f, "lblCardID").Text)
        Assert.Equal("2", C(f, "lblChannelID").Text)
        Assert.Equal("Front desk", C(f, "lblChannelName").Text)
        Assert.Equal("09121234567", C(f, "lblCid").Text)
        Assert.Equal("mp3", C(f, "lblFileFormat").Text)
        Assert.EndsWith("\card1channel2\f1.MP3", C(f, "lblSavePath").Text)
        Assert.StartsWith("D:\DB\Arc\S", C(f, "lblSavePath").Text)
        Assert.Equal("first note", C(f, "txtcComment").Text)
        Assert.True(C(f, "tcMain").TabPages.Contains(C(f, "tbContactInfo")))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub FileProperties_HideTheTabsTheUserHasNoRightsFor()
        Dim iUser As Integer = MakeUser(enmSecurityUserLevel.Custom)
        TestDb.SetAccess(iUser, "PHONEBOOK", 0)
        TestDb.SetAccess(iUser, "RECORDSLIST", 1)
        Dim f As frmFileInfo = Open(AddCall("02100000001"), iUser).FileInfoForm

        Assert.False(C(f, "tcMain").TabPages.Contains(C(f, "tbContactInfo")))
        Assert.False(C(f, "tcMain").TabPages.Contains(C(f, "tbPlayedLogs")))
        Assert.True(C(f, "txtcComment").ReadOnly)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Comment_SavedIsReadBack()
        Dim sCall As String = AddCall("02100000002")
        Dim f As frmFileInfo = Open(sCall).FileInfoForm
        C(f, "txtcComment").Text = "call back tomorrow"
        TestDb.Raise(f, "btnCommentchange_Click", C(f, "btnCommentchange"), EventArgs.Empty)
        f.Dispose()

        Assert.Equal("call back tomorrow", TestDb.Scalar("SELECT Comment FROM OfflineCallInfo WHERE CallID = @p0", sCall).ToString)
        Assert.Equal("call back tomorrow", C(Open(sCall).FileInfoForm, "txtcComment").Text)
    End Sub

    <Fact>
    Public Sub Contact_AddedIsLinkedToTheCallAndToTheCallsWithItsNumber()
        Dim sNumber As String = "0215" & New Random().Next(100000, 999999).ToString
        Dim sCall As String = AddCall(sNumber)
        Dim sOther As String = AddCall(sNumber)
        Dim sStranger As String = AddCall(sNumber & "9")
        Dim uc As AddPhoneBookUC = Open(sCall).FileInfoForm.AddPhoneBookUC1
        C(uc, "txtchpfName").Text = "Ali"
        C(uc, "txtchName").Text = "R" & sNumber
        C(uc, "txtt1").Text = sNumber
        TestDb.Raise(uc, "btnEdit_Click", C(uc, "btnEdit"), EventArgs.Empty)

        Dim iId As Object = TestDb.Scalar("SELECT iId FROM tblIMS_CompanyPerson WHERE chName = @p0", "R" & sNumber)
        Assert.NotNull(iId)
        Assert.Equal(CInt(iId), CInt(TestDb.Scalar("SELECT PhoneBookID FROM OfflineCallInfo WHERE CallID = @p0", sCall)))
        Assert.Equal(CInt(iId), CInt(TestDb.Scalar("SELECT PhoneBookID FROM OfflineCallInfo WHERE CallID = @p0", sOther)))
        Assert.Equal("Ali R" & sNumber, TestDb.Scalar("SELECT PhoneBookName FROM OfflineCallInfo WHERE CallID = @p0", sOther).ToString)
        Assert.True(IsDBNull(TestDb.Scalar("SELECT PhoneBookID FROM OfflineCallInfo WHERE CallID = @p0", sStranger)))
    End Sub

    <Fact>
    Public Sub PlayedLogs_ListTheCallsHistoryByType()
        Dim sCall As String = AddCall("02100000003")
        For Each iType As Integer In {CInt(enmCallInfoActionType.Play), CInt(enmCallInfoActionType.ArchivingFile)}
            TestDb.Exec("INSERT INTO tblPlayLog (chSystemUserName, iUserId, chIP, CallId, chDateP, chDateG, chTime, bProfPlay, iProjectCd, iType) VALUES ('pc1', @p0, '127.0.0.1', @p1, '1403/09/20', '2024/12/10', '10:15', 0, 1, @p2)", AdminId, sCall, iType)
        Next
        Dim f As frmFileInfo = Open(sCall).FileInfoForm
        Assert.Equal(2, C(f, "dgv").Rows.Count)

        ' Only archiving.
        C(f, "chkAll").Checked = False
        C(f, "chkPlayed").Checked = False
        C(f, "chkSendto").Checked = False
        C(f, "chkViewFax").Checked = False
        C(f, "chkCartables").Checked = False
        C(f, "chkFindTarget").Checked = False
        C(f, "chkLock").Checked = False
        C(f, "chkArchive").Checked = True
        TestDb.Raise(f, "chkCartables_Click", C(f, "chkArchive"), EventArgs.Empty)
        Assert.Equal(1, C(f, "dgv").Rows.Count)
        Assert.Equal("آرشیو", C(f, "dgv").Rows(0).Cells(1).Value)
        f.Dispose()
    End Sub
End Class
