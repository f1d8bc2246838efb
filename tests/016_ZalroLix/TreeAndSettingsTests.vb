Imports Xunit

''' <summary>The tree of recorders, cards and channels from the database, and the settings saved back.</summary>
Public Class TreeAndSettingsTests
    Implements IDisposable

    Private ReadOnly m_sServer As String = Unique("Z16T")
    Private ReadOnly m_nServer As Integer
    Private ReadOnly m_nCard As Integer
    Private ReadOnly m_ch1, m_ch2 As Integer
    Private Const UserId As Integer = 990016

    Public Sub New()
        EnsureTables()
        m_nServer = AddRecorder(m_sServer, 2)
        m_nCard = AddCard(m_nServer, 5)
        m_ch1 = AddChannel(m_nServer, m_nCard, 1, m_sServer & "-1")
        m_ch2 = AddChannel(m_nServer, m_nCard, 2, m_sServer & "-2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRecorder(m_nServer)
        Exec("DELETE FROM tblSecurityObjects WHERE iUserId = @p0", UserId)
        Exec("DELETE FROM [User] WHERE Id = @p0", UserId)
        ZalroLix.frmMain.iUserId = 1
    End Sub

    <Fact>
    Public Sub TreeShowsTheDatabaseRowsLessTheChannelsTheUserMayNotSee()
        ' a user with custom rights whose channel access marks channel 2 inactive
        Exec("DELETE FROM [User] WHERE Id = @p0", UserId)
        Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'x', 3)", UserId, "Z16USER")
        Exec("INSERT INTO tblSecurityObjects (chProject, chObjectName, iAccessMode, iUserId, iAccessLevel, iDate, chAdv) VALUES ('TelsacontactManager', 'CHANNELS', 3, @p0, 4, 0, @p1)",
             UserId, m_sServer & "~5~1~True~" & m_ch1 & "|" & m_sServer & "~5~2~False~" & m_ch2)
        ZalroLix.frmMain.iUserId = UserId
        Using f = LoadMain()
            Dim ch1 = FindChannel(f, m_sServer, 5, m_ch1)
            Assert.NotNull(ch1)
            Assert.Equal(m_sServer & "-1", GetPrivate(ch1, "lblChannelName").Text)
            Assert.Null(FindChannel(f, m_sServer, 5, m_ch2))
            ' a second load (F5) filters the channels the same way as the first
            Reload(f)
            Assert.NotNull(FindChannel(f, m_sServer, 5, m_ch1))
            Assert.Null(FindChannel(f, m_sServer, 5, m_ch2))
        End Using
    End Sub

    <Fact>
    Public Sub CardFileTypeIsSavedForAllItsChannels()
        Using f = LoadMain()
            f.OnSelect(FindChannel(f, m_sServer, 5, m_ch1).Card)
            ' Mp3
            GetPrivate(f, "cmbFileType").SelectedIndex = 2
            Reload(f)
            Assert.Equal(6, FindChannel(f, m_sServer, 5, m_ch1).info.OutputFileType)
            Assert.Equal(6, FindChannel(f, m_sServer, 5, m_ch2).info.OutputFileType)
        End Using
    End Sub

    <Fact>
    Public Sub ChannelCardAndRecorderSettingsAreSavedAndReadBack()
        Using f = LoadMain()
            ' a channel: MDC detection and its comment
            f.OnSelect(FindChannel(f, m_sServer, 5, m_ch1))
            GetPrivate(f, "chkchMdcDetection").Checked = True
            CallPrivate(f, "chkchMdcDetection_CheckedChanged", GetPrivate(f, "chkchMdcDetection"), EventArgs.Empty)
            GetPrivate(f, "txtchcomment").Text = "line to the bank"
            CallPrivate(f, "btnCommentSave_Click", GetPrivate(f, "btnCommentSave"), EventArgs.Empty)
            ' the card: fax detection on all its channels
            f.OnSelect(FindChannel(f, m_sServer, 5, m_ch1).Card)
            GetPrivate(f, "chkFaxDetect").Checked = True
            CallPrivate(f, "chkFaxDetect_CheckedChanged", GetPrivate(f, "chkFaxDetect"), EventArgs.Empty)
            ' the recorder: its path and login
            f.OnSelect(Recorders(f)(m_sServer))
            GetPrivate(f, "txtNORDAREXPath").Text = "D:\Records"
            GetPrivate(f, "txtUserName").Text = "rec-user"
            GetPrivate(f, "txtPassword").Text = "rec-pass"
            CallPrivate(f, "btnRecSave_Click", GetPrivate(f, "btnRecSave"), EventArgs.Empty)

            Reload(f)
            Dim ch1 = FindChannel(f, m_sServer, 5, m_ch1)
            Assert.True(ch1.info.MdcDetection)
            Assert.Equal("line to the bank", ch1.info.chComment)
            Assert.True(ch1.info.FaxDetection)
            Assert.True(FindChannel(f, m_sServer, 5, m_ch2).info.FaxDetection)
            Assert.False(FindChannel(f, m_sServer, 5, m_ch2).info.MdcDetection)
            Dim rec = Recorders(f)(m_sServer)
            Assert.Equal("D:\Records", rec.Info.NORDAREXPath)
            Assert.Equal("rec-user", rec.Info.UserName)
            Assert.Equal("rec-pass", rec.Info.Password)
        End Using
    End Sub
End Class
