<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIconwindow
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIconwindow))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picPhoneNumber = New System.Windows.Forms.PictureBox
        Me.picCompany = New System.Windows.Forms.PictureBox
        Me.picWait = New System.Windows.Forms.PictureBox
        Me.picName = New System.Windows.Forms.PictureBox
        Me.picSave = New System.Windows.Forms.PictureBox
        Me.picOffHook = New System.Windows.Forms.PictureBox
        Me.picOnlinePlay = New System.Windows.Forms.PictureBox
        Me.lblClose = New System.Windows.Forms.PictureBox
        Me.lblRing = New System.Windows.Forms.Label
        Me.cmsIconWindow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StartStopOnlinePlayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddToPhoneBookMnu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1Mnu = New System.Windows.Forms.ToolStripSeparator
        Me.OnlineInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideMnu = New System.Windows.Forms.ToolStripMenuItem
        Me.AdditionalInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddToCartablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblSubscriber = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.PicPoll = New System.Windows.Forms.PictureBox
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblcTime = New System.Windows.Forms.Label
        Me.Picsch = New System.Windows.Forms.PictureBox
        Me.pnl = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lblcSub = New System.Windows.Forms.Label
        Me.lblcNum = New System.Windows.Forms.Label
        Me.picCID = New System.Windows.Forms.PictureBox
        Me.picDiall = New System.Windows.Forms.PictureBox
        Me.ShowItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QurantineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.picPhoneNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOffHook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOnlinePlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsIconWindow.SuspendLayout()
        CType(Me.PicPoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picsch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl.SuspendLayout()
        CType(Me.picCID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDiall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'picPhoneNumber
        '
        Me.picPhoneNumber.Image = CType(resources.GetObject("picPhoneNumber.Image"), System.Drawing.Image)
        Me.picPhoneNumber.Location = New System.Drawing.Point(0, 61)
        Me.picPhoneNumber.Name = "picPhoneNumber"
        Me.picPhoneNumber.Size = New System.Drawing.Size(23, 23)
        Me.picPhoneNumber.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPhoneNumber.TabIndex = 19
        Me.picPhoneNumber.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picPhoneNumber, "شماره تلفن")
        '
        'picCompany
        '
        Me.picCompany.Image = CType(resources.GetObject("picCompany.Image"), System.Drawing.Image)
        Me.picCompany.Location = New System.Drawing.Point(0, 104)
        Me.picCompany.Name = "picCompany"
        Me.picCompany.Size = New System.Drawing.Size(23, 23)
        Me.picCompany.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCompany.TabIndex = 19
        Me.picCompany.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picCompany, "نام شرکت")
        '
        'picWait
        '
        Me.picWait.Image = CType(resources.GetObject("picWait.Image"), System.Drawing.Image)
        Me.picWait.Location = New System.Drawing.Point(88, 83)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(34, 31)
        Me.picWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picWait.TabIndex = 19
        Me.picWait.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picWait, "Searching...")
        Me.picWait.Visible = False
        '
        'picName
        '
        Me.picName.Image = CType(resources.GetObject("picName.Image"), System.Drawing.Image)
        Me.picName.Location = New System.Drawing.Point(0, 84)
        Me.picName.Name = "picName"
        Me.picName.Size = New System.Drawing.Size(23, 23)
        Me.picName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picName.TabIndex = 19
        Me.picName.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picName, "نام ")
        '
        'picSave
        '
        Me.picSave.Image = CType(resources.GetObject("picSave.Image"), System.Drawing.Image)
        Me.picSave.Location = New System.Drawing.Point(227, 147)
        Me.picSave.Name = "picSave"
        Me.picSave.Size = New System.Drawing.Size(23, 22)
        Me.picSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSave.TabIndex = 20
        Me.picSave.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSave, "ذخیره سازی")
        Me.picSave.Visible = False
        '
        'picOffHook
        '
        Me.picOffHook.Image = CType(resources.GetObject("picOffHook.Image"), System.Drawing.Image)
        Me.picOffHook.Location = New System.Drawing.Point(202, 147)
        Me.picOffHook.Name = "picOffHook"
        Me.picOffHook.Size = New System.Drawing.Size(23, 22)
        Me.picOffHook.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOffHook.TabIndex = 21
        Me.picOffHook.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picOffHook, "گوشی برداشته شده")
        Me.picOffHook.Visible = False
        '
        'picOnlinePlay
        '
        Me.picOnlinePlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picOnlinePlay.Image = Global.DorroNia.My.Resources.Resources.Voise_On
        Me.picOnlinePlay.Location = New System.Drawing.Point(178, 147)
        Me.picOnlinePlay.Name = "picOnlinePlay"
        Me.picOnlinePlay.Size = New System.Drawing.Size(22, 24)
        Me.picOnlinePlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOnlinePlay.TabIndex = 26
        Me.picOnlinePlay.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picOnlinePlay, "پخش همزمان")
        '
        'lblClose
        '
        Me.lblClose.Image = CType(resources.GetObject("lblClose.Image"), System.Drawing.Image)
        Me.lblClose.Location = New System.Drawing.Point(224, 2)
        Me.lblClose.Name = "lblClose"
        Me.lblClose.Size = New System.Drawing.Size(26, 24)
        Me.lblClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.lblClose.TabIndex = 25
        Me.lblClose.TabStop = False
        Me.ToolTip1.SetToolTip(Me.lblClose, "بستن")
        '
        'lblRing
        '
        Me.lblRing.BackColor = System.Drawing.Color.Transparent
        Me.lblRing.ContextMenuStrip = Me.cmsIconWindow
        Me.lblRing.Location = New System.Drawing.Point(196, 4)
        Me.lblRing.Name = "lblRing"
        Me.lblRing.Size = New System.Drawing.Size(25, 22)
        Me.lblRing.TabIndex = 13
        Me.lblRing.Text = "0"
        Me.lblRing.Visible = False
        '
        'cmsIconWindow
        '
        Me.cmsIconWindow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmsIconWindow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartStopOnlinePlayToolStripMenuItem, Me.AddToPhoneBookMnu, Me.ToolStripSeparator1Mnu, Me.OnlineInfoToolStripMenuItem, Me.HideMnu, Me.AdditionalInfoToolStripMenuItem, Me.AddToCartablesToolStripMenuItem, Me.CancelToolStripMenuItem, Me.ShowItemToolStripMenuItem})
        Me.cmsIconWindow.Name = "ContextMenuStrip2"
        Me.cmsIconWindow.Size = New System.Drawing.Size(165, 208)
        '
        'StartStopOnlinePlayToolStripMenuItem
        '
        Me.StartStopOnlinePlayToolStripMenuItem.Image = Global.DorroNia.My.Resources.Resources.Voise_On
        Me.StartStopOnlinePlayToolStripMenuItem.Name = "StartStopOnlinePlayToolStripMenuItem"
        Me.StartStopOnlinePlayToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.StartStopOnlinePlayToolStripMenuItem.Text = "Start OnlinePlay"
        '
        'AddToPhoneBookMnu
        '
        Me.AddToPhoneBookMnu.Name = "AddToPhoneBookMnu"
        Me.AddToPhoneBookMnu.Size = New System.Drawing.Size(164, 22)
        Me.AddToPhoneBookMnu.Text = "&Add To PhoneBook"
        '
        'ToolStripSeparator1Mnu
        '
        Me.ToolStripSeparator1Mnu.Name = "ToolStripSeparator1Mnu"
        Me.ToolStripSeparator1Mnu.Size = New System.Drawing.Size(161, 6)
        '
        'OnlineInfoToolStripMenuItem
        '
        Me.OnlineInfoToolStripMenuItem.Image = CType(resources.GetObject("OnlineInfoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OnlineInfoToolStripMenuItem.Name = "OnlineInfoToolStripMenuItem"
        Me.OnlineInfoToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.OnlineInfoToolStripMenuItem.Text = "Online Info..."
        '
        'HideMnu
        '
        Me.HideMnu.Name = "HideMnu"
        Me.HideMnu.Size = New System.Drawing.Size(164, 22)
        Me.HideMnu.Text = "&Hide"
        '
        'AdditionalInfoToolStripMenuItem
        '
        Me.AdditionalInfoToolStripMenuItem.Image = CType(resources.GetObject("AdditionalInfoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AdditionalInfoToolStripMenuItem.Name = "AdditionalInfoToolStripMenuItem"
        Me.AdditionalInfoToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.AdditionalInfoToolStripMenuItem.Text = "None"
        '
        'AddToCartablesToolStripMenuItem
        '
        Me.AddToCartablesToolStripMenuItem.Name = "AddToCartablesToolStripMenuItem"
        Me.AddToCartablesToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.AddToCartablesToolStripMenuItem.Text = "Add to &Cartables"
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.CancelToolStripMenuItem.Text = "&Cancel"
        '
        'lblSubscriber
        '
        Me.lblSubscriber.AutoEllipsis = True
        Me.lblSubscriber.AutoSize = True
        Me.lblSubscriber.BackColor = System.Drawing.Color.Transparent
        Me.lblSubscriber.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSubscriber.Location = New System.Drawing.Point(77, 48)
        Me.lblSubscriber.Name = "lblSubscriber"
        Me.lblSubscriber.Size = New System.Drawing.Size(0, 11)
        Me.lblSubscriber.TabIndex = 14
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPhone.Location = New System.Drawing.Point(71, 65)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(0, 16)
        Me.lblPhone.TabIndex = 18
        Me.lblPhone.UseCompatibleTextRendering = True
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(38, 110)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(0, 13)
        Me.lblCompany.TabIndex = 18
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblName.Location = New System.Drawing.Point(38, 89)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(0, 13)
        Me.lblName.TabIndex = 18
        '
        'lblServer
        '
        Me.lblServer.BackColor = System.Drawing.Color.Transparent
        Me.lblServer.Location = New System.Drawing.Point(3, 2)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(187, 33)
        Me.lblServer.TabIndex = 12
        '
        'PicPoll
        '
        Me.PicPoll.Image = CType(resources.GetObject("PicPoll.Image"), System.Drawing.Image)
        Me.PicPoll.Location = New System.Drawing.Point(0, 37)
        Me.PicPoll.Name = "PicPoll"
        Me.PicPoll.Size = New System.Drawing.Size(23, 23)
        Me.PicPoll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicPoll.TabIndex = 22
        Me.PicPoll.TabStop = False
        Me.PicPoll.Visible = False
        '
        'lblDuration
        '
        Me.lblDuration.BackColor = System.Drawing.Color.Transparent
        Me.lblDuration.ContextMenuStrip = Me.cmsIconWindow
        Me.lblDuration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuration.ForeColor = System.Drawing.Color.Black
        Me.lblDuration.Location = New System.Drawing.Point(5, 152)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblDuration.TabIndex = 9
        Me.lblDuration.Text = "00:00:00"
        '
        'lblcTime
        '
        Me.lblcTime.AutoSize = True
        Me.lblcTime.BackColor = System.Drawing.Color.Transparent
        Me.lblcTime.ContextMenuStrip = Me.cmsIconWindow
        Me.lblcTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblcTime.ForeColor = System.Drawing.Color.Black
        Me.lblcTime.Location = New System.Drawing.Point(56, 152)
        Me.lblcTime.Name = "lblcTime"
        Me.lblcTime.Size = New System.Drawing.Size(28, 13)
        Me.lblcTime.TabIndex = 11
        Me.lblcTime.Text = "مدت"
        '
        'Picsch
        '
        Me.Picsch.Image = CType(resources.GetObject("Picsch.Image"), System.Drawing.Image)
        Me.Picsch.Location = New System.Drawing.Point(0, 38)
        Me.Picsch.Name = "Picsch"
        Me.Picsch.Size = New System.Drawing.Size(23, 23)
        Me.Picsch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picsch.TabIndex = 23
        Me.Picsch.TabStop = False
        Me.Picsch.Visible = False
        '
        'pnl
        '
        Me.pnl.AutoScroll = True
        Me.pnl.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnl.ContextMenuStrip = Me.cmsIconWindow
        Me.pnl.Controls.Add(Me.picOnlinePlay)
        Me.pnl.Controls.Add(Me.lblClose)
        Me.pnl.Controls.Add(Me.lblServer)
        Me.pnl.Controls.Add(Me.lblRing)
        Me.pnl.Controls.Add(Me.picOffHook)
        Me.pnl.Controls.Add(Me.picSave)
        Me.pnl.Controls.Add(Me.picPhoneNumber)
        Me.pnl.Controls.Add(Me.picCompany)
        Me.pnl.Controls.Add(Me.picWait)
        Me.pnl.Controls.Add(Me.picName)
        Me.pnl.Controls.Add(Me.lblInfo)
        Me.pnl.Controls.Add(Me.lblCompany)
        Me.pnl.Controls.Add(Me.lblSubscriber)
        Me.pnl.Controls.Add(Me.lblName)
        Me.pnl.Controls.Add(Me.lblPhone)
        Me.pnl.Controls.Add(Me.lblcTime)
        Me.pnl.Controls.Add(Me.lblDuration)
        Me.pnl.Controls.Add(Me.lblcSub)
        Me.pnl.Controls.Add(Me.lblcNum)
        Me.pnl.Controls.Add(Me.picCID)
        Me.pnl.Controls.Add(Me.Picsch)
        Me.pnl.Controls.Add(Me.PicPoll)
        Me.pnl.Controls.Add(Me.picDiall)
        Me.pnl.Location = New System.Drawing.Point(4, 5)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(253, 172)
        Me.pnl.TabIndex = 12
        '
        'lblInfo
        '
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(6, 117)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblInfo.Size = New System.Drawing.Size(244, 27)
        Me.lblInfo.TabIndex = 18
        '
        'lblcSub
        '
        Me.lblcSub.AutoSize = True
        Me.lblcSub.BackColor = System.Drawing.Color.Transparent
        Me.lblcSub.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcSub.Location = New System.Drawing.Point(39, 48)
        Me.lblcSub.Name = "lblcSub"
        Me.lblcSub.Size = New System.Drawing.Size(32, 11)
        Me.lblcSub.TabIndex = 24
        Me.lblcSub.Text = "داخلی:"
        '
        'lblcNum
        '
        Me.lblcNum.AutoSize = True
        Me.lblcNum.BackColor = System.Drawing.Color.Transparent
        Me.lblcNum.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcNum.Location = New System.Drawing.Point(36, 67)
        Me.lblcNum.Name = "lblcNum"
        Me.lblcNum.Size = New System.Drawing.Size(28, 11)
        Me.lblcNum.TabIndex = 24
        Me.lblcNum.Text = "Num:"
        '
        'picCID
        '
        Me.picCID.Image = CType(resources.GetObject("picCID.Image"), System.Drawing.Image)
        Me.picCID.Location = New System.Drawing.Point(0, 38)
        Me.picCID.Name = "picCID"
        Me.picCID.Size = New System.Drawing.Size(23, 23)
        Me.picCID.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCID.TabIndex = 15
        Me.picCID.TabStop = False
        '
        'picDiall
        '
        Me.picDiall.Image = CType(resources.GetObject("picDiall.Image"), System.Drawing.Image)
        Me.picDiall.Location = New System.Drawing.Point(0, 38)
        Me.picDiall.Name = "picDiall"
        Me.picDiall.Size = New System.Drawing.Size(23, 23)
        Me.picDiall.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDiall.TabIndex = 16
        Me.picDiall.TabStop = False
        Me.picDiall.Visible = False
        '
        'ShowItemToolStripMenuItem
        '
        Me.ShowItemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddressToolStripMenuItem, Me.NoteToolStripMenuItem, Me.QurantineToolStripMenuItem, Me.CreatorToolStripMenuItem})
        Me.ShowItemToolStripMenuItem.Name = "ShowItemToolStripMenuItem"
        Me.ShowItemToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ShowItemToolStripMenuItem.Text = "Show Item"
        '
        'AddressToolStripMenuItem
        '
        Me.AddressToolStripMenuItem.Name = "AddressToolStripMenuItem"
        Me.AddressToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AddressToolStripMenuItem.Text = "Address"
        '
        'NoteToolStripMenuItem
        '
        Me.NoteToolStripMenuItem.Name = "NoteToolStripMenuItem"
        Me.NoteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NoteToolStripMenuItem.Text = "Note"
        '
        'QurantineToolStripMenuItem
        '
        Me.QurantineToolStripMenuItem.Name = "QurantineToolStripMenuItem"
        Me.QurantineToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.QurantineToolStripMenuItem.Text = "Qurantine"
        '
        'CreatorToolStripMenuItem
        '
        Me.CreatorToolStripMenuItem.Name = "CreatorToolStripMenuItem"
        Me.CreatorToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CreatorToolStripMenuItem.Text = "Creator"
        '
        'frmIconwindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Tomato
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(260, 180)
        Me.Controls.Add(Me.pnl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIconwindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Iconwindow"
        CType(Me.picPhoneNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOffHook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOnlinePlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsIconWindow.ResumeLayout(False)
        CType(Me.PicPoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picsch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        CType(Me.picCID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDiall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblRing As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents lblcTime As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents cmsIconWindow As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToPhoneBookMnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1Mnu As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HideMnu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picCID As System.Windows.Forms.PictureBox
    Friend WithEvents picDiall As System.Windows.Forms.PictureBox
    Friend WithEvents lblSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents AdditionalInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents picPhoneNumber As System.Windows.Forms.PictureBox
    Friend WithEvents picCompany As System.Windows.Forms.PictureBox
    Friend WithEvents picName As System.Windows.Forms.PictureBox
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picSave As System.Windows.Forms.PictureBox
    Friend WithEvents picOffHook As System.Windows.Forms.PictureBox
    Friend WithEvents StartStopOnlinePlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicPoll As System.Windows.Forms.PictureBox
    Friend WithEvents Picsch As System.Windows.Forms.PictureBox
    Friend WithEvents OnlineInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblcNum As System.Windows.Forms.Label
    Friend WithEvents lblcSub As System.Windows.Forms.Label
    Friend WithEvents AddToCartablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblClose As System.Windows.Forms.PictureBox
    Friend WithEvents picOnlinePlay As System.Windows.Forms.PictureBox
    Friend WithEvents ShowItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QurantineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
