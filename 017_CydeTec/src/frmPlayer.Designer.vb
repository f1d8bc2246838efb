<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayer))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkAutoFreq = New System.Windows.Forms.CheckBox()
        Me.lblHStatus = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.lvlVolume = New System.Windows.Forms.Label()
        Me.lblFrec = New System.Windows.Forms.Label()
        Me.tbarVoice = New System.Windows.Forms.TrackBar()
        Me.lblPlayPos = New System.Windows.Forms.Label()
        Me.tbFrec = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBufferSize = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblHFrec = New System.Windows.Forms.Label()
        Me.lblWritePos = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarVoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbFrec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(378, 237)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkAutoFreq)
        Me.Panel2.Controls.Add(Me.lblHStatus)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.TrackBar1)
        Me.Panel2.Controls.Add(Me.lvlVolume)
        Me.Panel2.Controls.Add(Me.lblFrec)
        Me.Panel2.Controls.Add(Me.tbarVoice)
        Me.Panel2.Controls.Add(Me.lblPlayPos)
        Me.Panel2.Controls.Add(Me.tbFrec)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblBufferSize)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lblStatus)
        Me.Panel2.Controls.Add(Me.lblHFrec)
        Me.Panel2.Controls.Add(Me.lblWritePos)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(378, 237)
        Me.Panel2.TabIndex = 0
        '
        'chkAutoFreq
        '
        Me.chkAutoFreq.AutoSize = True
        Me.chkAutoFreq.Checked = True
        Me.chkAutoFreq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoFreq.Location = New System.Drawing.Point(9, 61)
        Me.chkAutoFreq.Name = "chkAutoFreq"
        Me.chkAutoFreq.Size = New System.Drawing.Size(136, 17)
        Me.chkAutoFreq.TabIndex = 21
        Me.chkAutoFreq.Text = "Auto choose frequency"
        Me.chkAutoFreq.UseVisualStyleBackColor = True
        '
        'lblHStatus
        '
        Me.lblHStatus.AutoSize = True
        Me.lblHStatus.Location = New System.Drawing.Point(6, 176)
        Me.lblHStatus.Name = "lblHStatus"
        Me.lblHStatus.Size = New System.Drawing.Size(43, 13)
        Me.lblHStatus.TabIndex = 15
        Me.lblHStatus.Text = "Stratus:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Write Position:"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(8, 33)
        Me.TrackBar1.Maximum = 24000000
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(362, 42)
        Me.TrackBar1.TabIndex = 4
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lvlVolume
        '
        Me.lvlVolume.AutoSize = True
        Me.lvlVolume.Location = New System.Drawing.Point(176, 176)
        Me.lvlVolume.Name = "lvlVolume"
        Me.lvlVolume.Size = New System.Drawing.Size(45, 13)
        Me.lvlVolume.TabIndex = 12
        Me.lvlVolume.Text = "Volume:"
        '
        'lblFrec
        '
        Me.lblFrec.AutoSize = True
        Me.lblFrec.Location = New System.Drawing.Point(260, 119)
        Me.lblFrec.Name = "lblFrec"
        Me.lblFrec.Size = New System.Drawing.Size(0, 13)
        Me.lblFrec.TabIndex = 16
        '
        'tbarVoice
        '
        Me.tbarVoice.Location = New System.Drawing.Point(263, 160)
        Me.tbarVoice.Maximum = 0
        Me.tbarVoice.Minimum = -3000
        Me.tbarVoice.Name = "tbarVoice"
        Me.tbarVoice.Size = New System.Drawing.Size(104, 42)
        Me.tbarVoice.SmallChange = 10
        Me.tbarVoice.TabIndex = 6
        Me.tbarVoice.TickFrequency = 100
        Me.tbarVoice.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'lblPlayPos
        '
        Me.lblPlayPos.AutoSize = True
        Me.lblPlayPos.Location = New System.Drawing.Point(81, 119)
        Me.lblPlayPos.Name = "lblPlayPos"
        Me.lblPlayPos.Size = New System.Drawing.Size(0, 13)
        Me.lblPlayPos.TabIndex = 14
        '
        'tbFrec
        '
        Me.tbFrec.Location = New System.Drawing.Point(263, 84)
        Me.tbFrec.Maximum = 10000
        Me.tbFrec.Minimum = 1000
        Me.tbFrec.Name = "tbFrec"
        Me.tbFrec.Size = New System.Drawing.Size(104, 42)
        Me.tbFrec.TabIndex = 5
        Me.tbFrec.TickFrequency = 200
        Me.tbFrec.Value = 7500
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Buffer size:"
        '
        'lblBufferSize
        '
        Me.lblBufferSize.AutoSize = True
        Me.lblBufferSize.Location = New System.Drawing.Point(81, 97)
        Me.lblBufferSize.Name = "lblBufferSize"
        Me.lblBufferSize.Size = New System.Drawing.Size(0, 13)
        Me.lblBufferSize.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Play Position:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(81, 176)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 17
        '
        'lblHFrec
        '
        Me.lblHFrec.AutoSize = True
        Me.lblHFrec.Location = New System.Drawing.Point(176, 97)
        Me.lblHFrec.Name = "lblHFrec"
        Me.lblHFrec.Size = New System.Drawing.Size(57, 13)
        Me.lblHFrec.TabIndex = 9
        Me.lblHFrec.Text = "frequency:"
        '
        'lblWritePos
        '
        Me.lblWritePos.AutoSize = True
        Me.lblWritePos.Location = New System.Drawing.Point(81, 141)
        Me.lblWritePos.Name = "lblWritePos"
        Me.lblWritePos.Size = New System.Drawing.Size(0, 13)
        Me.lblWritePos.TabIndex = 8
        '
        'frmPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 237)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlayer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Online Player"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarVoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbFrec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblHStatus As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents lvlVolume As System.Windows.Forms.Label
    Friend WithEvents lblFrec As System.Windows.Forms.Label
    Friend WithEvents tbarVoice As System.Windows.Forms.TrackBar
    Friend WithEvents lblPlayPos As System.Windows.Forms.Label
    Friend WithEvents tbFrec As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBufferSize As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblHFrec As System.Windows.Forms.Label
    Friend WithEvents lblWritePos As System.Windows.Forms.Label
    Friend WithEvents chkAutoFreq As System.Windows.Forms.CheckBox
End Class
