<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelp))
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnlServiceMonitore = New System.Windows.Forms.TableLayoutPanel
        Me.cmbArchivePriority = New System.Windows.Forms.ComboBox
        Me.btnUnArchive = New System.Windows.Forms.Button
        Me.btnUnNORDAREX = New System.Windows.Forms.Button
        Me.btnConnectToSynoVio = New System.Windows.Forms.Button
        Me.lblArchiveStart = New System.Windows.Forms.LinkLabel
        Me.lblNORDAREXRestart = New System.Windows.Forms.LinkLabel
        Me.lblNORDAREXStop = New System.Windows.Forms.LinkLabel
        Me.lblNORDAREXStart = New System.Windows.Forms.LinkLabel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblpArchive = New System.Windows.Forms.LinkLabel
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblpCentralizer = New System.Windows.Forms.LinkLabel
        Me.lblpOfflineProcess = New System.Windows.Forms.LinkLabel
        Me.lblpNORDAREX = New System.Windows.Forms.LinkLabel
        Me.cmbNORDAREX = New System.Windows.Forms.ComboBox
        Me.cmbArchive = New System.Windows.Forms.ComboBox
        Me.cmbCentralizer = New System.Windows.Forms.ComboBox
        Me.cmbOfflineProcess = New System.Windows.Forms.ComboBox
        Me.lblCentralizerStart = New System.Windows.Forms.LinkLabel
        Me.lblOfflineProcessStart = New System.Windows.Forms.LinkLabel
        Me.lblArchiveStop = New System.Windows.Forms.LinkLabel
        Me.lblCentralizerStop = New System.Windows.Forms.LinkLabel
        Me.lblOfflineProcessStop = New System.Windows.Forms.LinkLabel
        Me.lblArchiveReStart = New System.Windows.Forms.LinkLabel
        Me.lblCentralizerReStart = New System.Windows.Forms.LinkLabel
        Me.lblOfflineProcessReStart = New System.Windows.Forms.LinkLabel
        Me.btnConnectToNORDAREX = New System.Windows.Forms.Button
        Me.btnConnectToObneTor = New System.Windows.Forms.Button
        Me.btnConnectToOfflineProcess = New System.Windows.Forms.Button
        Me.btnUnCentralizer = New System.Windows.Forms.Button
        Me.btnUnOffline = New System.Windows.Forms.Button
        Me.cmbHWPriority = New System.Windows.Forms.ComboBox
        Me.cmbCentralizerPriority = New System.Windows.Forms.ComboBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.btnTHWUDP = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.bwNetWork = New System.ComponentModel.BackgroundWorker
        Me.bwInit = New System.ComponentModel.BackgroundWorker
        Me.pnlTotal = New System.Windows.Forms.TableLayoutPanel
        Me.pnlServiceMonitore.SuspendLayout()
        Me.pnlTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(641, 114)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 22)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "&Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlServiceMonitore
        '
        Me.pnlServiceMonitore.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.pnlServiceMonitore.ColumnCount = 11
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.pnlServiceMonitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.pnlServiceMonitore.Controls.Add(Me.cmbArchivePriority, 8, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.btnUnArchive, 9, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.btnUnNORDAREX, 9, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.btnConnectToSynoVio, 4, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.lblArchiveStart, 5, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.lblNORDAREXRestart, 7, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.lblNORDAREXStop, 6, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.lblNORDAREXStart, 5, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.Label15, 1, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.Label16, 1, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.Label24, 1, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.lblpArchive, 0, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.Label14, 1, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.lblpCentralizer, 0, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.lblpOfflineProcess, 0, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.lblpNORDAREX, 0, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbNORDAREX, 2, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbArchive, 2, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbCentralizer, 2, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbOfflineProcess, 2, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.lblCentralizerStart, 5, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.lblOfflineProcessStart, 5, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.lblArchiveStop, 6, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.lblCentralizerStop, 6, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.lblOfflineProcessStop, 6, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.lblArchiveReStart, 7, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.lblCentralizerReStart, 7, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.lblOfflineProcessReStart, 7, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.btnConnectToNORDAREX, 4, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.btnConnectToObneTor, 4, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.btnConnectToOfflineProcess, 4, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.btnUnCentralizer, 9, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.btnUnOffline, 9, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbHWPriority, 8, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.cmbCentralizerPriority, 8, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.ComboBox5, 8, 3)
        Me.pnlServiceMonitore.Controls.Add(Me.btnTHWUDP, 3, 0)
        Me.pnlServiceMonitore.Controls.Add(Me.Button2, 3, 1)
        Me.pnlServiceMonitore.Controls.Add(Me.Button3, 3, 2)
        Me.pnlServiceMonitore.Controls.Add(Me.Button6, 3, 3)
        Me.pnlServiceMonitore.Location = New System.Drawing.Point(0, 0)
        Me.pnlServiceMonitore.Name = "pnlServiceMonitore"
        Me.pnlServiceMonitore.RowCount = 4
        Me.pnlServiceMonitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlServiceMonitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlServiceMonitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlServiceMonitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlServiceMonitore.Size = New System.Drawing.Size(725, 112)
        Me.pnlServiceMonitore.TabIndex = 0
        '
        'cmbArchivePriority
        '
        Me.cmbArchivePriority.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbArchivePriority.Enabled = False
        Me.cmbArchivePriority.FormattingEnabled = True
        Me.cmbArchivePriority.Items.AddRange(New Object() {" Idle", "BelowNormal", "Normal", "AboveNormal", "High"})
        Me.cmbArchivePriority.Location = New System.Drawing.Point(548, 32)
        Me.cmbArchivePriority.Name = "cmbArchivePriority"
        Me.cmbArchivePriority.Size = New System.Drawing.Size(98, 21)
        Me.cmbArchivePriority.TabIndex = 51
        '
        'btnUnArchive
        '
        Me.btnUnArchive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUnArchive.Location = New System.Drawing.Point(654, 32)
        Me.btnUnArchive.Name = "btnUnArchive"
        Me.btnUnArchive.Size = New System.Drawing.Size(59, 19)
        Me.btnUnArchive.TabIndex = 25
        Me.btnUnArchive.Text = "UnInstall"
        Me.btnUnArchive.UseVisualStyleBackColor = True
        '
        'btnUnNORDAREX
        '
        Me.btnUnNORDAREX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUnNORDAREX.Location = New System.Drawing.Point(654, 5)
        Me.btnUnNORDAREX.Name = "btnUnNORDAREX"
        Me.btnUnNORDAREX.Size = New System.Drawing.Size(59, 19)
        Me.btnUnNORDAREX.TabIndex = 24
        Me.btnUnNORDAREX.Text = "UnInstall"
        Me.btnUnNORDAREX.UseVisualStyleBackColor = True
        '
        'btnConnectToSynoVio
        '
        Me.btnConnectToSynoVio.BackgroundImage = My.Resources.Zoom6
        Me.btnConnectToSynoVio.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnConnectToSynoVio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnConnectToSynoVio.Location = New System.Drawing.Point(382, 32)
        Me.btnConnectToSynoVio.Name = "btnConnectToSynoVio"
        Me.btnConnectToSynoVio.Size = New System.Drawing.Size(26, 19)
        Me.btnConnectToSynoVio.TabIndex = 38
        Me.btnConnectToSynoVio.UseVisualStyleBackColor = True
        '
        'lblArchiveStart
        '
        Me.lblArchiveStart.AutoSize = True
        Me.lblArchiveStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArchiveStart.Location = New System.Drawing.Point(416, 29)
        Me.lblArchiveStart.Name = "lblArchiveStart"
        Me.lblArchiveStart.Size = New System.Drawing.Size(31, 25)
        Me.lblArchiveStart.TabIndex = 9
        Me.lblArchiveStart.TabStop = True
        Me.lblArchiveStart.Tag = "2020"
        Me.lblArchiveStart.Text = "Start"
        Me.lblArchiveStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNORDAREXRestart
        '
        Me.lblNORDAREXRestart.AutoSize = True
        Me.lblNORDAREXRestart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNORDAREXRestart.Location = New System.Drawing.Point(495, 2)
        Me.lblNORDAREXRestart.Name = "lblNORDAREXRestart"
        Me.lblNORDAREXRestart.Size = New System.Drawing.Size(45, 25)
        Me.lblNORDAREXRestart.TabIndex = 5
        Me.lblNORDAREXRestart.TabStop = True
        Me.lblNORDAREXRestart.Tag = "2020"
        Me.lblNORDAREXRestart.Text = "Restart"
        Me.lblNORDAREXRestart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNORDAREXStop
        '
        Me.lblNORDAREXStop.AutoSize = True
        Me.lblNORDAREXStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNORDAREXStop.Location = New System.Drawing.Point(455, 2)
        Me.lblNORDAREXStop.Name = "lblNORDAREXStop"
        Me.lblNORDAREXStop.Size = New System.Drawing.Size(32, 25)
        Me.lblNORDAREXStop.TabIndex = 4
        Me.lblNORDAREXStop.TabStop = True
        Me.lblNORDAREXStop.Tag = "2020"
        Me.lblNORDAREXStop.Text = "Stop"
        Me.lblNORDAREXStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNORDAREXStart
        '
        Me.lblNORDAREXStart.AutoSize = True
        Me.lblNORDAREXStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNORDAREXStart.Location = New System.Drawing.Point(416, 2)
        Me.lblNORDAREXStart.Name = "lblNORDAREXStart"
        Me.lblNORDAREXStart.Size = New System.Drawing.Size(31, 25)
        Me.lblNORDAREXStart.TabIndex = 3
        Me.lblNORDAREXStart.TabStop = True
        Me.lblNORDAREXStart.Tag = "2020"
        Me.lblNORDAREXStart.Text = "Start"
        Me.lblNORDAREXStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(106, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(130, 25)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "SynoVio"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Location = New System.Drawing.Point(106, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(130, 25)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "ObneTor"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label24.Location = New System.Drawing.Point(106, 83)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(130, 27)
        Me.Label24.TabIndex = 31
        Me.Label24.Text = "JalbeRix"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblpArchive
        '
        Me.lblpArchive.AutoSize = True
        Me.lblpArchive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblpArchive.Location = New System.Drawing.Point(5, 29)
        Me.lblpArchive.Name = "lblpArchive"
        Me.lblpArchive.Size = New System.Drawing.Size(93, 25)
        Me.lblpArchive.TabIndex = 6
        Me.lblpArchive.TabStop = True
        Me.lblpArchive.Tag = "2021"
        Me.lblpArchive.Text = "2021(TCP)"
        Me.lblpArchive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Location = New System.Drawing.Point(106, 2)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 25)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "NorvivexHW"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblpCentralizer
        '
        Me.lblpCentralizer.AutoSize = True
        Me.lblpCentralizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblpCentralizer.Location = New System.Drawing.Point(5, 56)
        Me.lblpCentralizer.Name = "lblpCentralizer"
        Me.lblpCentralizer.Size = New System.Drawing.Size(93, 25)
        Me.lblpCentralizer.TabIndex = 12
        Me.lblpCentralizer.TabStop = True
        Me.lblpCentralizer.Tag = "2022"
        Me.lblpCentralizer.Text = "2022(TCP && UDP)"
        Me.lblpCentralizer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblpOfflineProcess
        '
        Me.lblpOfflineProcess.AutoSize = True
        Me.lblpOfflineProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblpOfflineProcess.Location = New System.Drawing.Point(5, 83)
        Me.lblpOfflineProcess.Name = "lblpOfflineProcess"
        Me.lblpOfflineProcess.Size = New System.Drawing.Size(93, 27)
        Me.lblpOfflineProcess.TabIndex = 30
        Me.lblpOfflineProcess.TabStop = True
        Me.lblpOfflineProcess.Tag = "2025"
        Me.lblpOfflineProcess.Text = "2025(TCP)"
        Me.lblpOfflineProcess.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblpNORDAREX
        '
        Me.lblpNORDAREX.AutoSize = True
        Me.lblpNORDAREX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblpNORDAREX.Location = New System.Drawing.Point(5, 2)
        Me.lblpNORDAREX.Name = "lblpNORDAREX"
        Me.lblpNORDAREX.Size = New System.Drawing.Size(93, 25)
        Me.lblpNORDAREX.TabIndex = 0
        Me.lblpNORDAREX.TabStop = True
        Me.lblpNORDAREX.Tag = "2001"
        Me.lblpNORDAREX.Text = "2001(TCP && UDP)"
        Me.lblpNORDAREX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbNORDAREX
        '
        Me.cmbNORDAREX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbNORDAREX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbNORDAREX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbNORDAREX.FormattingEnabled = True
        Me.cmbNORDAREX.Location = New System.Drawing.Point(244, 5)
        Me.cmbNORDAREX.Name = "cmbNORDAREX"
        Me.cmbNORDAREX.Size = New System.Drawing.Size(97, 21)
        Me.cmbNORDAREX.TabIndex = 2
        '
        'cmbArchive
        '
        Me.cmbArchive.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbArchive.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbArchive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbArchive.FormattingEnabled = True
        Me.cmbArchive.Location = New System.Drawing.Point(244, 32)
        Me.cmbArchive.Name = "cmbArchive"
        Me.cmbArchive.Size = New System.Drawing.Size(97, 21)
        Me.cmbArchive.TabIndex = 8
        '
        'cmbCentralizer
        '
        Me.cmbCentralizer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbCentralizer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCentralizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCentralizer.FormattingEnabled = True
        Me.cmbCentralizer.Location = New System.Drawing.Point(244, 59)
        Me.cmbCentralizer.Name = "cmbCentralizer"
        Me.cmbCentralizer.Size = New System.Drawing.Size(97, 21)
        Me.cmbCentralizer.TabIndex = 14
        '
        'cmbOfflineProcess
        '
        Me.cmbOfflineProcess.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOfflineProcess.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbOfflineProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbOfflineProcess.FormattingEnabled = True
        Me.cmbOfflineProcess.Location = New System.Drawing.Point(244, 86)
        Me.cmbOfflineProcess.Name = "cmbOfflineProcess"
        Me.cmbOfflineProcess.Size = New System.Drawing.Size(97, 21)
        Me.cmbOfflineProcess.TabIndex = 32
        '
        'lblCentralizerStart
        '
        Me.lblCentralizerStart.AutoSize = True
        Me.lblCentralizerStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCentralizerStart.Location = New System.Drawing.Point(416, 56)
        Me.lblCentralizerStart.Name = "lblCentralizerStart"
        Me.lblCentralizerStart.Size = New System.Drawing.Size(31, 25)
        Me.lblCentralizerStart.TabIndex = 15
        Me.lblCentralizerStart.TabStop = True
        Me.lblCentralizerStart.Tag = "2020"
        Me.lblCentralizerStart.Text = "Start"
        Me.lblCentralizerStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOfflineProcessStart
        '
        Me.lblOfflineProcessStart.AutoSize = True
        Me.lblOfflineProcessStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOfflineProcessStart.Location = New System.Drawing.Point(416, 83)
        Me.lblOfflineProcessStart.Name = "lblOfflineProcessStart"
        Me.lblOfflineProcessStart.Size = New System.Drawing.Size(31, 27)
        Me.lblOfflineProcessStart.TabIndex = 33
        Me.lblOfflineProcessStart.TabStop = True
        Me.lblOfflineProcessStart.Tag = "2020"
        Me.lblOfflineProcessStart.Text = "Start"
        Me.lblOfflineProcessStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArchiveStop
        '
        Me.lblArchiveStop.AutoSize = True
        Me.lblArchiveStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArchiveStop.Location = New System.Drawing.Point(455, 29)
        Me.lblArchiveStop.Name = "lblArchiveStop"
        Me.lblArchiveStop.Size = New System.Drawing.Size(32, 25)
        Me.lblArchiveStop.TabIndex = 10
        Me.lblArchiveStop.TabStop = True
        Me.lblArchiveStop.Tag = "2020"
        Me.lblArchiveStop.Text = "Stop"
        Me.lblArchiveStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCentralizerStop
        '
        Me.lblCentralizerStop.AutoSize = True
        Me.lblCentralizerStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCentralizerStop.Location = New System.Drawing.Point(455, 56)
        Me.lblCentralizerStop.Name = "lblCentralizerStop"
        Me.lblCentralizerStop.Size = New System.Drawing.Size(32, 25)
        Me.lblCentralizerStop.TabIndex = 16
        Me.lblCentralizerStop.TabStop = True
        Me.lblCentralizerStop.Tag = "2020"
        Me.lblCentralizerStop.Text = "Stop"
        Me.lblCentralizerStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOfflineProcessStop
        '
        Me.lblOfflineProcessStop.AutoSize = True
        Me.lblOfflineProcessStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOfflineProcessStop.Location = New System.Drawing.Point(455, 83)
        Me.lblOfflineProcessStop.Name = "lblOfflineProcessStop"
        Me.lblOfflineProcessStop.Size = New System.Drawing.Size(32, 27)
        Me.lblOfflineProcessStop.TabIndex = 34
        Me.lblOfflineProcessStop.TabStop = True
        Me.lblOfflineProcessStop.Tag = "2020"
        Me.lblOfflineProcessStop.Text = "Stop"
        Me.lblOfflineProcessStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArchiveReStart
        '
        Me.lblArchiveReStart.AutoSize = True
        Me.lblArchiveReStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArchiveReStart.Location = New System.Drawing.Point(495, 29)
        Me.lblArchiveReStart.Name = "lblArchiveReStart"
        Me.lblArchiveReStart.Size = New System.Drawing.Size(45, 25)
        Me.lblArchiveReStart.TabIndex = 11
        Me.lblArchiveReStart.TabStop = True
        Me.lblArchiveReStart.Tag = "2020"
        Me.lblArchiveReStart.Text = "Restart"
        Me.lblArchiveReStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCentralizerReStart
        '
        Me.lblCentralizerReStart.AutoSize = True
        Me.lblCentralizerReStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCentralizerReStart.Location = New System.Drawing.Point(495, 56)
        Me.lblCentralizerReStart.Name = "lblCentralizerReStart"
        Me.lblCentralizerReStart.Size = New System.Drawing.Size(45, 25)
        Me.lblCentralizerReStart.TabIndex = 17
        Me.lblCentralizerReStart.TabStop = True
        Me.lblCentralizerReStart.Tag = "2020"
        Me.lblCentralizerReStart.Text = "Restart"
        Me.lblCentralizerReStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOfflineProcessReStart
        '
        Me.lblOfflineProcessReStart.AutoSize = True
        Me.lblOfflineProcessReStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOfflineProcessReStart.Location = New System.Drawing.Point(495, 83)
        Me.lblOfflineProcessReStart.Name = "lblOfflineProcessReStart"
        Me.lblOfflineProcessReStart.Size = New System.Drawing.Size(45, 27)
        Me.lblOfflineProcessReStart.TabIndex = 35
        Me.lblOfflineProcessReStart.TabStop = True
        Me.lblOfflineProcessReStart.Tag = "2020"
        Me.lblOfflineProcessReStart.Text = "Restart"
        Me.lblOfflineProcessReStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConnectToNORDAREX
        '
        Me.btnConnectToNORDAREX.BackgroundImage = My.Resources.Zoom6
        Me.btnConnectToNORDAREX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnConnectToNORDAREX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnConnectToNORDAREX.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnConnectToNORDAREX.Location = New System.Drawing.Point(382, 5)
        Me.btnConnectToNORDAREX.Name = "btnConnectToNORDAREX"
        Me.btnConnectToNORDAREX.Size = New System.Drawing.Size(26, 19)
        Me.btnConnectToNORDAREX.TabIndex = 36
        Me.btnConnectToNORDAREX.UseVisualStyleBackColor = True
        '
        'btnConnectToObneTor
        '
        Me.btnConnectToObneTor.BackgroundImage = CType(resources.GetObject("btnConnectToObneTor.BackgroundImage"), System.Drawing.Image)
        Me.btnConnectToObneTor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnConnectToObneTor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnConnectToObneTor.Location = New System.Drawing.Point(382, 59)
        Me.btnConnectToObneTor.Name = "btnConnectToObneTor"
        Me.btnConnectToObneTor.Size = New System.Drawing.Size(26, 19)
        Me.btnConnectToObneTor.TabIndex = 38
        Me.btnConnectToObneTor.UseVisualStyleBackColor = True
        '
        'btnConnectToOfflineProcess
        '
        Me.btnConnectToOfflineProcess.BackgroundImage = CType(resources.GetObject("btnConnectToOfflineProcess.BackgroundImage"), System.Drawing.Image)
        Me.btnConnectToOfflineProcess.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnConnectToOfflineProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnConnectToOfflineProcess.Location = New System.Drawing.Point(382, 86)
        Me.btnConnectToOfflineProcess.Name = "btnConnectToOfflineProcess"
        Me.btnConnectToOfflineProcess.Size = New System.Drawing.Size(26, 21)
        Me.btnConnectToOfflineProcess.TabIndex = 38
        Me.btnConnectToOfflineProcess.UseVisualStyleBackColor = True
        '
        'btnUnCentralizer
        '
        Me.btnUnCentralizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUnCentralizer.Location = New System.Drawing.Point(654, 59)
        Me.btnUnCentralizer.Name = "btnUnCentralizer"
        Me.btnUnCentralizer.Size = New System.Drawing.Size(59, 19)
        Me.btnUnCentralizer.TabIndex = 25
        Me.btnUnCentralizer.Text = "UnInstall"
        Me.btnUnCentralizer.UseVisualStyleBackColor = True
        '
        'btnUnOffline
        '
        Me.btnUnOffline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUnOffline.Location = New System.Drawing.Point(654, 86)
        Me.btnUnOffline.Name = "btnUnOffline"
        Me.btnUnOffline.Size = New System.Drawing.Size(59, 21)
        Me.btnUnOffline.TabIndex = 25
        Me.btnUnOffline.Text = "UnInstall"
        Me.btnUnOffline.UseVisualStyleBackColor = True
        '
        'cmbHWPriority
        '
        Me.cmbHWPriority.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbHWPriority.Enabled = False
        Me.cmbHWPriority.FormattingEnabled = True
        Me.cmbHWPriority.Items.AddRange(New Object() {" Idle", "BelowNormal", "Normal", "AboveNormal", "High"})
        Me.cmbHWPriority.Location = New System.Drawing.Point(548, 5)
        Me.cmbHWPriority.Name = "cmbHWPriority"
        Me.cmbHWPriority.Size = New System.Drawing.Size(98, 21)
        Me.cmbHWPriority.TabIndex = 50
        '
        'cmbCentralizerPriority
        '
        Me.cmbCentralizerPriority.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCentralizerPriority.FormattingEnabled = True
        Me.cmbCentralizerPriority.Items.AddRange(New Object() {" Idle", "BelowNormal", "Normal", "AboveNormal", "High"})
        Me.cmbCentralizerPriority.Location = New System.Drawing.Point(548, 59)
        Me.cmbCentralizerPriority.Name = "cmbCentralizerPriority"
        Me.cmbCentralizerPriority.Size = New System.Drawing.Size(98, 21)
        Me.cmbCentralizerPriority.TabIndex = 51
        '
        'ComboBox5
        '
        Me.ComboBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox5.Enabled = False
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {" Idle", "BelowNormal", "Normal", "AboveNormal", "High"})
        Me.ComboBox5.Location = New System.Drawing.Point(548, 86)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(98, 21)
        Me.ComboBox5.TabIndex = 51
        '
        'btnTHWUDP
        '
        Me.btnTHWUDP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTHWUDP.Image = CType(resources.GetObject("btnTHWUDP.Image"), System.Drawing.Image)
        Me.btnTHWUDP.Location = New System.Drawing.Point(349, 5)
        Me.btnTHWUDP.Name = "btnTHWUDP"
        Me.btnTHWUDP.Size = New System.Drawing.Size(25, 19)
        Me.btnTHWUDP.TabIndex = 52
        Me.btnTHWUDP.Tag = "2001"
        Me.btnTHWUDP.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(349, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 19)
        Me.Button2.TabIndex = 52
        Me.Button2.Tag = "2021"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(349, 59)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 19)
        Me.Button3.TabIndex = 52
        Me.Button3.Tag = "2022"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(349, 86)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(25, 21)
        Me.Button6.TabIndex = 52
        Me.Button6.Tag = "2025"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'bwNetWork
        '
        '
        'bwInit
        '
        '
        'pnlTotal
        '
        Me.pnlTotal.ColumnCount = 1
        Me.pnlTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlTotal.Controls.Add(Me.Button1, 0, 1)
        Me.pnlTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotal.Location = New System.Drawing.Point(0, 0)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.RowCount = 2
        Me.pnlTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.pnlTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlTotal.Size = New System.Drawing.Size(719, 139)
        Me.pnlTotal.TabIndex = 26
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(719, 139)
        Me.Controls.Add(Me.pnlServiceMonitore)
        Me.Controls.Add(Me.pnlTotal)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help"
        Me.pnlServiceMonitore.ResumeLayout(False)
        Me.pnlServiceMonitore.PerformLayout()
        Me.pnlTotal.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pnlServiceMonitore As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblpNORDAREX As System.Windows.Forms.LinkLabel
    Friend WithEvents lblpArchive As System.Windows.Forms.LinkLabel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblpCentralizer As System.Windows.Forms.LinkLabel
    Friend WithEvents lblpOfflineProcess As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbNORDAREX As System.Windows.Forms.ComboBox
    Friend WithEvents lblNORDAREXStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNORDAREXRestart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNORDAREXStop As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbArchive As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCentralizer As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOfflineProcess As System.Windows.Forms.ComboBox
    Friend WithEvents lblArchiveStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCentralizerStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOfflineProcessStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblArchiveStop As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCentralizerStop As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOfflineProcessStop As System.Windows.Forms.LinkLabel
    Friend WithEvents lblArchiveReStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCentralizerReStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOfflineProcessReStart As System.Windows.Forms.LinkLabel
    Friend WithEvents bwNetWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnConnectToNORDAREX As System.Windows.Forms.Button
    Friend WithEvents btnConnectToSynoVio As System.Windows.Forms.Button
    Friend WithEvents btnConnectToObneTor As System.Windows.Forms.Button
    Friend WithEvents btnConnectToOfflineProcess As System.Windows.Forms.Button
    Friend WithEvents bwInit As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlTotal As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnUnNORDAREX As System.Windows.Forms.Button
    Friend WithEvents btnUnArchive As System.Windows.Forms.Button
    Friend WithEvents btnUnCentralizer As System.Windows.Forms.Button
    Friend WithEvents btnUnOffline As System.Windows.Forms.Button
    Friend WithEvents cmbHWPriority As System.Windows.Forms.ComboBox
    Friend WithEvents cmbArchivePriority As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCentralizerPriority As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents btnTHWUDP As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
