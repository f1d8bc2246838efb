<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFTPLogin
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFTPLogin))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFTPServerName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblcPassword = New System.Windows.Forms.Label
        Me.cmbFTPUserName = New System.Windows.Forms.ComboBox
        Me.txtFTPPassword = New System.Windows.Forms.TextBox
        Me.chkLogonanonymously = New System.Windows.Forms.CheckBox
        Me.chkSavepassword = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnLogon = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 31)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(290, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "To log on on a FTP server, type a user name and password."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "FTP server:"
        '
        'lblFTPServerName
        '
        Me.lblFTPServerName.AutoSize = True
        Me.lblFTPServerName.Location = New System.Drawing.Point(136, 57)
        Me.lblFTPServerName.Name = "lblFTPServerName"
        Me.lblFTPServerName.Size = New System.Drawing.Size(0, 13)
        Me.lblFTPServerName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "User Name:"
        '
        'lblcPassword
        '
        Me.lblcPassword.AutoSize = True
        Me.lblcPassword.Location = New System.Drawing.Point(50, 109)
        Me.lblcPassword.Name = "lblcPassword"
        Me.lblcPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblcPassword.TabIndex = 1
        Me.lblcPassword.Text = "Password:"
        '
        'cmbFTPUserName
        '
        Me.cmbFTPUserName.FormattingEnabled = True
        Me.cmbFTPUserName.Location = New System.Drawing.Point(134, 76)
        Me.cmbFTPUserName.Name = "cmbFTPUserName"
        Me.cmbFTPUserName.Size = New System.Drawing.Size(257, 21)
        Me.cmbFTPUserName.TabIndex = 2
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(134, 106)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.Size = New System.Drawing.Size(257, 20)
        Me.txtFTPPassword.TabIndex = 3
        Me.txtFTPPassword.UseSystemPasswordChar = True
        '
        'chkLogonanonymously
        '
        Me.chkLogonanonymously.AutoSize = True
        Me.chkLogonanonymously.Location = New System.Drawing.Point(53, 147)
        Me.chkLogonanonymously.Name = "chkLogonanonymously"
        Me.chkLogonanonymously.Size = New System.Drawing.Size(123, 17)
        Me.chkLogonanonymously.TabIndex = 4
        Me.chkLogonanonymously.Text = "Log on &anonymously"
        Me.chkLogonanonymously.UseVisualStyleBackColor = True
        '
        'chkSavepassword
        '
        Me.chkSavepassword.AutoSize = True
        Me.chkSavepassword.Location = New System.Drawing.Point(208, 147)
        Me.chkSavepassword.Name = "chkSavepassword"
        Me.chkSavepassword.Size = New System.Drawing.Size(99, 17)
        Me.chkSavepassword.TabIndex = 4
        Me.chkSavepassword.Text = "&Save password"
        Me.chkSavepassword.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(311, 174)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnLogon
        '
        Me.btnLogon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogon.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnLogon.Location = New System.Drawing.Point(230, 174)
        Me.btnLogon.Name = "btnLogon"
        Me.btnLogon.Size = New System.Drawing.Size(75, 23)
        Me.btnLogon.TabIndex = 5
        Me.btnLogon.Text = "&Log on"
        Me.btnLogon.UseVisualStyleBackColor = True
        '
        'frmFTPLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 209)
        Me.Controls.Add(Me.btnLogon)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkSavepassword)
        Me.Controls.Add(Me.chkLogonanonymously)
        Me.Controls.Add(Me.txtFTPPassword)
        Me.Controls.Add(Me.cmbFTPUserName)
        Me.Controls.Add(Me.lblFTPServerName)
        Me.Controls.Add(Me.lblcPassword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFTPLogin"
        Me.ShowIcon = False
        Me.Text = "Log On As"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFTPServerName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblcPassword As System.Windows.Forms.Label
    Friend WithEvents cmbFTPUserName As System.Windows.Forms.ComboBox
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkLogonanonymously As System.Windows.Forms.CheckBox
    Friend WithEvents chkSavepassword As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnLogon As System.Windows.Forms.Button
End Class
