<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCardInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCardInfo))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblcJumperID = New System.Windows.Forms.Label()
        Me.lblJumperId = New System.Windows.Forms.Label()
        Me.lblcModel = New System.Windows.Forms.Label()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.lblcCardSignallingtype = New System.Windows.Forms.Label()
        Me.lblCardSignallingtype = New System.Windows.Forms.Label()
        Me.lblcSamplecoding = New System.Windows.Forms.Label()
        Me.lblSamplecoding = New System.Windows.Forms.Label()
        Me.lblcCardDSPType = New System.Windows.Forms.Label()
        Me.lblCardDSPType = New System.Windows.Forms.Label()
        Me.lblcUSBIndex = New System.Windows.Forms.Label()
        Me.lblUSBIndex = New System.Windows.Forms.Label()
        Me.lblcAvailableIOMode = New System.Windows.Forms.Label()
        Me.lblAvailableIOMode = New System.Windows.Forms.Label()
        Me.lblcDataChannelCount = New System.Windows.Forms.Label()
        Me.lblDataChannelCount = New System.Windows.Forms.Label()
        Me.lbl0 = New System.Windows.Forms.Label()
        Me.lblcFeatures = New System.Windows.Forms.Label()
        Me.lblFeatures = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblcTCPPorts = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lblcE1ChipType0 = New System.Windows.Forms.Label()
        Me.lblE1ChipType0 = New System.Windows.Forms.Label()
        Me.lblcE1ChipType1 = New System.Windows.Forms.Label()
        Me.lblE1ChipType1 = New System.Windows.Forms.Label()
        Me.txtDataTCPPort = New System.Windows.Forms.TextBox()
        Me.lblcSp0 = New System.Windows.Forms.Label()
        Me.lblSp0 = New System.Windows.Forms.Label()
        Me.lblcSp16 = New System.Windows.Forms.Label()
        Me.lblSp16 = New System.Windows.Forms.Label()
        Me.lblcHDLC = New System.Windows.Forms.Label()
        Me.lblHDLC = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(281, 358)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblcJumperID
        '
        Me.lblcJumperID.AutoSize = True
        Me.lblcJumperID.Location = New System.Drawing.Point(12, 9)
        Me.lblcJumperID.Name = "lblcJumperID"
        Me.lblcJumperID.Size = New System.Drawing.Size(59, 13)
        Me.lblcJumperID.TabIndex = 0
        Me.lblcJumperID.Text = "Jumper Id:"
        '
        'lblJumperId
        '
        Me.lblJumperId.AutoSize = True
        Me.lblJumperId.Location = New System.Drawing.Point(144, 9)
        Me.lblJumperId.Name = "lblJumperId"
        Me.lblJumperId.Size = New System.Drawing.Size(63, 13)
        Me.lblJumperId.TabIndex = 0
        Me.lblJumperId.Text = "[Jumper Id]"
        '
        'lblcModel
        '
        Me.lblcModel.AutoSize = True
        Me.lblcModel.Location = New System.Drawing.Point(12, 22)
        Me.lblcModel.Name = "lblcModel"
        Me.lblcModel.Size = New System.Drawing.Size(39, 13)
        Me.lblcModel.TabIndex = 0
        Me.lblcModel.Text = "Model:"
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Location = New System.Drawing.Point(144, 22)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(43, 13)
        Me.lblModel.TabIndex = 0
        Me.lblModel.Text = "[Model]"
        '
        'lblcCardSignallingtype
        '
        Me.lblcCardSignallingtype.AutoSize = True
        Me.lblcCardSignallingtype.Location = New System.Drawing.Point(12, 35)
        Me.lblcCardSignallingtype.Name = "lblcCardSignallingtype"
        Me.lblcCardSignallingtype.Size = New System.Drawing.Size(106, 13)
        Me.lblcCardSignallingtype.TabIndex = 0
        Me.lblcCardSignallingtype.Text = "Card Signalling type:"
        '
        'lblCardSignallingtype
        '
        Me.lblCardSignallingtype.AutoSize = True
        Me.lblCardSignallingtype.Location = New System.Drawing.Point(144, 35)
        Me.lblCardSignallingtype.Name = "lblCardSignallingtype"
        Me.lblCardSignallingtype.Size = New System.Drawing.Size(110, 13)
        Me.lblCardSignallingtype.TabIndex = 0
        Me.lblCardSignallingtype.Text = "[Card Signalling type]"
        '
        'lblcSamplecoding
        '
        Me.lblcSamplecoding.AutoSize = True
        Me.lblcSamplecoding.Location = New System.Drawing.Point(12, 48)
        Me.lblcSamplecoding.Name = "lblcSamplecoding"
        Me.lblcSamplecoding.Size = New System.Drawing.Size(79, 13)
        Me.lblcSamplecoding.TabIndex = 0
        Me.lblcSamplecoding.Text = "Sample coding:"
        '
        'lblSamplecoding
        '
        Me.lblSamplecoding.AutoSize = True
        Me.lblSamplecoding.Location = New System.Drawing.Point(144, 48)
        Me.lblSamplecoding.Name = "lblSamplecoding"
        Me.lblSamplecoding.Size = New System.Drawing.Size(83, 13)
        Me.lblSamplecoding.TabIndex = 0
        Me.lblSamplecoding.Text = "[Sample coding]"
        '
        'lblcCardDSPType
        '
        Me.lblcCardDSPType.AutoSize = True
        Me.lblcCardDSPType.Location = New System.Drawing.Point(12, 61)
        Me.lblcCardDSPType.Name = "lblcCardDSPType"
        Me.lblcCardDSPType.Size = New System.Drawing.Size(77, 13)
        Me.lblcCardDSPType.TabIndex = 0
        Me.lblcCardDSPType.Text = "CardDSPType:"
        '
        'lblCardDSPType
        '
        Me.lblCardDSPType.AutoSize = True
        Me.lblCardDSPType.Location = New System.Drawing.Point(144, 61)
        Me.lblCardDSPType.Name = "lblCardDSPType"
        Me.lblCardDSPType.Size = New System.Drawing.Size(81, 13)
        Me.lblCardDSPType.TabIndex = 0
        Me.lblCardDSPType.Text = "[CardDSPType]"
        '
        'lblcUSBIndex
        '
        Me.lblcUSBIndex.AutoSize = True
        Me.lblcUSBIndex.Location = New System.Drawing.Point(12, 74)
        Me.lblcUSBIndex.Name = "lblcUSBIndex"
        Me.lblcUSBIndex.Size = New System.Drawing.Size(61, 13)
        Me.lblcUSBIndex.TabIndex = 0
        Me.lblcUSBIndex.Text = "USB Index:"
        '
        'lblUSBIndex
        '
        Me.lblUSBIndex.AutoSize = True
        Me.lblUSBIndex.Location = New System.Drawing.Point(144, 74)
        Me.lblUSBIndex.Name = "lblUSBIndex"
        Me.lblUSBIndex.Size = New System.Drawing.Size(65, 13)
        Me.lblUSBIndex.TabIndex = 0
        Me.lblUSBIndex.Text = "[USB Index]"
        '
        'lblcAvailableIOMode
        '
        Me.lblcAvailableIOMode.AutoSize = True
        Me.lblcAvailableIOMode.Location = New System.Drawing.Point(12, 87)
        Me.lblcAvailableIOMode.Name = "lblcAvailableIOMode"
        Me.lblcAvailableIOMode.Size = New System.Drawing.Size(103, 13)
        Me.lblcAvailableIOMode.TabIndex = 0
        Me.lblcAvailableIOMode.Text = "Available IO Modes:"
        '
        'lblAvailableIOMode
        '
        Me.lblAvailableIOMode.AutoSize = True
        Me.lblAvailableIOMode.Location = New System.Drawing.Point(144, 87)
        Me.lblAvailableIOMode.Name = "lblAvailableIOMode"
        Me.lblAvailableIOMode.Size = New System.Drawing.Size(107, 13)
        Me.lblAvailableIOMode.TabIndex = 0
        Me.lblAvailableIOMode.Text = "[Available IO Modes]"
        '
        'lblcDataChannelCount
        '
        Me.lblcDataChannelCount.AutoSize = True
        Me.lblcDataChannelCount.Location = New System.Drawing.Point(12, 100)
        Me.lblcDataChannelCount.Name = "lblcDataChannelCount"
        Me.lblcDataChannelCount.Size = New System.Drawing.Size(108, 13)
        Me.lblcDataChannelCount.TabIndex = 0
        Me.lblcDataChannelCount.Text = "Data Channel Count:"
        '
        'lblDataChannelCount
        '
        Me.lblDataChannelCount.AutoSize = True
        Me.lblDataChannelCount.Location = New System.Drawing.Point(144, 100)
        Me.lblDataChannelCount.Name = "lblDataChannelCount"
        Me.lblDataChannelCount.Size = New System.Drawing.Size(112, 13)
        Me.lblDataChannelCount.TabIndex = 0
        Me.lblDataChannelCount.Text = "[Data Channel Count]"
        '
        'lbl0
        '
        Me.lbl0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl0.Location = New System.Drawing.Point(15, 164)
        Me.lbl0.Name = "lbl0"
        Me.lbl0.Size = New System.Drawing.Size(341, 3)
        Me.lbl0.TabIndex = 2
        '
        'lblcFeatures
        '
        Me.lblcFeatures.AutoSize = True
        Me.lblcFeatures.Location = New System.Drawing.Point(12, 170)
        Me.lblcFeatures.Name = "lblcFeatures"
        Me.lblcFeatures.Size = New System.Drawing.Size(54, 13)
        Me.lblcFeatures.TabIndex = 0
        Me.lblcFeatures.Text = "Features:"
        '
        'lblFeatures
        '
        Me.lblFeatures.AutoSize = True
        Me.lblFeatures.Location = New System.Drawing.Point(144, 179)
        Me.lblFeatures.Name = "lblFeatures"
        Me.lblFeatures.Size = New System.Drawing.Size(58, 13)
        Me.lblFeatures.TabIndex = 0
        Me.lblFeatures.Text = "[Features]"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(15, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(341, 3)
        Me.Label1.TabIndex = 2
        '
        'lblcTCPPorts
        '
        Me.lblcTCPPorts.AutoSize = True
        Me.lblcTCPPorts.Location = New System.Drawing.Point(12, 234)
        Me.lblcTCPPorts.Name = "lblcTCPPorts"
        Me.lblcTCPPorts.Size = New System.Drawing.Size(56, 13)
        Me.lblcTCPPorts.TabIndex = 0
        Me.lblcTCPPorts.Text = "Tcp Ports:"
        '
        'lbl1
        '
        Me.lbl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl1.Location = New System.Drawing.Point(15, 122)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(341, 3)
        Me.lbl1.TabIndex = 2
        '
        'lblcE1ChipType0
        '
        Me.lblcE1ChipType0.AutoSize = True
        Me.lblcE1ChipType0.Location = New System.Drawing.Point(12, 130)
        Me.lblcE1ChipType0.Name = "lblcE1ChipType0"
        Me.lblcE1ChipType0.Size = New System.Drawing.Size(83, 13)
        Me.lblcE1ChipType0.TabIndex = 0
        Me.lblcE1ChipType0.Text = "E1 Chip Type 0:"
        '
        'lblE1ChipType0
        '
        Me.lblE1ChipType0.AutoSize = True
        Me.lblE1ChipType0.Location = New System.Drawing.Point(144, 130)
        Me.lblE1ChipType0.Name = "lblE1ChipType0"
        Me.lblE1ChipType0.Size = New System.Drawing.Size(87, 13)
        Me.lblE1ChipType0.TabIndex = 0
        Me.lblE1ChipType0.Text = "[E1 Chip Type 0]"
        '
        'lblcE1ChipType1
        '
        Me.lblcE1ChipType1.AutoSize = True
        Me.lblcE1ChipType1.Location = New System.Drawing.Point(12, 143)
        Me.lblcE1ChipType1.Name = "lblcE1ChipType1"
        Me.lblcE1ChipType1.Size = New System.Drawing.Size(80, 13)
        Me.lblcE1ChipType1.TabIndex = 0
        Me.lblcE1ChipType1.Text = "E1 Chip Type1:"
        '
        'lblE1ChipType1
        '
        Me.lblE1ChipType1.AutoSize = True
        Me.lblE1ChipType1.Location = New System.Drawing.Point(144, 143)
        Me.lblE1ChipType1.Name = "lblE1ChipType1"
        Me.lblE1ChipType1.Size = New System.Drawing.Size(84, 13)
        Me.lblE1ChipType1.TabIndex = 0
        Me.lblE1ChipType1.Text = "[E1 Chip Type1]"
        '
        'txtDataTCPPort
        '
        Me.txtDataTCPPort.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDataTCPPort.Location = New System.Drawing.Point(147, 238)
        Me.txtDataTCPPort.Multiline = True
        Me.txtDataTCPPort.Name = "txtDataTCPPort"
        Me.txtDataTCPPort.ReadOnly = True
        Me.txtDataTCPPort.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDataTCPPort.Size = New System.Drawing.Size(209, 57)
        Me.txtDataTCPPort.TabIndex = 3
        '
        'lblcSp0
        '
        Me.lblcSp0.AutoSize = True
        Me.lblcSp0.Location = New System.Drawing.Point(12, 312)
        Me.lblcSp0.Name = "lblcSp0"
        Me.lblcSp0.Size = New System.Drawing.Size(95, 13)
        Me.lblcSp0.TabIndex = 0
        Me.lblcSp0.Text = "Channel Special 0:"
        '
        'lblSp0
        '
        Me.lblSp0.AutoSize = True
        Me.lblSp0.Location = New System.Drawing.Point(144, 312)
        Me.lblSp0.Name = "lblSp0"
        Me.lblSp0.Size = New System.Drawing.Size(43, 13)
        Me.lblSp0.TabIndex = 0
        Me.lblSp0.Text = "[lblSp0]"
        '
        'lblcSp16
        '
        Me.lblcSp16.AutoSize = True
        Me.lblcSp16.Location = New System.Drawing.Point(12, 325)
        Me.lblcSp16.Name = "lblcSp16"
        Me.lblcSp16.Size = New System.Drawing.Size(101, 13)
        Me.lblcSp16.TabIndex = 0
        Me.lblcSp16.Text = "Channel Special 16:"
        '
        'lblSp16
        '
        Me.lblSp16.AutoSize = True
        Me.lblSp16.Location = New System.Drawing.Point(144, 325)
        Me.lblSp16.Name = "lblSp16"
        Me.lblSp16.Size = New System.Drawing.Size(105, 13)
        Me.lblSp16.TabIndex = 0
        Me.lblSp16.Text = "[Channel Special 16]"
        '
        'lblcHDLC
        '
        Me.lblcHDLC.AutoSize = True
        Me.lblcHDLC.Location = New System.Drawing.Point(12, 338)
        Me.lblcHDLC.Name = "lblcHDLC"
        Me.lblcHDLC.Size = New System.Drawing.Size(37, 13)
        Me.lblcHDLC.TabIndex = 0
        Me.lblcHDLC.Text = "HDLC:"
        '
        'lblHDLC
        '
        Me.lblHDLC.AutoSize = True
        Me.lblHDLC.Location = New System.Drawing.Point(147, 338)
        Me.lblHDLC.Name = "lblHDLC"
        Me.lblHDLC.Size = New System.Drawing.Size(41, 13)
        Me.lblHDLC.TabIndex = 0
        Me.lblHDLC.Text = "[HDLC]"
        '
        'frmCardInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 393)
        Me.Controls.Add(Me.txtDataTCPPort)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.lbl0)
        Me.Controls.Add(Me.lblJumperId)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.lblCardSignallingtype)
        Me.Controls.Add(Me.lblSamplecoding)
        Me.Controls.Add(Me.lblCardDSPType)
        Me.Controls.Add(Me.lblUSBIndex)
        Me.Controls.Add(Me.lblAvailableIOMode)
        Me.Controls.Add(Me.lblDataChannelCount)
        Me.Controls.Add(Me.lblFeatures)
        Me.Controls.Add(Me.lblcFeatures)
        Me.Controls.Add(Me.lblSp0)
        Me.Controls.Add(Me.lblSp16)
        Me.Controls.Add(Me.lblHDLC)
        Me.Controls.Add(Me.lblcHDLC)
        Me.Controls.Add(Me.lblcSp16)
        Me.Controls.Add(Me.lblcSp0)
        Me.Controls.Add(Me.lblcTCPPorts)
        Me.Controls.Add(Me.lblE1ChipType0)
        Me.Controls.Add(Me.lblE1ChipType1)
        Me.Controls.Add(Me.lblcE1ChipType1)
        Me.Controls.Add(Me.lblcE1ChipType0)
        Me.Controls.Add(Me.lblcDataChannelCount)
        Me.Controls.Add(Me.lblcAvailableIOMode)
        Me.Controls.Add(Me.lblcUSBIndex)
        Me.Controls.Add(Me.lblcCardDSPType)
        Me.Controls.Add(Me.lblcSamplecoding)
        Me.Controls.Add(Me.lblcCardSignallingtype)
        Me.Controls.Add(Me.lblcModel)
        Me.Controls.Add(Me.lblcJumperID)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCardInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CardInfo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblcJumperID As System.Windows.Forms.Label
    Friend WithEvents lblJumperId As System.Windows.Forms.Label
    Friend WithEvents lblcModel As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblcCardSignallingtype As System.Windows.Forms.Label
    Friend WithEvents lblCardSignallingtype As System.Windows.Forms.Label
    Friend WithEvents lblcSamplecoding As System.Windows.Forms.Label
    Friend WithEvents lblSamplecoding As System.Windows.Forms.Label
    Friend WithEvents lblcCardDSPType As System.Windows.Forms.Label
    Friend WithEvents lblCardDSPType As System.Windows.Forms.Label
    Friend WithEvents lblcUSBIndex As System.Windows.Forms.Label
    Friend WithEvents lblUSBIndex As System.Windows.Forms.Label
    Friend WithEvents lblcAvailableIOMode As System.Windows.Forms.Label
    Friend WithEvents lblAvailableIOMode As System.Windows.Forms.Label
    Friend WithEvents lblcDataChannelCount As System.Windows.Forms.Label
    Friend WithEvents lblDataChannelCount As System.Windows.Forms.Label
    Friend WithEvents lbl0 As System.Windows.Forms.Label
    Friend WithEvents lblcFeatures As System.Windows.Forms.Label
    Friend WithEvents lblFeatures As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblcTCPPorts As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblcE1ChipType0 As System.Windows.Forms.Label
    Friend WithEvents lblE1ChipType0 As System.Windows.Forms.Label
    Friend WithEvents lblcE1ChipType1 As System.Windows.Forms.Label
    Friend WithEvents lblE1ChipType1 As System.Windows.Forms.Label
    Friend WithEvents txtDataTCPPort As System.Windows.Forms.TextBox
    Friend WithEvents lblcSp0 As System.Windows.Forms.Label
    Friend WithEvents lblSp0 As System.Windows.Forms.Label
    Friend WithEvents lblcSp16 As System.Windows.Forms.Label
    Friend WithEvents lblSp16 As System.Windows.Forms.Label
    Friend WithEvents lblcHDLC As System.Windows.Forms.Label
    Friend WithEvents lblHDLC As System.Windows.Forms.Label
End Class
