<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucIconWindows
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucIconWindows))
        Me.UcObneTorClient1 = New ObneTorClient.ucObneTorClient
        Me.UcOnlinePlayer1 = New TelsaOnlinePlayer.ucOnlinePlayer
        Me.timerSync = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'UcObneTorClient1
        '
        Me.UcObneTorClient1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcObneTorClient1.BackColor = System.Drawing.Color.Transparent
        Me.UcObneTorClient1.BackgroundImage = CType(resources.GetObject("UcObneTorClient1.BackgroundImage"), System.Drawing.Image)
        Me.UcObneTorClient1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcObneTorClient1.IsConnected = False
        Me.UcObneTorClient1.Location = New System.Drawing.Point(27, 30)
        Me.UcObneTorClient1.Name = "UcObneTorClient1"
        Me.UcObneTorClient1.Retry = True
        Me.UcObneTorClient1.ServerName = "LocalHost"
        Me.UcObneTorClient1.Size = New System.Drawing.Size(26, 19)
        Me.UcObneTorClient1.TabIndex = 0
        '
        'UcOnlinePlayer1
        '
        Me.UcOnlinePlayer1.BackColor = System.Drawing.Color.Transparent
        Me.UcOnlinePlayer1.BackgroundImage = CType(resources.GetObject("UcOnlinePlayer1.BackgroundImage"), System.Drawing.Image)
        Me.UcOnlinePlayer1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcOnlinePlayer1.Location = New System.Drawing.Point(6, 28)
        Me.UcOnlinePlayer1.Name = "UcOnlinePlayer1"
        Me.UcOnlinePlayer1.Size = New System.Drawing.Size(24, 22)
        Me.UcOnlinePlayer1.TabIndex = 1
        '
        'timerSync
        '
        Me.timerSync.Enabled = True
        Me.timerSync.Interval = 1000
        '
        'ucIconWindows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Controls.Add(Me.UcOnlinePlayer1)
        Me.Controls.Add(Me.UcObneTorClient1)
        Me.DoubleBuffered = True
        Me.Name = "ucIconWindows"
        Me.Size = New System.Drawing.Size(54, 51)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents UcObneTorClient1 As ObneTorClient.ucObneTorClient
    Friend WithEvents UcOnlinePlayer1 As TelsaOnlinePlayer.ucOnlinePlayer
    Friend WithEvents timerSync As System.Windows.Forms.Timer

End Class
