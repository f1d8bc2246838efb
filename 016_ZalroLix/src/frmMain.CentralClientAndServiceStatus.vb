' Keeps the main window in step with a central recording client and with three Windows services.
' Client events arrive tagged with a server name and are routed into the recorder list arRecorder,
' or they drive one shared download progress bar. Connection changes update a status item, and a
' server-status query is sent as soon as the link is up. Child windows for signal, DC, HDLC log,
' vox settings and restart prompts are kept in fields and rebuilt on demand once disposed. One
' background worker polls the three services on the database host and reports each status to the
' UI thread; the start, stop and restart buttons set ServiceControllerChange.ServiceName and then
' hand an action code to a second worker.
Imports ObneTorClient
Imports System.Data.SqlClient
Imports NorvivexOnlinePlayer
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Net.Sockets
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so code that reaches the form through frmMain.this finds
        ' its controls already built.
        frmMain.this = Me
    End Sub

#Region "Central Client"

    Dim _inEdit As Boolean = False
    ''' <summary>
    ''' Recorder list that every client event below is routed into, keyed by the normalized server
    ''' name or, for disconnects, by each item's own server-name text box.
    ''' </summary>
    Friend arRecorder As New CRecorders
    Dim m_nChangeState As Integer = 0
    ''' <summary>
    ''' Routes each client event to arRecorder or to the download bar according to its type; the
    ''' outer Try discards any exception, so one bad event does not affect the events after it.
    ''' </summary>
    Private Sub UcObneTorClient1_OnEvent(ByVal eventType As ObneTorClient.EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String) Handles UcObneTorClient1.OnEvent
        Try
            ' Strips spaces and upper-cases the name so one server always reaches CRecorders in a
            ' single form, e.g. "rec 01" becomes "REC01".
            ServerName = ServerName.Replace(" ", "").ToUpper
            Select Case eventType
                Case eventType.ServerStatus
                    arRecorder.RefreshItem(ServerName, sInfo)
                ' Card added, card ID changed and card removed events are accepted but change
                ' nothing.
                Case eventType.CardAdded

                Case eventType.CardIDChanged

                Case eventType.CardRemoved

                Case eventType.SignalingVFDChanged
                    ' Each VFD change refreshes the server item with sInfo inside its own Try, so
                    ' a failed refresh only drops that update.
                    Try
                        arRecorder.RefreshItem(ServerName, sInfo)
                    Catch ex As Exception

                    End Try
                Case eventType.DcVfdChanged
                    Try
                        arRecorder.RefreshItem(ServerName, sInfo)
                    Catch ex As Exception

                    End Try
                Case eventType.RecordStarted
                    ' Recording and channel add/remove events pass the event type itself and an
                    ' empty info string, and CRecorders works out the change from the type.
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, "")
                Case eventType.RecordStopped
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, "")

                Case eventType.CardChannelAdded
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, "")
                Case eventType.CardChannelRemoved
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, "")
                Case eventType.ServerAttached
                    ' Marks the server item "Attach" first, then refreshes the card's channels,
                    ' passing -1 in place of a channel number together with the card-level
                    ' CardStatus type.
                    arRecorder.RefreshItem(ServerName, "Attach")

                    arRecorder.RefreshChannelItem(ServerName, nCardNum, -1, ObneTorClient.EventType.CardStatus, "")
                Case eventType.ServerDetached
                    ' A detach only refreshes the card's channels with CardDetached; the server
                    ' item itself is not given new text here.
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, -1, ObneTorClient.EventType.CardDetached, "")
                Case eventType.DownloadFirmwareStatus
                    Try
                        ' The progress text is normalized before testing, and "END" is checked
                        ' first, so a text that contains both END and WAIT hides the bar. Example:
                        ' " 37 " becomes "37", which sets the bar to 37 and the label to "Download
                        ' Firmware(37)"; "Please wait" becomes "PLEASEWAIT" and matches WAIT.
                        sAdditionalInfo = sAdditionalInfo.Replace(" ", "").ToUpper
                        If sAdditionalInfo.Contains("END") Then
                            lblDownloadMsg.Visible = False
                            pbDownload.Visible = False
                        ElseIf IsNumeric(sAdditionalInfo) Then
                            ' The numeric text is converted implicitly to the bar's Integer value;
                            ' a number above the Maximum of 74 makes ProgressBar.Value throw, and
                            ' the Catch below drops that update.
                            pbDownload.Value = sAdditionalInfo
                            lblDownloadMsg.Text = "Download Firmware(" & sAdditionalInfo & ")"
                        ElseIf sAdditionalInfo.Contains("WAIT") Then
                            lblDownloadMsg.Text = "Download Firmware..."
                            lblDownloadMsg.Visible = True
                            ' WAIT resets the Maximum to 74 but leaves Value unchanged, so the bar
                            ' shows whatever value the previous download reached until a number
                            ' arrives.
                            pbDownload.Maximum = 74
                            pbDownload.Visible = True
                        End If
                    Catch ex As Exception

                    End Try
                ' Update and upgrade firmware events are accepted without any action.
                Case eventType.UpdateFirmware
                Case eventType.UpgradeFirmware
                    '74%Wait
                Case eventType.DownloadCptStatus
                    Try
                        ' Uses the same END / number / WAIT scheme and the same bar and label as
                        ' the firmware download, with only the label text changed to TMS.
                        sAdditionalInfo = sAdditionalInfo.Replace(" ", "").ToUpper
                        If sAdditionalInfo.Contains("END") Then
                            lblDownloadMsg.Visible = False
                            pbDownload.Visible = False
                        ElseIf IsNumeric(sAdditionalInfo) Then
                            pbDownload.Value = sAdditionalInfo
                            lblDownloadMsg.Text = "Download TMS(" & sAdditionalInfo & ")"
                        ElseIf sAdditionalInfo.Contains("WAIT") Then
                            lblDownloadMsg.Text = "Download TMS..."
                            lblDownloadMsg.Visible = True
                            pbDownload.Maximum = 74
                            pbDownload.Visible = True
                        End If
                    Catch ex As Exception

                    End Try
                Case eventType.ServerDisconnected
                    Try
                        ' A disconnect of the central link marks every recorder item
                        ' "DisConnected", whatever ServerName the event carries, using each item's
                        ' own server-name text.
                        For i As Integer = 0 To arRecorder.Count - 1
                            arRecorder.RefreshItem(arRecorder.Item(i).txtServerName.Text, "DisConnected")

                        Next
                    Catch ex As Exception

                    End Try
                Case EventType.HDLC
                    ' HDLC data and HDLC errors are the only channel events that pass
                    ' sAdditionalInfo on as the payload.
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, sAdditionalInfo)
                Case eventType.HDLCError
                    arRecorder.RefreshChannelItem(ServerName, nCardNum, nChannelNum, eventType, sAdditionalInfo)
            End Select

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Shows the client's connection state in the status item.
    ''' </summary>
    Private Sub UcObneTorClient1_OnConntionStateChanged(ByVal state As ObneTorClient.ConnectionStateType, ByVal iCount As Integer) Handles UcObneTorClient1.OnConntionStateChanged

        Try
            ' The first matching Case wins.
            Select Case state
                Case ObneTorClient.ConnectionStateType.Connected
                    ' After connecting, the status item shows the server name with the globe icon,
                    ' and a status query is sent to the server right away.
                    statuspic.Text = "Connected(" & UcObneTorClient1.ServerName & ")"
                    statuspic.Image = My.Resources.Globe_16x16
                    UcObneTorClient1.SendCommand("Servers Status?")
                Case ObneTorClient.ConnectionStateType.ResolvingHostName
                    ' Resolving, disconnected, connecting and authenticating states all show the
                    ' same "Connecting..." text and process icon.
                    statuspic.Text = "Connecting...(" & UcObneTorClient1.ServerName & ")"

                    statuspic.Image = My.Resources.process_16x16
                Case ObneTorClient.ConnectionStateType.DisConnected
                    statuspic.Text = "Connecting...(" & UcObneTorClient1.ServerName & ")"
                    statuspic.Image = My.Resources.process_16x16

                Case ObneTorClient.ConnectionStateType.Connecting
                    statuspic.Text = "Connecting...(" & UcObneTorClient1.ServerName & ")"
                    statuspic.Image = My.Resources.process_16x16

                Case ObneTorClient.ConnectionStateType.Authentication
                    statuspic.Text = "Connecting...(" & UcObneTorClient1.ServerName & ")"
                    statuspic.Image = My.Resources.process_16x16

            End Select
        Catch

        End Try
    End Sub


#End Region

#Region "Online Player"

    ''' <summary>
    ''' Starting online play sets the Voise_Off image on picOnlinePlay, and stopping it (below) sets
    ''' Voise_On.
    ''' </summary>
    Private Sub UcOnlinePlayer1_OnStartOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer) Handles UcOnlinePlayer1.OnStartOnlinePlay
        Try
            picOnlinePlay.Image = My.Resources.Voise_Off
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UcOnlinePlayer1_OnStopOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer) Handles UcOnlinePlayer1.OnStopOnlinePlay
        Try
            picOnlinePlay.Image = My.Resources.Voise_On

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Show Signaling and Dc Frame"
#Region "Show Channel Tab"

    Public chShowSignalingmgr As New CChannels
    Public chShowDCmgr As New CChannels
#End Region
    ''' <summary>
    ''' Created when frmMain is built; SignalForm replaces it only after it has been disposed, which
    ''' happens once a shown form is closed.
    ''' </summary>
    Public WithEvents m_frmSignal As New frmSignal
    Private nChannelRowIndex As Integer
    Public Property SignalForm() As frmSignal
        Get
            ' Assigning a WithEvents field rewires any Handles clauses to the new instance, so
            ' handlers keep working after the form is rebuilt.
            If m_frmSignal Is Nothing OrElse m_frmSignal.IsDisposed Then
                m_frmSignal = New frmSignal

            End If
            Return m_frmSignal
        End Get
        Set(ByVal Value As frmSignal)
            m_frmSignal = Value
        End Set
    End Property

    Public WithEvents m_frmDC As New frmDC

    Public Property DCForm() As frmDC
        Get
            If m_frmDC Is Nothing OrElse m_frmDC.IsDisposed Then
                m_frmDC = New frmDC
            End If
            Return m_frmDC
        End Get
        Set(ByVal Value As frmDC)
            m_frmDC = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the signal and DC forms, this field starts as Nothing, so the first read of
    ''' ViewHDLCForm creates the viewer.
    ''' </summary>
    Public WithEvents m_ViewHDLC As frmViewHDLC
    Public Property ViewHDLCForm() As frmViewHDLC
        Get
            If m_ViewHDLC Is Nothing OrElse m_ViewHDLC.IsDisposed Then
                m_ViewHDLC = New frmViewHDLC
            End If
            Return m_ViewHDLC
        End Get
        Set(ByVal Value As frmViewHDLC)
            m_ViewHDLC = Value
        End Set
    End Property
    ''' <summary>
    ''' Passes the port, message and raw bytes to the HDLC viewer, creating it on first use; any
    ''' failure is discarded.
    ''' </summary>
    Public Sub OnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin() As Byte, ByVal Port As Integer)
        Try
            Me.ViewHDLCForm.AddHDLClogs(Port, sMsg, bin)


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Companes Provider"

    ''' <summary>
    ''' Fills m_colors with 37 stock pens in a fixed order; LastColors reads m_colors(0) and Count,
    ''' so this must run before that property is first read.
    ''' </summary>
    Private Sub InitColors()
        m_colors = New Collections.ObjectModel.Collection(Of Pen)
        m_colors.Add(System.Drawing.Pens.Red)
        m_colors.Add(System.Drawing.Pens.Green)
        m_colors.Add(System.Drawing.Pens.Blue)
        m_colors.Add(System.Drawing.Pens.Orange)
        m_colors.Add(System.Drawing.Pens.Gray)
        m_colors.Add(System.Drawing.Pens.Brown)
        m_colors.Add(System.Drawing.Pens.BlueViolet)
        m_colors.Add(System.Drawing.Pens.BurlyWood)
        m_colors.Add(System.Drawing.Pens.CadetBlue)
        m_colors.Add(System.Drawing.Pens.Chartreuse)
        m_colors.Add(System.Drawing.Pens.Crimson)
        m_colors.Add(System.Drawing.Pens.Chocolate)
        m_colors.Add(System.Drawing.Pens.CornflowerBlue)
        m_colors.Add(System.Drawing.Pens.DarkBlue)
        m_colors.Add(System.Drawing.Pens.DarkGoldenrod)
        m_colors.Add(System.Drawing.Pens.DarkKhaki)
        m_colors.Add(System.Drawing.Pens.DarkOrange)
        m_colors.Add(System.Drawing.Pens.DarkSalmon)
        m_colors.Add(System.Drawing.Pens.DarkSeaGreen)
        m_colors.Add(System.Drawing.Pens.DarkSlateBlue)
        m_colors.Add(System.Drawing.Pens.DarkTurquoise)
        m_colors.Add(System.Drawing.Pens.DarkViolet)
        m_colors.Add(System.Drawing.Pens.DeepPink)
        m_colors.Add(System.Drawing.Pens.DeepSkyBlue)
        m_colors.Add(System.Drawing.Pens.DodgerBlue)
        m_colors.Add(System.Drawing.Pens.FloralWhite)
        m_colors.Add(System.Drawing.Pens.Fuchsia)
        m_colors.Add(System.Drawing.Pens.Gainsboro)
        m_colors.Add(System.Drawing.Pens.GhostWhite)
        m_colors.Add(System.Drawing.Pens.Gold)
        m_colors.Add(System.Drawing.Pens.Honeydew)
        m_colors.Add(System.Drawing.Pens.HotPink)
        m_colors.Add(System.Drawing.Pens.Ivory)
        m_colors.Add(System.Drawing.Pens.Khaki)
        m_colors.Add(System.Drawing.Pens.Lavender)
        m_colors.Add(System.Drawing.Pens.LightBlue)
        m_colors.Add(System.Drawing.Pens.LightCyan)

    End Sub


    ''' <summary>
    ''' The fixed seed 255 makes the random colors that follow the stock pens come out the same on
    ''' every run.
    ''' </summary>
    Dim m_rndColor As New Random(255)
    ''' <summary>
    ''' Starts at -1 so that the first read of LastColors returns index 0.
    ''' </summary>
    Dim ncolcounter As Integer = -1
    ''' <summary>
    ''' Each read advances to the next pen, so callers get a different pen every time, and a pen is
    ''' never given out twice.
    ''' </summary>
    Public ReadOnly Property LastColors() As Pen
        Get
            ' With the 37 stock pens, reads one to 37 return them in order. On the 38th read the
            ' counter is 36 and 37 > 37 fails, so a new pen is made.
            If (m_colors.Count > ncolcounter + 1) Then
                ncolcounter += 1
                Return m_colors.Item(ncolcounter)
            Else


                ' Next(0, 255) returns 0 to 254, so each random channel stays below 255.
                Dim newcolor As Color = Color.FromArgb(m_rndColor.Next(0, 255), m_rndColor.Next(0, 255), m_rndColor.Next(0, 255))

                ' The new pen copies the width of the first stock pen and is appended, so the list
                ' grows by one with each read after the stock pens run out.
                Dim newPen As New System.Drawing.Pen(newcolor, m_colors(0).Width)
                m_colors.Add(newPen)
                ncolcounter += 1
                Return newPen
            End If


        End Get
    End Property
#End Region

#Region "Vox Setting"

    Private WithEvents _VoxSetting As frmVoxSetting
    Public Property VoxSettingform() As frmVoxSetting
        Get
            ' Same rebuild-after-dispose pattern as the signal and DC forms; this field also
            ' starts as Nothing until first read.
            If _VoxSetting Is Nothing OrElse _VoxSetting.IsDisposed Then
                _VoxSetting = New frmVoxSetting

            End If
            Return _VoxSetting
        End Get
        Set(ByVal Value As frmVoxSetting)
            _VoxSetting = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the vox settings window with the channel's server name text, card number and channel
    ''' number, then shows it without blocking; calling it again while the window is open reloads
    ''' the same window.
    ''' </summary>
    Public Sub AdvanceVoxSetting(ByRef ch As Channel)
        Try
            VoxSettingform.Init(ch.Card.Recorder.txtServerName.Text, ch.Card.Cardnum, ch.info.ChannelNum)
            VoxSettingform.Show()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Service Status"
    ''' <summary>
    ''' Polls the three services forever on this worker's thread and passes each status to
    ''' ProgressChanged, since the buttons can only be touched on the UI thread.
    ''' </summary>
    Private Sub bwServiceStatus_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwServiceStatus.DoWork
        ' "." means the local machine; it stays in use if the connection string cannot be parsed.
        Dim sDatasource As String = "."
        Try
            Dim bld As New SqlConnectionStringBuilder(g_connectionstring)
            sDatasource = clsProtocol.HostOf(bld.DataSource)
            ' Start, stop and restart act on the database host named in the connection string, not
            ' on this machine: the Data Source without its "tcp:" prefix, instance name or port.
            ServiceControllerChange.MachineName = sDatasource
        Catch ex As Exception

        End Try
        ' The loop has no exit condition of its own; it ends only through the IsDisposed check
        ' below.
        Do While True
            Try

                If Me.IsDisposed Then Return

                ' One ServiceController is reused for all three services by changing ServiceName
                ' before each Status read. Each read is in its own Try, so a service that is
                ' missing or cannot be reached skips only its own report.
                ServiceController1.MachineName = sDatasource
                Try
                    ServiceController1.ServiceName = SynoVioService

                    ' The progress value is used as a service code, not a percentage: 1 for
                    ' SynoVioService, 2 for JalbeRixService, 3 for ObneTorService. The status
                    ' travels as the UserState.
                    bwServiceStatus.ReportProgress(1, ServiceController1.Status)
                Catch ex As Exception

                End Try
                Try
                    ServiceController1.ServiceName = JalbeRixService
                    bwServiceStatus.ReportProgress(2, ServiceController1.Status)
                Catch ex As Exception

                End Try


                Try

                    ServiceController1.ServiceName = ObneTorService
                    bwServiceStatus.ReportProgress(3, ServiceController1.Status)
                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try
            ' Sets the polling interval, so the status buttons lag the real service state by up to
            ' about three seconds.
            Threading.Thread.Sleep(3000)
        Loop

    End Sub


    ''' <summary>
    ''' Runs on the UI thread and picks a status-button image for the service code sent by the
    ''' polling loop.
    ''' </summary>
    Private Sub bwServiceStatus_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwServiceStatus.ProgressChanged
        Try
            Select Case e.ProgressPercentage
                Case 1
                    ' The image is borrowed from the start or stop button. Running, StartPending
                    ' and ContinuePending get the start image; Stopped, StopPending, Paused and
                    ' PausePending get the stop image.
                    Select Case CType(e.UserState, ServiceProcess.ServiceControllerStatus)
                        Case ServiceProcess.ServiceControllerStatus.ContinuePending

                            btnArchiveServerStatus.Image = btnStartAchiveServer.Image

                        Case ServiceProcess.ServiceControllerStatus.Paused

                            btnArchiveServerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.PausePending

                            btnArchiveServerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Running

                            btnArchiveServerStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StartPending

                            btnArchiveServerStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Stopped

                            btnArchiveServerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StopPending

                            btnArchiveServerStatus.Image = btnStopArchiveServer.Image

                    End Select
                ' Code 2 drives the offline-process status button with the same status-to-image
                ' mapping.
                Case 2
                    Select Case CType(e.UserState, ServiceProcess.ServiceControllerStatus)
                        Case ServiceProcess.ServiceControllerStatus.ContinuePending

                            btnOfflineProcessStatus.Image = btnStartAchiveServer.Image

                        Case ServiceProcess.ServiceControllerStatus.Paused

                            btnOfflineProcessStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.PausePending

                            btnOfflineProcessStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Running

                            btnOfflineProcessStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StartPending

                            btnOfflineProcessStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Stopped

                            btnOfflineProcessStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StopPending

                            btnOfflineProcessStatus.Image = btnStopArchiveServer.Image

                    End Select
                ' Code 3 drives the centralizer status button with the same mapping.
                Case 3
                    Select Case CType(e.UserState, ServiceProcess.ServiceControllerStatus)
                        Case ServiceProcess.ServiceControllerStatus.ContinuePending

                            btnCentralizerStatus.Image = btnStartAchiveServer.Image

                        Case ServiceProcess.ServiceControllerStatus.Paused

                            btnCentralizerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.PausePending

                            btnCentralizerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Running

                            btnCentralizerStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StartPending

                            btnCentralizerStatus.Image = btnStartAchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.Stopped

                            btnCentralizerStatus.Image = btnStopArchiveServer.Image
                        Case ServiceProcess.ServiceControllerStatus.StopPending

                            btnCentralizerStatus.Image = btnStopArchiveServer.Image

                    End Select

            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared by the three start buttons; the clicked button's name chooses which service
    ''' ServiceControllerChange targets.
    ''' </summary>
    Private Sub btnStartAchiveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartAchiveServer.Click, btnStartOfflineprocess.Click, btnStartCentralizer.Click
        Try
            ' Checked before ServiceName is touched, so a click during a running job leaves
            ' ServiceControllerChange as that job set it.
            If bwSericeController.IsBusy Then Return
            Select Case sender.name
                Case btnStartAchiveServer.Name
                    ServiceControllerChange.ServiceName = SynoVioService
                Case btnStartOfflineprocess.Name
                    ServiceControllerChange.ServiceName = JalbeRixService
                Case btnStartCentralizer.Name
                    ServiceControllerChange.ServiceName = ObneTorService
                Case Else
                    Return
            End Select
            If bwSericeController.IsBusy = False Then
                ' The status buttons are disabled and pbService is shown before the job starts;
                ' nothing in this handler enables them again.
                btnArchiveServerStatus.Enabled = False
                btnCentralizerStatus.Enabled = False
                btnOfflineProcessStatus.Enabled = False
                pbService.Visible = True
                ' Start clicks pass 1 as the worker argument, stop clicks pass 2 and restart
                ' clicks pass 0.
                bwSericeController.RunWorkerAsync(1)

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the start handler for the three stop buttons, with action code 2.
    ''' </summary>
    Private Sub btnStopArchiveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopArchiveServer.Click, btnStopOfflineprocess.Click, btnStopCentralizer.Click
        Try
            If bwSericeController.IsBusy Then Return
            Select Case sender.name
                Case btnStopArchiveServer.Name
                    ServiceControllerChange.ServiceName = SynoVioService
                Case btnStopOfflineprocess.Name
                    ServiceControllerChange.ServiceName = JalbeRixService
                Case btnStopCentralizer.Name
                    ServiceControllerChange.ServiceName = ObneTorService

                Case Else
                    Return
            End Select
            Try
            Catch ex As Exception

            End Try
            If bwSericeController.IsBusy = False Then
                btnArchiveServerStatus.Enabled = False
                btnCentralizerStatus.Enabled = False
                btnOfflineProcessStatus.Enabled = False
                pbService.Visible = True
                bwSericeController.RunWorkerAsync(2)

            End If

        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for the three restart buttons, with action code 0.
    ''' </summary>
    Private Sub btnRestartArchiveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartArchiveServer.Click, btnRestartOfflineprocess.Click, btnRestartCentralizer.Click
        Try
            If bwSericeController.IsBusy Then Return
            Select Case sender.name
                Case btnRestartArchiveServer.Name
                    ServiceControllerChange.ServiceName = SynoVioService
                Case btnRestartOfflineprocess.Name
                    ServiceControllerChange.ServiceName = JalbeRixService
                Case btnRestartCentralizer.Name
                    ServiceControllerChange.ServiceName = ObneTorService
                Case Else
                    Return
            End Select
            Try

            Catch ex As Exception

            End Try
            If bwSericeController.IsBusy = False Then
                btnArchiveServerStatus.Enabled = False
                btnCentralizerStatus.Enabled = False
                btnOfflineProcessStatus.Enabled = False
                pbService.Visible = True
                bwSericeController.RunWorkerAsync(0)

            End If

        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the restart prompt for the offline-process service, showing only the JalbeRix label;
    ''' ArchiveRestartForm below shows only the SynoVio label. Each prompt is rebuilt only after it
    ''' has been disposed.
    ''' </summary>
    Public Property OfflineRestartForm() As frmRestartService
        Get
            If m_OfflineRestartForm Is Nothing OrElse m_OfflineRestartForm.IsDisposed Then
                m_OfflineRestartForm = New frmRestartService
                m_OfflineRestartForm.lblJalbeRixServiceName.Visible = True
                m_OfflineRestartForm.lblSynoVioServer.Visible = False

            End If
            Return m_OfflineRestartForm
        End Get
        Set(ByVal Value As frmRestartService)
            m_OfflineRestartForm = Value

        End Set
    End Property

    Public Property ArchiveRestartForm() As frmRestartService
        Get
            If m_ArchiveRestartForm Is Nothing OrElse m_ArchiveRestartForm.IsDisposed Then
                m_ArchiveRestartForm = New frmRestartService
                m_ArchiveRestartForm.lblJalbeRixServiceName.Visible = False
                m_ArchiveRestartForm.lblSynoVioServer.Visible = True

            End If
            Return m_ArchiveRestartForm
        End Get
        Set(ByVal Value As frmRestartService)
            m_ArchiveRestartForm = Value
        End Set
    End Property
    ''' <summary>
    ''' Once set, these flags stay True for the life of the form, because nothing in this file
    ''' clears them.
    ''' </summary>
    Dim m_bOfflineRestartIgnore As Boolean = False
    Dim m_bArchiveRestartIgnore As Boolean = False
    ''' <summary>
    ''' Asks the user, in a modal dialog, whether to restart the offline or archive service. Abort
    ''' turns off further prompts of that kind, Ignore skips only this time, and OK calls
    ''' RestartService. Any other result, such as Cancel from closing the dialog, does nothing.
    ''' </summary>
    Public Sub RestartServiceNeed(ByVal bOffline As Boolean)
        Dim result As DialogResult = Windows.Forms.DialogResult.Cancel
        If bOffline Then
            If m_bOfflineRestartIgnore Then Return
            result = OfflineRestartForm.ShowDialog()
        Else
            If m_bArchiveRestartIgnore Then Return
            result = ArchiveRestartForm.ShowDialog
        End If


        Select Case result
            Case Windows.Forms.DialogResult.Abort
                If bOffline Then
                    m_bOfflineRestartIgnore = True
                Else
                    m_bArchiveRestartIgnore = True

                End If
            Case Windows.Forms.DialogResult.Ignore

            Case Windows.Forms.DialogResult.OK
                RestartService(bOffline)



        End Select
    End Sub
#End Region


End Class
