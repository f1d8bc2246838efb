Imports System.Net.Sockets
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ServiceMonitorTests
    ' The offline-process service (026 JalbeRix) and its console port, as the monitor names them.
    Private Const SERVICE As String = "JalbeRix"
    Private Const PORT As Integer = 2025

    Private Shared Function Listening(ByVal iPort As Integer) As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", iPort)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub StartService_StartsAndStopsTheProjectsService()
        Assert.Equal(0, frmHelp.StartService(My.Computer.Name, SERVICE, False, enmServiceTargetStatus.Start))
        Try
            Assert.True(TestDb.WaitFor(Function() Listening(PORT)), "the service's console should answer once it runs")
        Finally
            Assert.Equal(0, frmHelp.StartService(My.Computer.Name, SERVICE, False, enmServiceTargetStatus.Stop))
        End Try
        ' Stopping a stopped service fails.
        Assert.Equal(2, frmHelp.StartService(My.Computer.Name, SERVICE, False, enmServiceTargetStatus.Stop))
    End Sub

    <Fact>
    Public Sub ConnectButton_OpensATelnetWindowThatTalksToTheConsole()
        Assert.Equal(0, frmHelp.StartService(My.Computer.Name, SERVICE, False, enmServiceTargetStatus.Start))
        Dim frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, 1)
        Try
            Assert.True(TestDb.WaitFor(Function() Listening(PORT)))
            TestDb.Ctl(Of ComboBox)(frm, "cmbOfflineProcess").Text = "127.0.0.1"
            TestDb.Raise(frm, "btnConnectToNORDAREX_Click", TestDb.Ctl(Of Button)(frm, "btnConnectToOfflineProcess"), EventArgs.Empty)
            Dim tel As frmTelnet = Application.OpenForms.OfType(Of frmTelnet)().Single()
            Assert.True(TestDb.WaitFor(Function() TestDb.Ctl(Of TextBox)(tel, "txtLog").Text.Contains("UserName")), TestDb.Ctl(Of TextBox)(tel, "txtLog").Text)
            ' A line typed in the window goes to the console, which answers it.
            Dim iLines As Integer = TestDb.Ctl(Of TextBox)(tel, "txtLog").Text.Split("*"c).Length
            TestDb.Ctl(Of TextBox)(tel, "txtCommand").Text = "nobody"
            TestDb.Raise(tel, "txtCommand_KeyDown", TestDb.Ctl(Of TextBox)(tel, "txtCommand"), New KeyEventArgs(Keys.Enter))
            Assert.True(TestDb.WaitFor(Function() TestDb.Ctl(Of TextBox)(tel, "txtLog").Text.Split("*"c).Length > iLines), TestDb.Ctl(Of TextBox)(tel, "txtLog").Text)
            tel.Close()
        Finally
            frm.Dispose()
            frmHelp.StartService(My.Computer.Name, SERVICE, False, enmServiceTargetStatus.Stop)
        End Try
    End Sub

    <Fact>
    Public Sub Load_KeepsAUserWithoutTheRightsOutOfTheServiceControls()
        Dim iUser As Integer = TestDb.NewUserId()
        TestDb.SetAccess(iUser, "SERVICEMONITORING", 0)
        TestDb.SetAccess(iUser, "RECORDSLIST", 0)
        Using frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, iUser)
            frm.Show()
            Assert.Equal(frm.m_UnAccessedSize, frm.Size)
            Assert.Equal(0.0F, TestDb.Ctl(Of TableLayoutPanel)(frm, "pnlTotal").RowStyles(1).Height)
            Assert.False(TestDb.Ctl(Of LinkLabel)(frm, "lblOfflineProcessStart").Enabled)
            Assert.False(TestDb.Ctl(Of LinkLabel)(frm, "lblCentralizerStop").Enabled)
        End Using
        ' A user the administrator set no rights for has them all.
        Using frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, TestDb.NewUserId() + 1)
            frm.Show()
            Assert.NotEqual(frm.m_UnAccessedSize, frm.Size)
            Assert.True(TestDb.Ctl(Of LinkLabel)(frm, "lblOfflineProcessStart").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Load_ListsTheRecordServersAndTheCentralizerPriority()
        Dim sServer As String = "R" & Guid.NewGuid.ToString("N").Substring(0, 10)
        TestDb.Exec("INSERT INTO OfflineRecordServers (ServerName, UserName, OfflineProcessShare, IsActive) VALUES (@p0, 'u', 0, 1)", sServer)
        If CInt(TestDb.Scalar("SELECT COUNT(*) FROM tblCentralizerSetting")) = 0 Then
            TestDb.Exec("INSERT INTO tblCentralizerSetting (bArchiveTA) VALUES (0)")
        End If
        TestDb.Exec("UPDATE tblCentralizerSetting SET iPriority = 3")
        Using frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, 1)
            frm.Show()
            Assert.True(TestDb.WaitFor(Function() TestDb.Ctl(Of ComboBox)(frm, "cmbNORDAREX").Items.Contains(sServer)))
            Assert.True(TestDb.WaitFor(Function() TestDb.Ctl(Of ComboBox)(frm, "cmbCentralizerPriority").SelectedIndex = 2))
            ' Choosing another priority stores it (index + 1).
            TestDb.Ctl(Of ComboBox)(frm, "cmbCentralizerPriority").SelectedIndex = 4
            Assert.Equal(5, CInt(TestDb.Scalar("SELECT iPriority FROM tblCentralizerSetting")))
        End Using
    End Sub

    <Fact>
    Public Sub UdpButton_OpensAWatcherThatListsTheDatagramsOnItsPort()
        Using frm As New frmHelp("127.0.0.1", TestDb.ConnectionString, 1)
            Dim btn As Button = TestDb.Ctl(Of Button)(frm, "Button2")
            TestDb.Raise(frm, "btnTHWUDP_Click", btn, EventArgs.Empty)
            Dim w As NorvivexUDPWatcher.frmMain = Application.OpenForms.OfType(Of NorvivexUDPWatcher.frmMain)().Single()
            Try
                Assert.Equal(CInt(btn.Tag), w.PortNumber)
                Using u As New UdpClient()
                    Dim b() As Byte = Text.Encoding.ASCII.GetBytes("**ALIVE ARCHIVE")
                    u.Send(b, b.Length, "127.0.0.1", w.PortNumber)
                End Using
                Dim lst As ListBox = TestDb.Ctl(Of ListBox)(w, "lstMessages")
                Assert.True(TestDb.WaitFor(Function() lst.Items.Cast(Of Object)().Any(Function(o) o.ToString.EndsWith("**ALIVE ARCHIVE"))))
            Finally
                w.Close()
            End Try
        End Using
    End Sub
End Class
