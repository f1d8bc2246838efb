Imports System.Reflection
Imports System.Threading
Imports Xunit
Imports DorroNia

''' <summary>
''' ucIconWindows as a client window hosts it: on its own UI thread, Init(connection, user, password)
''' with an admin user, connected through the centralizer client control to a running 024 with
''' the recorder stand-in behind it. A call on a recorder channel must open a pop-up.
''' </summary>
<Collection("Centralizer")>
Public Class IconWindowsTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private Shared s_host As Form
    Private Shared s_uc As ucIconWindows
    Private Shared ReadOnly s_messages As New List(Of String)
    Private ReadOnly m_fx As Centralizer

    Public Sub New(ByVal fx As Centralizer)
        m_fx = fx
        If s_host Is Nothing Then StartHost()
    End Sub

    Private Shared Sub StartHost()
        Dim iUser As Integer = TestDb.NewUserId()
        TestDb.Exec("INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, 'x', 2)", iUser, "IW" & iUser.ToString)
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                s_host = New Form With {.Text = "host"}
                                s_uc = New ucIconWindows
                                s_host.Controls.Add(s_uc)
                                s_host.Show()
                                AddHandler s_uc.UcObneTorClient1.OnMessage, Sub(mt, m)
                                                                                SyncLock s_messages
                                                                                    s_messages.Add(m)
                                                                                End SyncLock
                                                                            End Sub
                                s_uc.Init(TestDb.ConnectionString, iUser, "x")
                                ready.Set()
                                Application.Run(s_host)
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne(30000)
        Assert.True(WaitFor(Function() s_uc.UcObneTorClient1.State = ObneTorClient.ConnectionStateType.Connected, 30), "the control did not log in to 024")
    End Sub

    Private Shared Function WaitFor(ByVal f As Func(Of Boolean), ByVal iSeconds As Integer) As Boolean
        Dim t As DateTime = Now.AddSeconds(iSeconds)
        Do Until f()
            If Now > t Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>The pop-up of a recorder channel, or Nothing.</summary>
    Private Shared Function PopUp(ByVal sCard As String, ByVal sChannel As String) As frmIconwindow
        Dim mgr As clsMainManager = ucIconWindows.m_MainMgr
        If mgr Is Nothing Then Return Nothing
        SyncLock mgr
            Return mgr.ToList().FirstOrDefault(Function(f) f.m_sCardId = sCard AndAlso f.m_sChannelid = sChannel AndAlso f.m_sServer = Centralizer.Server)
        End SyncLock
    End Function

    Private Shared Function Label(ByVal f As frmIconwindow, ByVal sName As String) As String
        Return CType(f.GetType().GetProperty(sName, Flags).GetValue(f, Nothing), Label).Text
    End Function

    ''' <summary>Runs a pop-up's own menu handler on its thread, as a click does.</summary>
    Private Shared Sub Click(ByVal f As frmIconwindow, ByVal sHandler As String)
        f.Invoke(New Action(Sub() f.GetType().GetMethod(sHandler, Flags).Invoke(f, New Object() {f, EventArgs.Empty})))
    End Sub

    <Fact>
    Public Sub CallOpensAPopUpWithTheCallersNumberAndContactName()
        m_fx.Recorder.Call(0, 1, "44556677")
        Assert.True(WaitFor(Function() PopUp("0", "1") IsNot Nothing, 20), "no pop-up for the call")
        Dim f = PopUp("0", "1")
        Assert.Equal("44556677", Label(f, "lblPhone"))
        Assert.True(f.Visible)
        ' 024 finds the caller in the phone book; the pop-up shows the contact.
        Assert.True(WaitFor(Function() Label(f, "lblName").Contains("Karimi Nasrin"), 30), "no contact name: " & Label(f, "lblName"))
    End Sub

    <Fact>
    Public Sub HiddenPopUpStaysHidden()
        m_fx.Recorder.Call(0, 2, "5550002")
        Assert.True(WaitFor(Function() PopUp("0", "2") IsNot Nothing AndAlso PopUp("0", "2").Visible, 20), "no pop-up for the call")
        Dim f = PopUp("0", "2")
        Click(f, "HideMnu_Click")
        Assert.False(f.Visible)
        ' More of the call (rings) and the alarm clock keep coming; the window stays hidden.
        m_fx.Recorder.SendEvent("RING|" & Now.ToString("yyyyMMddHHmmss") & "|0|2|3|")
        Assert.True(WaitFor(Function() Label(f, "lblRing") = "3", 20), "the ring did not reach the hidden pop-up")
        Thread.Sleep(2500)
        Assert.False(f.Visible)
        Assert.Contains(f, ucIconWindows.m_MainMgr)
    End Sub

    Private Shared Function SentToRecorder(ByVal sCommand As String) As Boolean
        SyncLock s_messages
            Return s_messages.Any(Function(m) m.StartsWith(Centralizer.Server & "<-") AndAlso m.Contains(sCommand))
        End SyncLock
    End Function

    <Fact>
    Public Sub SetDTMFSendsTheCodeToTheChannel()
        s_host.Invoke(New Action(Sub()
                                     Dim f As frmSetDTMF = ucIconWindows.m_MainMgr.SetDTMFCodeForm
                                     f.Init(Centralizer.Server, "0", "4")
                                     CType(f.GetType().GetProperty("txt", Flags).GetValue(f, Nothing), TextBox).Text = "58"
                                     f.GetType().GetMethod("btn_Click", Flags).Invoke(f, New Object() {f, EventArgs.Empty})
                                 End Sub))
        Assert.True(WaitFor(Function() SentToRecorder("USERDTMF(0,4,58)"), 20), "USERDTMF did not reach the recorder")
    End Sub

    <Fact>
    Public Sub AddToCartableGivesTheCallTheCartablesCode()
        TestDb.Exec("IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[SecurityCartable]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[SecurityCartable] ([ID] [int] IDENTITY (1, 1) NOT NULL, [CartableName] [nvarchar] (50) NOT NULL, [CartableColor] [nvarchar] (20) NOT NULL, [DTMFCode] [nvarchar] (50) NULL, [Comment] [nvarchar] (70) NULL, [Editable] [tinyint] NOT NULL, [Virtual] [bit] NULL, [Path] [nvarchar](500) Null, [DelFiles] [bit] Null) ON [PRIMARY]")
        TestDb.Exec("IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[OfflineBlackList]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[OfflineBlackList] ([iId] [int] IDENTITY(1,1) NOT NULL, [iCartableId] [int] NOT NULL, [chNum] [nvarchar](50) NOT NULL, [chDes] [ntext] NULL, [iPercent] [int] NULL, [iUserId] [int] NOT NULL, [chLastEditTime] [nvarchar](50) NOT NULL, [chCreateTime] [nvarchar](50) NOT NULL) ON [PRIMARY]")
        Dim sName As String = "IW" & Guid.NewGuid.ToString("N").Substring(0, 8)
        TestDb.Exec("INSERT INTO SecurityCartable (CartableName, CartableColor, Comment, Editable) VALUES (@p0, '#FF0000', 'iw', 1)", sName)
        Dim sId As String = TestDb.Scalar("SELECT MAX(ID) FROM SecurityCartable WHERE CartableName = @p0", sName).ToString
        TestDb.Exec("INSERT INTO OfflineBlackList (iCartableId, chNum, iPercent, iUserId, chLastEditTime, chCreateTime) VALUES (@p0, '7390', 100, 1, '', '')", CInt(sId))

        m_fx.Recorder.Call(1, 3, "5550003")
        Assert.True(WaitFor(Function() PopUp("1", "3") IsNot Nothing, 20), "no pop-up for the call")
        Dim f = PopUp("1", "3")
        Dim bRaised As Boolean = False
        AddHandler s_uc.OnWantAddToCartable, Sub(srv, sRef, c, ch) bRaised = (c = 1 AndAlso ch = 3)
        Click(f, "AddToCartablesToolStripMenuItem_Click")
        ' The cartables window (020) opens; the user ticks the cartable, presses OK and closes it.
        Dim dlg As Form = Nothing
        Assert.True(WaitFor(Function()
                                dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is SolsaBex.frmMain)
                                Return dlg IsNot Nothing AndAlso dlg.Visible
                            End Function, 20), "the cartables window did not open")
        Thread.Sleep(500)
        dlg.Invoke(New Action(Sub()
                                  Dim uc = CType(dlg.GetType().GetProperty("UcCartables1", Flags).GetValue(dlg, Nothing), SolsaBex.ucCartables)
                                  Dim dgv = CType(uc.GetType().GetProperty("dgv", Flags).GetValue(uc, Nothing), DataGridView)
                                  For Each r As DataGridViewRow In dgv.Rows
                                      If Convert.ToString(r.Cells(0).Value) = sId Then r.Cells(1).Value = True
                                  Next
                                  uc.GetType().GetMethod("btnOk_Click", Flags).Invoke(uc, New Object() {uc, EventArgs.Empty})
                                  dlg.Close()
                              End Sub))
        ' The code goes through 024 to the recorder, which files the call under it.
        Assert.True(WaitFor(Function() SentToRecorder("USERDTMF(1,3,7390)"), 20), "USERDTMF did not reach the recorder")
        Assert.True(WaitFor(Function() bRaised, 5))
    End Sub
End Class
