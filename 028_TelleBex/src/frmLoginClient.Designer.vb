<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginClient
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.picLock = New System.Windows.Forms.PictureBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.cmbUser = New System.Windows.Forms.ComboBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.grpConnection = New System.Windows.Forms.GroupBox
        Me.rbConnectionString = New System.Windows.Forms.RadioButton
        Me.txtConnectionString = New System.Windows.Forms.TextBox
        Me.rbLoginServer = New System.Windows.Forms.RadioButton
        Me.cmbServers = New System.Windows.Forms.ComboBox
        Me.lblState = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.bwNetWork = New System.ComponentModel.BackgroundWorker
        Me.tmrWait = New System.Windows.Forms.Timer(Me.components)
        Me.grpConnection.SuspendLayout()
        Me.SuspendLayout()
        '
        'picLock
        '
        Me.picLock.Image = Global.TelleBex.My.Resources.Resources.Padlock_72x72
        Me.picLock.Location = New System.Drawing.Point(12, 12)
        Me.picLock.Name = "picLock"
        Me.picLock.Size = New System.Drawing.Size(72, 72)
        Me.picLock.TabStop = False
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(96, 17)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "&User name:"
        '
        'cmbUser
        '
        Me.cmbUser.Location = New System.Drawing.Point(176, 14)
        Me.cmbUser.Name = "cmbUser"
        Me.cmbUser.Size = New System.Drawing.Size(196, 21)
        Me.cmbUser.TabIndex = 0
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(96, 50)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Text = "&Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(176, 47)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.Size = New System.Drawing.Size(196, 20)
        Me.txtPassword.TabIndex = 1
        '
        'grpConnection
        '
        Me.grpConnection.Controls.Add(Me.rbConnectionString)
        Me.grpConnection.Controls.Add(Me.txtConnectionString)
        Me.grpConnection.Controls.Add(Me.rbLoginServer)
        Me.grpConnection.Controls.Add(Me.cmbServers)
        Me.grpConnection.Controls.Add(Me.lblState)
        Me.grpConnection.Location = New System.Drawing.Point(12, 94)
        Me.grpConnection.Name = "grpConnection"
        Me.grpConnection.Size = New System.Drawing.Size(360, 128)
        Me.grpConnection.TabIndex = 2
        Me.grpConnection.TabStop = False
        Me.grpConnection.Text = "Connection"
        '
        'rbConnectionString
        '
        Me.rbConnectionString.AutoSize = True
        Me.rbConnectionString.Location = New System.Drawing.Point(10, 19)
        Me.rbConnectionString.Name = "rbConnectionString"
        Me.rbConnectionString.TabIndex = 0
        Me.rbConnectionString.Text = "By connection string"
        '
        'txtConnectionString
        '
        Me.txtConnectionString.Location = New System.Drawing.Point(10, 42)
        Me.txtConnectionString.Name = "txtConnectionString"
        Me.txtConnectionString.Size = New System.Drawing.Size(340, 20)
        Me.txtConnectionString.TabIndex = 1
        '
        'rbLoginServer
        '
        Me.rbLoginServer.AutoSize = True
        Me.rbLoginServer.Location = New System.Drawing.Point(10, 71)
        Me.rbLoginServer.Name = "rbLoginServer"
        Me.rbLoginServer.TabIndex = 2
        Me.rbLoginServer.Text = "By login server"
        '
        'cmbServers
        '
        Me.cmbServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServers.Location = New System.Drawing.Point(150, 70)
        Me.cmbServers.Name = "cmbServers"
        Me.cmbServers.Size = New System.Drawing.Size(200, 21)
        Me.cmbServers.TabIndex = 3
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(10, 100)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(340, 20)
        '
        'btnOK
        '
        Me.btnOK.Image = Global.TelleBex.My.Resources.Resources.Check_48x48
        Me.btnOK.Location = New System.Drawing.Point(12, 232)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 32)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&Login"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = Global.TelleBex.My.Resources.Resources.Cancel_48x48
        Me.btnCancel.Location = New System.Drawing.Point(272, 232)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'bwNetWork
        '
        Me.bwNetWork.WorkerReportsProgress = True
        '
        'tmrWait
        '
        Me.tmrWait.Interval = 500
        '
        'frmLoginClient
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 276)
        Me.Controls.Add(Me.picLock)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.cmbUser)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.grpConnection)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmLoginClient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Norvivex Login"
        Me.grpConnection.ResumeLayout(False)
        Me.grpConnection.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picLock As System.Windows.Forms.PictureBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents cmbUser As System.Windows.Forms.ComboBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents grpConnection As System.Windows.Forms.GroupBox
    Friend WithEvents rbConnectionString As System.Windows.Forms.RadioButton
    Friend WithEvents txtConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents rbLoginServer As System.Windows.Forms.RadioButton
    Friend WithEvents cmbServers As System.Windows.Forms.ComboBox
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents bwNetWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrWait As System.Windows.Forms.Timer
End Class
