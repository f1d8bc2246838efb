<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBlackList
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
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.txtPoneNumber = New System.Windows.Forms.TextBox()
        Me.lblcPhoneNumber = New System.Windows.Forms.Label()
        Me.txtDes = New System.Windows.Forms.TextBox()
        Me.lblcDescription = New System.Windows.Forms.Label()
        Me.lblcLastEditedTime = New System.Windows.Forms.Label()
        Me.lblcCreateTime = New System.Windows.Forms.Label()
        Me.lblLastEditedTime = New System.Windows.Forms.Label()
        Me.lblCreateTime = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblcCreatore = New System.Windows.Forms.Label()
        Me.lblCreator = New System.Windows.Forms.Label()
        Me.lblId = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToOrderColumns = True
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgv.Location = New System.Drawing.Point(0, 172)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(333, 131)
        Me.dgv.TabIndex = 13
        '
        'bw
        '
        '
        'txtPoneNumber
        '
        Me.txtPoneNumber.Location = New System.Drawing.Point(109, 16)
        Me.txtPoneNumber.Name = "txtPoneNumber"
        Me.txtPoneNumber.Size = New System.Drawing.Size(213, 21)
        Me.txtPoneNumber.TabIndex = 1
        '
        'lblcPhoneNumber
        '
        Me.lblcPhoneNumber.AutoSize = True
        Me.lblcPhoneNumber.Location = New System.Drawing.Point(14, 15)
        Me.lblcPhoneNumber.Name = "lblcPhoneNumber"
        Me.lblcPhoneNumber.Size = New System.Drawing.Size(81, 13)
        Me.lblcPhoneNumber.TabIndex = 0
        Me.lblcPhoneNumber.Text = "Phone Number:"
        '
        'txtDes
        '
        Me.txtDes.Location = New System.Drawing.Point(109, 42)
        Me.txtDes.Multiline = True
        Me.txtDes.Name = "txtDes"
        Me.txtDes.Size = New System.Drawing.Size(213, 46)
        Me.txtDes.TabIndex = 3
        '
        'lblcDescription
        '
        Me.lblcDescription.AutoSize = True
        Me.lblcDescription.Location = New System.Drawing.Point(14, 41)
        Me.lblcDescription.Name = "lblcDescription"
        Me.lblcDescription.Size = New System.Drawing.Size(64, 13)
        Me.lblcDescription.TabIndex = 2
        Me.lblcDescription.Text = "Description:"
        '
        'lblcLastEditedTime
        '
        Me.lblcLastEditedTime.AutoSize = True
        Me.lblcLastEditedTime.Location = New System.Drawing.Point(17, 92)
        Me.lblcLastEditedTime.Name = "lblcLastEditedTime"
        Me.lblcLastEditedTime.Size = New System.Drawing.Size(86, 13)
        Me.lblcLastEditedTime.TabIndex = 5
        Me.lblcLastEditedTime.Text = "LastEdited Time:"
        '
        'lblcCreateTime
        '
        Me.lblcCreateTime.AutoSize = True
        Me.lblcCreateTime.Location = New System.Drawing.Point(17, 109)
        Me.lblcCreateTime.Name = "lblcCreateTime"
        Me.lblcCreateTime.Size = New System.Drawing.Size(69, 13)
        Me.lblcCreateTime.TabIndex = 7
        Me.lblcCreateTime.Text = "Create Time:"
        '
        'lblLastEditedTime
        '
        Me.lblLastEditedTime.AutoSize = True
        Me.lblLastEditedTime.Location = New System.Drawing.Point(109, 92)
        Me.lblLastEditedTime.Name = "lblLastEditedTime"
        Me.lblLastEditedTime.Size = New System.Drawing.Size(90, 13)
        Me.lblLastEditedTime.TabIndex = 6
        Me.lblLastEditedTime.Text = "[LastEdited Time]"
        '
        'lblCreateTime
        '
        Me.lblCreateTime.AutoSize = True
        Me.lblCreateTime.Location = New System.Drawing.Point(109, 109)
        Me.lblCreateTime.Name = "lblCreateTime"
        Me.lblCreateTime.Size = New System.Drawing.Size(80, 13)
        Me.lblCreateTime.TabIndex = 8
        Me.lblCreateTime.Text = "[lblCreateTime]"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 169)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(333, 3)
        Me.Label1.TabIndex = 4
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(267, 145)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(55, 21)
        Me.btnAdd.TabIndex = 12
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lblcCreatore
        '
        Me.lblcCreatore.AutoSize = True
        Me.lblcCreatore.Location = New System.Drawing.Point(17, 127)
        Me.lblcCreatore.Name = "lblcCreatore"
        Me.lblcCreatore.Size = New System.Drawing.Size(48, 13)
        Me.lblcCreatore.TabIndex = 9
        Me.lblcCreatore.Text = "Creator:"
        Me.lblcCreatore.Visible = False
        '
        'lblCreator
        '
        Me.lblCreator.AutoSize = True
        Me.lblCreator.Location = New System.Drawing.Point(109, 127)
        Me.lblCreator.Name = "lblCreator"
        Me.lblCreator.Size = New System.Drawing.Size(52, 13)
        Me.lblCreator.TabIndex = 10
        Me.lblCreator.Text = "[Creator]"
        Me.lblCreator.Visible = False
        '
        'lblId
        '
        Me.lblId.AutoSize = True
        Me.lblId.Location = New System.Drawing.Point(17, 65)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(0, 13)
        Me.lblId.TabIndex = 4
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(207, 145)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(54, 21)
        Me.btnNew.TabIndex = 11
        Me.btnNew.Text = "&New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'ucBlackList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblId)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCreateTime)
        Me.Controls.Add(Me.lblCreator)
        Me.Controls.Add(Me.lblcCreatore)
        Me.Controls.Add(Me.lblcCreateTime)
        Me.Controls.Add(Me.lblLastEditedTime)
        Me.Controls.Add(Me.lblcLastEditedTime)
        Me.Controls.Add(Me.lblcDescription)
        Me.Controls.Add(Me.lblcPhoneNumber)
        Me.Controls.Add(Me.txtDes)
        Me.Controls.Add(Me.txtPoneNumber)
        Me.Controls.Add(Me.dgv)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucBlackList"
        Me.Size = New System.Drawing.Size(333, 303)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtPoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblcPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtDes As System.Windows.Forms.TextBox
    Friend WithEvents lblcDescription As System.Windows.Forms.Label
    Friend WithEvents lblcLastEditedTime As System.Windows.Forms.Label
    Friend WithEvents lblcCreateTime As System.Windows.Forms.Label
    Friend WithEvents lblLastEditedTime As System.Windows.Forms.Label
    Friend WithEvents lblCreateTime As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblcCreatore As System.Windows.Forms.Label
    Friend WithEvents lblCreator As System.Windows.Forms.Label
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button

End Class
