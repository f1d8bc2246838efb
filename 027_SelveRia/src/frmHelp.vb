' The form starts, stops, restarts and uninstalls four Windows services on servers picked in combo
' boxes, and it opens telnet windows and UDP watchers on ports held in control Tags. On load it
' checks access through m_sql, which can shrink the form or disable the service links, and then
' starts two background workers. bwNetWork fills all four server combo boxes with enumerated
' network hosts, while bwInit loads the active servers for cmbNORDAREX and the stored centralizer
' priority from the database. The link handlers clean up the combo text and call the shared
' StartService, which turns a restart into a stop followed by a start, and retries after
' reconnecting when an error mentions access or login. The priority combo writes changes back to
' tblCentralizerSetting, where index 3 stands for a stored priority of 0.
Imports System.ServiceProcess
Imports NorvivexPortMonitoring
Public Class frmHelp
    ''' <summary>
    ''' Backing field for ChooseServer; it is filled lazily by the getter and read directly by
    ''' lblphelper_LinkClicked.
    ''' </summary>
    Private m_poChooseServer As frmChooseServer
    ''' <summary>
    ''' The getter builds a new frmChooseServer when the field is empty or the previous dialog was
    ''' disposed, so ShowDialog can be called again after the dialog has been closed. The setter
    ''' casts, so passing any other type throws InvalidCastException.
    ''' </summary>
    Public Property ChooseServer() As Object
        Get
            If m_poChooseServer Is Nothing OrElse m_poChooseServer.IsDisposed Then
                m_poChooseServer = New frmChooseServer
            End If
            Return m_poChooseServer

        End Get
        Set(ByVal value As Object)
            m_poChooseServer = CType(value, frmChooseServer)
        End Set
    End Property
    ''' <summary>
    ''' Holds the four server combo boxes that bwNetWork fills together; it is built in frmHelp_Load
    ''' before bwNetWork starts, so the completion handler can loop over it.
    ''' </summary>
    Private m_arcmb As Collection(Of ComboBox)
    Public m_AccessedSize As New Size(550, 598)
    ''' <summary>
    ''' Applied on load only when service-monitoring access is denied, together with hiding row 1 of
    ''' pnlTotal.
    ''' </summary>
    Public m_UnAccessedSize As New Size(550, 399)
    Public m_sql As New clsSQLConnection
    ''' <summary>
    ''' Server name given to the parameterised constructor; on load it is preset into the
    ''' Centralizer, Archive and OfflineProcess combo boxes.
    ''' </summary>
    Public m_sServer As String = ""

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Shared by four link labels. After OK in the choose-server dialog it starts telnet.exe with
    ''' one quoted argument made of the server name and the label's Tag, for example "SRV1 2001".
    ''' m_poChooseServer is safe to read here because the ChooseServer getter has just assigned it.
    ''' </summary>
    Private Sub lblphelper_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblpNORDAREX.LinkClicked, lblpArchive.LinkClicked, lblpCentralizer.LinkClicked, lblpOfflineProcess.LinkClicked
        Try
            Dim lblp As LinkLabel = sender
            If ChooseServer.ShowDialog() = DialogResult.OK Then
                Process.Start("telnet.exe", """" + m_poChooseServer.ServerNameMTB.Text + " " + lblp.Tag + """")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmHelp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The caption and button text are set again each time the form is activated, not only once
        ' at load.
        Me.Text = "مدیریت سرویسهای نرم افزاری  "
        Button1.Text = "بستن"
    End Sub

    Private Sub frmHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, Button1.KeyDown
        ' KeyData includes modifier keys, so only plain Enter or Escape closes the form;
        ' Shift+Enter does not.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Escape Then Me.Close()
    End Sub


    ''' <summary>
    ''' Each step has its own Try, so a failure in one step does not skip the ones after it. Both
    ''' access flags start as True, so if the access queries throw, the controls stay enabled and
    ''' the form keeps its size.
    ''' </summary>
    Private Sub frmHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bAccessRR As Boolean = True
        Dim bAccessServiceMonitoring As Boolean = True

        Try
            bAccessRR = m_sql.bGetAccessToRR()
            bAccessServiceMonitoring = m_sql.bGetAccessToServiceMonitoring()
            If bAccessServiceMonitoring = False Then
                ' Setting the row height to 0 hides the service-monitoring row; the form is then
                ' shrunk to match.
                pnlTotal.RowStyles(1).Height = 0
                Me.Size = m_UnAccessedSize
            End If

        Catch ex As Exception

        End Try
        Try
            ' The collection must exist before bwNetWork completes, because its completion handler
            ' loops over m_arcmb without a null check.
            m_arcmb = New Collection(Of ComboBox)
            m_arcmb.Add(Me.cmbArchive)
            m_arcmb.Add(Me.cmbCentralizer)
            m_arcmb.Add(Me.cmbNORDAREX)
            m_arcmb.Add(Me.cmbOfflineProcess)
        Catch ex As Exception

        End Try
        Try
            bwNetWork.RunWorkerAsync()
        Catch ex As Exception

        End Try
        Try
            ' cmbNORDAREX is not preset here, because bwInit fills it with the first active server from
            ' the database.
            Me.cmbCentralizer.Text = m_sServer
            Me.cmbArchive.Text = m_sServer
            Me.cmbOfflineProcess.Text = m_sServer
            ' bwInit starts after the preset texts; when it returns rows, its completion handler
            ' replaces the items and text of cmbNORDAREX.
            bwInit.RunWorkerAsync()

        Catch ex As Exception

        End Try
        Try
            ' Without RR access, all twelve start/stop/restart links and the four combo boxes are
            ' disabled. bwNetWork_RunWorkerCompleted later sets Enabled = True on the same four
            ' combo boxes, so after the network scan the combos end up enabled again.
            If bAccessRR = False Then
                Me.lblNORDAREXStart.Enabled = False
                Me.lblNORDAREXStop.Enabled = False
                Me.lblNORDAREXRestart.Enabled = False
                Me.cmbNORDAREX.Enabled = False

                Me.lblArchiveStart.Enabled = False
                Me.lblArchiveStop.Enabled = False
                Me.lblArchiveReStart.Enabled = False
                Me.cmbArchive.Enabled = False

                Me.lblCentralizerStart.Enabled = False
                Me.lblCentralizerStop.Enabled = False
                Me.lblCentralizerReStart.Enabled = False
                Me.cmbCentralizer.Enabled = False

                Me.lblOfflineProcessStart.Enabled = False
                Me.lblOfflineProcessStop.Enabled = False
                Me.lblOfflineProcessReStart.Enabled = False
                Me.cmbOfflineProcess.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. The completion handler treats the result as an ArrayList of
    ''' HostServer; if EnumNetServer throws, e.Result stays Nothing.
    ''' </summary>
    Private Sub bwNetWork_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwNetWork.DoWork
        Try
            Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
            e.Result = oNetUtil.EnumNetServer()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A Nothing result leaves the combo items unchanged. Otherwise every
    ''' combo is cleared and each host name is added to all four, and an empty list puts only
    ''' My.Computer.Name into each.
    ''' </summary>
    Private Sub bwNetWork_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwNetWork.RunWorkerCompleted
        Try
            Dim alServers As ArrayList = e.Result
            If alServers Is Nothing = False Then
                For i As Integer = 0 To m_arcmb.Count - 1
                    m_arcmb(i).Items.Clear()
                Next
                ' This instance is replaced on the first loop pass; it only gives the variable its
                ' type.
                Dim oHostServer As NorvivexNetUtils.HostServer = New NorvivexNetUtils.HostServer
                For iSrv As Integer = 0 To alServers.Count - 1
                    oHostServer = alServers(iSrv)
                    For i As Integer = 0 To m_arcmb.Count - 1
                        m_arcmb(i).Items.Add(oHostServer.Name)
                    Next
                Next
                If alServers.Count = 0 Then
                    For i As Integer = 0 To m_arcmb.Count - 1
                        m_arcmb(i).Items.Add(My.Computer.Name)
                    Next
                End If

            End If
        Catch ex As Exception

        End Try
        ' This is a separate Try so the combos are re-enabled even when filling them failed.
        Try
            For i As Integer = 0 To m_arcmb.Count - 1
                m_arcmb(i).Enabled = True
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stops the service unless it is already Stopped, then starts it. Errors from the stop are
    ''' ignored so the start is still tried. On failure it shows the message, and when the message
    ''' contains ACCESS it connects to \\machine without retrying.
    ''' </summary>
    Private Sub RestartService(ByVal sServiceName As String, ByVal sMachineName As String)
        Try
            Dim oServiceController As New ServiceProcess.ServiceController(sServiceName, sMachineName)


            Try
                If oServiceController.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                    oServiceController.Stop()
                End If
            Catch ex As Exception

            End Try
            oServiceController.Start()
            MsgBox("اجرای سرویس با موفقیت انجام شد")

        Catch ex As Exception

            MsgBox(ex.Message)
            If (ex.Message.ToUpper.Contains("ACCESS")) Then
                Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
                oNetUtil.ConnectToServer(NorvivexNetUtils.NetCommand.connect, "\\" + sMachineName)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Every link in the group sends its own caption, and Select Case matches it against the three
    ''' captions; if two captions were equal, the first matching case would win. Restart relies on
    ''' the default status argument of StartService.
    ''' </summary>
    Private Sub lblNORDAREXStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNORDAREXStart.LinkClicked, lblNORDAREXRestart.LinkClicked, lblNORDAREXStop.LinkClicked
        If Me.cmbNORDAREX.Text.Length = 0 Then
            MsgBox("لطفا نام سرور را مشخص نمایید")
            Exit Sub
        End If
        Dim lblp As LinkLabel = sender
        ' Upper-casing and removing spaces turns " srv 1" into "SRV1" before it reaches
        ' ServiceController.
        Dim sServer As String = cmbNORDAREX.Text.ToUpper.Replace(" ", "")
        Dim sServiceName As String = NorvivexHW
        Select Case lblp.Text
            Case lblNORDAREXRestart.Text
                Me.StartService(sServer, sServiceName, True)
            Case Me.lblNORDAREXStart.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Start)
            Case Me.lblNORDAREXStop.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Stop)
        End Select
        lblp.LinkVisited = True
    End Sub

    ''' <summary>
    ''' Same pattern as the NORDAREX links, using cmbArchive and the SynoVio service.
    ''' </summary>
    Private Sub lblArchiveStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblArchiveStart.LinkClicked, lblArchiveStop.LinkClicked, lblArchiveReStart.LinkClicked
        If Me.cmbArchive.Text.Length = 0 Then

            MsgBox("لطفا نام سرور را مشخص نمایید")
            Exit Sub
        End If
        Dim lblp As LinkLabel = sender
        Dim sServer As String = cmbArchive.Text.ToUpper.Replace(" ", "")
        Dim sServiceName As String = SynoVio
        Select Case lblp.Text
            Case lblArchiveReStart.Text
                Me.StartService(sServer, sServiceName, True)

            Case Me.lblArchiveStart.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Start)
            Case Me.lblArchiveStop.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Stop)
        End Select
        lblp.LinkVisited = True
    End Sub

    ''' <summary>
    ''' Same pattern, using cmbCentralizer and the ObneTor service.
    ''' </summary>
    Private Sub lblCentralizerStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCentralizerStart.LinkClicked, lblCentralizerStop.LinkClicked, lblCentralizerReStart.LinkClicked
        If Me.cmbCentralizer.Text.Length = 0 Then

            MsgBox("لطفا نام سرور را مشخص نمایید")
            Exit Sub
        End If
        Dim lblp As LinkLabel = sender
        Dim sServer As String = cmbCentralizer.Text.ToUpper.Replace(" ", "")
        Dim sServiceName As String = ObneTor
        Select Case lblp.Text
            Case lblCentralizerReStart.Text
                Me.StartService(sServer, sServiceName, True)

            Case Me.lblCentralizerStart.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Start)
            Case Me.lblCentralizerStop.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Stop)
        End Select
        lblp.LinkVisited = True
    End Sub

    ''' <summary>
    ''' Same pattern, using cmbOfflineProcess and the JalbeRix service.
    ''' </summary>
    Private Sub lblOfflineProcessStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOfflineProcessStart.LinkClicked, lblOfflineProcessStop.LinkClicked, lblOfflineProcessReStart.LinkClicked
        If Me.cmbOfflineProcess.Text.Length = 0 Then

            MsgBox("لطفا نام سرور را مشخص نمایید")
            Exit Sub
        End If
        Dim lblp As LinkLabel = sender
        Dim sServer As String = cmbOfflineProcess.Text.ToUpper.Replace(" ", "")
        Dim sServiceName As String = JalbeRix
        Select Case lblp.Text
            Case lblOfflineProcessReStart.Text
                Me.StartService(sServer, sServiceName, True)

            Case Me.lblOfflineProcessStart.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Start)
            Case Me.lblOfflineProcessStop.Text
                Me.StartService(sServer, sServiceName, True, enmServiceTargetStatus.Stop)
        End Select
        lblp.LinkVisited = True
    End Sub

    Private Sub lblRS232Cable_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            ' Opens the file named by the sender's Tag from the Help folder beside the executable,
            ' through its shell file association; errors are ignored.
            Process.Start(Application.StartupPath + "\Help\" + sender.Tag)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblNorvivexHome_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            ' Opens the address in the default browser through shell execution; errors are
            ' ignored.
            Process.Start("Http://www.vendor-home.example")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared by four connect buttons. The button Name picks the server combo box and the link
    ''' label whose Tag holds the port. sPortNumber starts at 2001, but each matched case replaces
    ''' it with that Tag.
    ''' </summary>
    Private Sub btnConnectToNORDAREX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectToObneTor.Click, btnConnectToSynoVio.Click, btnConnectToOfflineProcess.Click, btnConnectToNORDAREX.Click
        Dim btn As Button = sender
        Dim sServerName As String = ""
        Dim sPortNumber As String = "2001"
        Try
            Select Case btn.Name
                Case btnConnectToOfflineProcess.Name
                    sServerName = Me.cmbOfflineProcess.Text
                    sPortNumber = lblpOfflineProcess.Tag
                Case btnConnectToSynoVio.Name
                    sServerName = Me.cmbArchive.Text
                    sPortNumber = lblpArchive.Tag
                Case btnConnectToObneTor.Name
                    sServerName = Me.cmbCentralizer.Text
                    sPortNumber = lblpCentralizer.Tag
                Case btnConnectToNORDAREX.Name
                    sServerName = Me.cmbNORDAREX.Text
                    sPortNumber = lblpNORDAREX.Tag
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            Exit Sub
        End Try
        ' Each click opens a new modeless frmTelnet; an empty server name shows a prompt instead.
        If sServerName.Length > 0 Then
            Dim fTelnet As frmTelnet = New frmTelnet
            fTelnet.InitPorts(sServerName, sPortNumber)
            fTelnet.Show()
        Else
            MsgBox("لطفا نام سرور را مشخص کنید")

        End If
    End Sub

    ''' <summary>
    ''' Enter in a server combo box runs the matching connect button's handler. The cmbArchive case
    ''' sets no button, so btnConnect stays Nothing and Enter there opens nothing.
    ''' </summary>
    Private Sub cmbNORDAREX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbArchive.KeyDown, cmbCentralizer.KeyDown, cmbOfflineProcess.KeyDown, cmbNORDAREX.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim cmb As ComboBox = sender
            Dim btnConnect As Button = Nothing
            Select Case cmb.Name
                Case Me.cmbArchive.Name
                Case Me.cmbCentralizer.Name
                    btnConnect = Me.btnConnectToObneTor
                Case Me.cmbOfflineProcess.Name
                    btnConnect = Me.btnConnectToOfflineProcess
                Case Me.cmbNORDAREX.Name
                    btnConnect = Me.btnConnectToNORDAREX
                Case Else
                    Exit Sub
            End Select
            If btnConnect Is Nothing = False Then
                ' e is passed as Nothing; btnConnectToNORDAREX_Click reads only the sender.
                Me.btnConnectToNORDAREX_Click(btnConnect, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses its own clsSQLConnection on the worker thread. It fills the table of servers and then
    ''' reads the priority into m_iTCPriority, which the completion handler reads on the UI thread
    ''' after the worker has finished.
    ''' </summary>
    Private Sub bwInit_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwInit.DoWork
        Try
            Dim oSql As clsSQLConnection = New clsSQLConnection
            Dim con As SqlClient.SqlConnection = Nothing
            con = oSql.SimpleConnectToDB(con, "NorvivexCo")

            Dim sq As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
            Dim dt As DataTable = New DataTable
            ' Only servers whose ISACTIVE is not 2 are listed. If the connection or query fails,
            ' e.Result is Nothing and cmbNORDAREX keeps its items.
            sq.SelectCommand = New SqlClient.SqlCommand("SELECT * FROM OFFLINERECORDSERVERs WHERE ISACTIVE <> 2", con)
            sq.Fill(dt)
            e.Result = dt
            ' A failed or DBNull priority read leaves m_iTCPriority at 0, which the completion
            ' handler maps to index 3.
            Try
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT iPriority FROM tblCentralizerSetting ", con)
                Dim objVal As Object = cmd.ExecuteScalar
                If Not IsDBNull(objVal) Then
                    m_iTCPriority = CInt(objVal)
                End If
            Catch ex As Exception

            End Try
            con.Close()
        Catch ex As Exception
            e.Result = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' If the table has zero rows, Exit Sub leaves the whole handler, so the priority combo below
    ''' is not set either.
    ''' </summary>
    Private Sub bwInit_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwInit.RunWorkerCompleted
        Try
            If (Not e.Result Is Nothing) Then
                Dim dt As DataTable = e.Result
                If dt.Rows.Count = 0 Then Exit Sub
                Me.cmbNORDAREX.Items.Clear()
                ' The first row's serverName becomes the selected text, and every row, the first
                ' included, is added as an item.
                Me.cmbNORDAREX.Text = dt.Rows(0)("serverName")
                For i As Integer = 0 To dt.Rows.Count - 1
                    Me.cmbNORDAREX.Items.Add(dt.Rows(i)("serverName"))
                Next
            End If
        Catch ex As Exception

        End Try
        Try
            ' A stored priority p selects index p - 1, so 2 selects index 1, and 0 selects index
            ' 3. An out-of-range value throws and is swallowed. Setting SelectedIndex raises
            ' SelectedIndexChanged, which sees a match and writes nothing.
            If m_iTCPriority = 0 Then
                cmbCentralizerPriority.SelectedIndex = 3
            Else
                cmbCentralizerPriority.SelectedIndex = m_iTCPriority - 1
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns 0 on success, 1 when reconnecting after an access or login error fails, and 2 when a
    ''' failure is not retried. Restart is handled by recursion: a Stop call whose result is
    ''' ignored, then a Start call whose result is returned. Stop and Start are requested without
    ''' waiting for the service to reach the new state.
    ''' </summary>
    Public Shared Function StartService(ByVal sServerName As String, ByVal sServiceName As String, Optional ByVal bShowError As Boolean = False, Optional ByVal status As enmServiceTargetStatus = enmServiceTargetStatus.Restart) As Integer
        Do
            Dim oServiceProcess As ServiceProcess.ServiceController = Nothing
            Try
                If status <> enmServiceTargetStatus.Restart Then

                    ' The comparison ignores case; a match with the local computer name or
                    ' "(LOCAL)" uses the local-machine controller.
                    If UCase(sServerName) = UCase(My.Computer.Name) Or UCase(sServerName) = "(LOCAL)" Then
                        oServiceProcess = New ServiceProcess.ServiceController(sServiceName)
                    Else
                        oServiceProcess = New ServiceProcess.ServiceController(sServiceName, sServerName)
                    End If
                    If status = enmServiceTargetStatus.Stop Then
                        oServiceProcess.Stop()
                    Else
                        oServiceProcess.Start()
                    End If
                Else
                    ' The stop result is ignored, so the start is still tried when stopping fails,
                    ' for example when the service is already stopped.
                    frmHelp.StartService(sServerName, sServiceName, bShowError, enmServiceTargetStatus.Stop)
                    Return frmHelp.StartService(sServerName, sServiceName, bShowError, enmServiceTargetStatus.Start)
                End If
                Return 0
            Catch ex As Exception
                If bShowError Then
                    Dim sEx As String = ex.Message.ToUpper
                    ' Spaces are removed before the LOGIN and PRIVILAGE checks, so a message
                    ' containing "LOG IN" also matches. When ConnectToServer returns 0, the whole
                    ' attempt runs again.
                    If sEx.Contains("ACCESS") OrElse sEx.Replace(" ", "").Contains("LOGIN") OrElse sEx.Replace(" ", "").Contains("PRIVILAGE") Then
                        Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
                        If oNetUtil.ConnectToServer(NorvivexNetUtils.NetCommand.connect, sServerName) = 0 Then
                            Continue Do
                        Else
                            Return 1
                        End If
                    End If
                    ' Answering Retry repeats the whole Stop or Start attempt from the top of the
                    ' loop.
                    If MsgBox("Do you want to retry?", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Retry Then
                        Continue Do
                    End If
                End If
            End Try
            ' Reached only after a failure that is not retried, which leads to the return value 2.
            Exit Do
        Loop
        Return 2
    End Function
    ''' <summary>
    ''' Probes the server by listing its processes. If that throws, it asks ConnectToServer to
    ''' connect, passing the name without a \\ prefix. It returns True on every path.
    ''' </summary>
    Private Function CheckAccess(ByVal sServer As String) As Boolean
        Try
            Dim ap() As Process = System.Diagnostics.Process.GetProcesses(sServer)
        Catch ex As Exception
            Try
                Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
                oNetUtil.ConnectToServer(NorvivexNetUtils.NetCommand.connect, sServer)
            Catch exc As Exception

            End Try
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs sc.exe from the system folder with no window and with output redirected. It waits up to
    ''' one second, kills the process if it is still running, and reads the output. Output
    ''' containing "Unrecognized command" triggers a connect to \\server, and when that connect
    ''' returns 0 the command runs again; any other output is shown. It returns False only when the
    ''' outer block throws.
    ''' </summary>
    Private Function UnInstall(ByVal sServer As String, ByVal sServiceName As String) As Boolean
        Try
            Dim oProcess As New Process
            With oProcess.StartInfo
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .UseShellExecute = False

                .FileName = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "sc.exe")
                ' Locally, sc.exe is called without a server argument. Otherwise the arguments
                ' read, for example, " SRV1 Delete SynoVio".
                If sServer.ToUpper = My.Computer.Name Then
                    .Arguments = " Delete " + sServiceName
                Else
                    .Arguments = " " + sServer + " Delete " + sServiceName
                End If
            End With
ReAdmin:
            ' ReAdmin jumps back here, and the same Process object is started again with the same
            ' StartInfo.
            oProcess.Start()
            oProcess.WaitForExit(1000)
            Try
                ' Kill throws when the process has already exited; that exception is ignored.
                oProcess.Kill()
            Catch ex As Exception

            End Try

            Dim sOut As String = oProcess.StandardOutput.ReadToEnd
            Try
                If sOut.Contains("Unrecognized command") Then
                    Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
                    If oNetUtil.ConnectToServer(NorvivexNetUtils.NetCommand.connect, "\\" + sServer) = 0 Then
                        GoTo ReAdmin

                    End If
                Else
                    MsgBox(sOut)
                End If
            Catch ex As Exception

            End Try

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The button Name picks the service constant and its server combo box; if no case matches,
    ''' both strings stay empty. Only a Yes answer to the YesNoCancel prompt runs UnInstall.
    ''' </summary>
    Private Sub btnUnNORDAREX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnNORDAREX.Click, btnUnCentralizer.Click, btnUnArchive.Click, btnUnOffline.Click
        Try
            Dim btn As Button = sender
            Dim sServer As String = ""
            Dim sServiceName As String = ""
            Select Case btn.Name
                Case btnUnArchive.Name
                    sServiceName = SynoVio
                    sServer = cmbArchive.Text
                Case btnUnCentralizer.Name
                    sServiceName = ObneTor
                    sServer = cmbCentralizer.Text
                Case btnUnOffline.Name
                    sServiceName = JalbeRix
                    sServer = cmbOfflineProcess.Text
                Case btnUnNORDAREX.Name
                    sServiceName = NorvivexHW
                    sServer = Me.cmbNORDAREX.Text

            End Select

            Dim sMessage As String = _
             "مطمئن هستید؟ {0} کردن سرویس UnInstall آیا برای" + _
            vbCrLf + _
            "برنامه های نمونه استفاده کنید CD برای نصب مجدد  باید از"
            ' The {0} placeholder in the message is replaced with the service name.
            sMessage = String.Format(sMessage, sServiceName)
            If MsgBox(sMessage, MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                UnInstall(sServer, sServiceName)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With this constructor m_sServer stays empty, so the three combo boxes are preset with empty
    ''' text.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Service names passed to ServiceController and to sc.exe by the link and uninstall handlers.
    ''' </summary>
    Private Const NorvivexHW As String = "NorvivexHW"
    Private Const SynoVio As String = "SynoVio"
    Private Const ObneTor As String = "ObneTor"
    Private Const NorvivexPhysicallLayer As String = "NorvivexPhysicallLayer"
    Private Const SoldeRel As String = "SoldeRel"
    Private Const JalbeRix As String = "JalbeRix"
    Private Const NorvivexLoginServer As String = "NorvivexLoginServer"
    ''' <summary>
    ''' Filled by bwInit; 0 means the read failed or returned DBNull, and the priority combo shows
    ''' index 3 for it.
    ''' </summary>
    Private m_iTCPriority As Integer = 0
    ''' <summary>
    ''' Besides storing the server, it sets clsSQLConnection.iUserId and sConnectionString, which
    ''' are accessed through the class, so they affect every clsSQLConnection in the process.
    ''' </summary>
    Public Sub New(ByVal sServer As String, ByVal sConnectionString As String, ByVal iUserId As Integer)
        InitializeComponent()
        Try
            m_sServer = sServer
            clsSQLConnection.iUserId = iUserId
            clsSQLConnection.sConnectionString = sConnectionString
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Connection passed back into SimpleConnectToDB on each priority change, so it can be reused
    ''' across changes.
    ''' </summary>
    Private m_con As SqlClient.SqlConnection = Nothing

    ''' <summary>
    ''' Writes SelectedIndex + 1 when the selection differs from the loaded priority, so picking
    ''' index 0 while stored 2 writes 1. It skips the write when stored 0 meets index 3.
    ''' m_iTCPriority keeps the value loaded by bwInit, so every comparison is against that value.
    ''' </summary>
    Private Sub cmbCentralizerPriority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCentralizerPriority.SelectedIndexChanged
        Try
            If m_iTCPriority - 1 <> cmbCentralizerPriority.SelectedIndex Then
                If Not (m_iTCPriority = 0 And cmbCentralizerPriority.SelectedIndex = 3) Then
                    m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
                    Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("Update tblCentralizerSetting Set iPriority = " + (cmbCentralizerPriority.SelectedIndex + 1).ToString, m_con)
                    cmd.ExecuteNonQuery()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by four buttons; each opens a new UDP watcher on the port held in the button's Tag. A
    ''' Tag that CInt cannot convert shows the error message.
    ''' </summary>
    Private Sub btnTHWUDP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTHWUDP.Click, Button3.Click, Button2.Click, Button6.Click
        Try
            Dim fWatcher As New NorvivexUDPWatcher.frmMain
            fWatcher.PortNumber = CInt(CType(sender, Button).Tag)
            fWatcher.Show()
            fWatcher.Activate()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
