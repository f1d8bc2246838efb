<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoxSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVoxSetting))
        Me.nudVariance = New System.Windows.Forms.NumericUpDown
        Me.nudSlienceTimeOut = New System.Windows.Forms.NumericUpDown
        Me.tbSesitivity = New System.Windows.Forms.TrackBar
        Me.lblVarPercent = New System.Windows.Forms.Label
        Me.lblcVoiceRange = New System.Windows.Forms.Label
        Me.lblcSlienceTimeOut = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkStart = New System.Windows.Forms.CheckBox
        Me.btnGetSample = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbldAverage = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbldVar = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.nudAverage = New System.Windows.Forms.NumericUpDown
        Me.lblcVoiceAverage = New System.Windows.Forms.Label
        Me.tbAvg = New System.Windows.Forms.TrackBar
        Me.lblAvgPercent = New System.Windows.Forms.Label
        Me.PlotterVar = New Slepov.WinForms.Plotter
        Me.bw = New System.ComponentModel.BackgroundWorker
        Me.PlotterAvg = New Slepov.WinForms.Plotter
        Me.lblVar = New System.Windows.Forms.Label
        Me.lblAvg = New System.Windows.Forms.Label
        Me.chkVar = New System.Windows.Forms.CheckBox
        Me.chkAvg = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        CType(Me.nudVariance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSlienceTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSesitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudAverage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAvg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudVariance
        '
        Me.nudVariance.Location = New System.Drawing.Point(169, 23)
        Me.nudVariance.Maximum = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.nudVariance.Minimum = New Decimal(New Integer() {1569325055, 23283064, 0, -2147483648})
        Me.nudVariance.Name = "nudVariance"
        Me.nudVariance.Size = New System.Drawing.Size(64, 21)
        Me.nudVariance.TabIndex = 0
        Me.nudVariance.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudSlienceTimeOut
        '
        Me.nudSlienceTimeOut.Location = New System.Drawing.Point(169, 108)
        Me.nudSlienceTimeOut.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudSlienceTimeOut.Name = "nudSlienceTimeOut"
        Me.nudSlienceTimeOut.Size = New System.Drawing.Size(64, 21)
        Me.nudSlienceTimeOut.TabIndex = 0
        '
        'tbSesitivity
        '
        Me.tbSesitivity.Location = New System.Drawing.Point(239, 12)
        Me.tbSesitivity.Maximum = 100
        Me.tbSesitivity.Minimum = -100
        Me.tbSesitivity.Name = "tbSesitivity"
        Me.tbSesitivity.Size = New System.Drawing.Size(247, 42)
        Me.tbSesitivity.TabIndex = 1
        Me.tbSesitivity.TickFrequency = 4
        Me.tbSesitivity.Value = 50
        '
        'lblVarPercent
        '
        Me.lblVarPercent.AutoSize = True
        Me.lblVarPercent.Location = New System.Drawing.Point(492, 29)
        Me.lblVarPercent.Name = "lblVarPercent"
        Me.lblVarPercent.Size = New System.Drawing.Size(38, 13)
        Me.lblVarPercent.TabIndex = 2
        Me.lblVarPercent.Text = "[50%]"
        '
        'lblcVoiceRange
        '
        Me.lblcVoiceRange.AutoSize = True
        Me.lblcVoiceRange.Location = New System.Drawing.Point(80, 25)
        Me.lblcVoiceRange.Name = "lblcVoiceRange"
        Me.lblcVoiceRange.Size = New System.Drawing.Size(83, 13)
        Me.lblcVoiceRange.TabIndex = 4
        Me.lblcVoiceRange.Text = "Range of voice:"
        '
        'lblcSlienceTimeOut
        '
        Me.lblcSlienceTimeOut.AutoSize = True
        Me.lblcSlienceTimeOut.Location = New System.Drawing.Point(18, 110)
        Me.lblcSlienceTimeOut.Name = "lblcSlienceTimeOut"
        Me.lblcSlienceTimeOut.Size = New System.Drawing.Size(117, 13)
        Me.lblcSlienceTimeOut.TabIndex = 4
        Me.lblcSlienceTimeOut.Text = "زمان سکوت قبل از قطع:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkStart)
        Me.GroupBox2.Controls.Add(Me.btnGetSample)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.lbldAverage)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lbldVar)
        Me.GroupBox2.Location = New System.Drawing.Point(349, 144)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(181, 193)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        '
        'chkStart
        '
        Me.chkStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkStart.Location = New System.Drawing.Point(44, 93)
        Me.chkStart.Name = "chkStart"
        Me.chkStart.Size = New System.Drawing.Size(84, 24)
        Me.chkStart.TabIndex = 2
        Me.chkStart.Text = "شروع بررسی"
        Me.chkStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkStart.UseVisualStyleBackColor = True
        '
        'btnGetSample
        '
        Me.btnGetSample.Location = New System.Drawing.Point(44, 64)
        Me.btnGetSample.Name = "btnGetSample"
        Me.btnGetSample.Size = New System.Drawing.Size(84, 23)
        Me.btnGetSample.TabIndex = 1
        Me.btnGetSample.Text = "Get Sample"
        Me.btnGetSample.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(18, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Average:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(161, 36)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "با لای خط قرمز رنگ محدوده ضبط صدا را مشخص می کند."
        '
        'lbldAverage
        '
        Me.lbldAverage.AutoSize = True
        Me.lbldAverage.Location = New System.Drawing.Point(111, 34)
        Me.lbldAverage.Name = "lbldAverage"
        Me.lbldAverage.Size = New System.Drawing.Size(56, 13)
        Me.lbldAverage.TabIndex = 0
        Me.lbldAverage.Text = "[Average]"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.Label1.Location = New System.Drawing.Point(18, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Variance:"
        '
        'lbldVar
        '
        Me.lbldVar.AutoSize = True
        Me.lbldVar.Location = New System.Drawing.Point(111, 21)
        Me.lbldVar.Name = "lbldVar"
        Me.lbldVar.Size = New System.Drawing.Size(56, 13)
        Me.lbldVar.TabIndex = 0
        Me.lbldVar.Text = "[Variance]"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(393, 110)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(84, 23)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'nudAverage
        '
        Me.nudAverage.Location = New System.Drawing.Point(169, 68)
        Me.nudAverage.Maximum = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.nudAverage.Minimum = New Decimal(New Integer() {1569325055, 23283064, 0, -2147483648})
        Me.nudAverage.Name = "nudAverage"
        Me.nudAverage.Size = New System.Drawing.Size(64, 21)
        Me.nudAverage.TabIndex = 0
        Me.nudAverage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblcVoiceAverage
        '
        Me.lblcVoiceAverage.AutoSize = True
        Me.lblcVoiceAverage.Location = New System.Drawing.Point(88, 70)
        Me.lblcVoiceAverage.Name = "lblcVoiceAverage"
        Me.lblcVoiceAverage.Size = New System.Drawing.Size(75, 13)
        Me.lblcVoiceAverage.TabIndex = 4
        Me.lblcVoiceAverage.Text = "Avg. of voice:"
        '
        'tbAvg
        '
        Me.tbAvg.Location = New System.Drawing.Point(239, 60)
        Me.tbAvg.Maximum = 100
        Me.tbAvg.Minimum = -100
        Me.tbAvg.Name = "tbAvg"
        Me.tbAvg.Size = New System.Drawing.Size(247, 42)
        Me.tbAvg.TabIndex = 1
        Me.tbAvg.TickFrequency = 4
        Me.tbAvg.Value = 50
        '
        'lblAvgPercent
        '
        Me.lblAvgPercent.AutoSize = True
        Me.lblAvgPercent.Location = New System.Drawing.Point(492, 73)
        Me.lblAvgPercent.Name = "lblAvgPercent"
        Me.lblAvgPercent.Size = New System.Drawing.Size(38, 13)
        Me.lblAvgPercent.TabIndex = 2
        Me.lblAvgPercent.Text = "[50%]"
        '
        'PlotterVar
        '
        Me.PlotterVar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlotterVar.BackColor = System.Drawing.Color.Black
        Me.PlotterVar.ForeColor = System.Drawing.Color.MediumOrchid
        Me.PlotterVar.Location = New System.Drawing.Point(12, 153)
        Me.PlotterVar.Max = 100!
        Me.PlotterVar.Min = 0!
        Me.PlotterVar.Name = "PlotterVar"
        Me.PlotterVar.Size = New System.Drawing.Size(331, 88)
        Me.PlotterVar.TabIndex = 6
        Me.PlotterVar.Text = "Plotter1"
        '
        'bw
        '
        Me.bw.WorkerReportsProgress = True
        Me.bw.WorkerSupportsCancellation = True
        '
        'PlotterAvg
        '
        Me.PlotterAvg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlotterAvg.BackColor = System.Drawing.Color.Black
        Me.PlotterAvg.ForeColor = System.Drawing.Color.Green
        Me.PlotterAvg.Location = New System.Drawing.Point(12, 247)
        Me.PlotterAvg.Max = 100!
        Me.PlotterAvg.Min = 0!
        Me.PlotterAvg.Name = "PlotterAvg"
        Me.PlotterAvg.Size = New System.Drawing.Size(331, 90)
        Me.PlotterAvg.TabIndex = 7
        Me.PlotterAvg.Text = "Plotter2"
        '
        'lblVar
        '
        Me.lblVar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVar.BackColor = System.Drawing.Color.Maroon
        Me.lblVar.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.lblVar.Location = New System.Drawing.Point(12, 188)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.Size = New System.Drawing.Size(331, 1)
        Me.lblVar.TabIndex = 8
        '
        'lblAvg
        '
        Me.lblAvg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvg.BackColor = System.Drawing.Color.Maroon
        Me.lblAvg.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.lblAvg.Location = New System.Drawing.Point(12, 300)
        Me.lblAvg.Name = "lblAvg"
        Me.lblAvg.Size = New System.Drawing.Size(331, 1)
        Me.lblAvg.TabIndex = 9
        '
        'chkVar
        '
        Me.chkVar.AutoSize = True
        Me.chkVar.Checked = True
        Me.chkVar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVar.Location = New System.Drawing.Point(12, 25)
        Me.chkVar.Name = "chkVar"
        Me.chkVar.Size = New System.Drawing.Size(47, 17)
        Me.chkVar.TabIndex = 10
        Me.chkVar.Text = "فعال"
        Me.chkVar.UseVisualStyleBackColor = True
        '
        'chkAvg
        '
        Me.chkAvg.AutoSize = True
        Me.chkAvg.Checked = True
        Me.chkAvg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAvg.Location = New System.Drawing.Point(12, 69)
        Me.chkAvg.Name = "chkAvg"
        Me.chkAvg.Size = New System.Drawing.Size(47, 17)
        Me.chkAvg.TabIndex = 10
        Me.chkAvg.Text = "فعال"
        Me.chkAvg.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.Label4.Location = New System.Drawing.Point(12, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Variance:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.ForeColor = System.Drawing.Color.Green
        Me.Label5.Location = New System.Drawing.Point(13, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Average:"
        '
        'frmVoxSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 349)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkAvg)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkVar)
        Me.Controls.Add(Me.lblAvg)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.lblAvgPercent)
        Me.Controls.Add(Me.lblVarPercent)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tbAvg)
        Me.Controls.Add(Me.tbSesitivity)
        Me.Controls.Add(Me.lblcSlienceTimeOut)
        Me.Controls.Add(Me.lblcVoiceAverage)
        Me.Controls.Add(Me.lblcVoiceRange)
        Me.Controls.Add(Me.nudAverage)
        Me.Controls.Add(Me.nudSlienceTimeOut)
        Me.Controls.Add(Me.nudVariance)
        Me.Controls.Add(Me.PlotterAvg)
        Me.Controls.Add(Me.PlotterVar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmVoxSetting"
        Me.Text = "Advanced Vox Setting"
        CType(Me.nudVariance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSlienceTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSesitivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudAverage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAvg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nudVariance As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSlienceTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbSesitivity As System.Windows.Forms.TrackBar
    Friend WithEvents lblVarPercent As System.Windows.Forms.Label
    Friend WithEvents lblcVoiceRange As System.Windows.Forms.Label
    Friend WithEvents lblcSlienceTimeOut As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbldAverage As System.Windows.Forms.Label
    Friend WithEvents lbldVar As System.Windows.Forms.Label
    Friend WithEvents btnGetSample As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudAverage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblcVoiceAverage As System.Windows.Forms.Label
    Friend WithEvents tbAvg As System.Windows.Forms.TrackBar
    Friend WithEvents lblAvgPercent As System.Windows.Forms.Label
    Friend WithEvents PlotterVar As Slepov.WinForms.Plotter
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents PlotterAvg As Slepov.WinForms.Plotter
    Friend WithEvents chkStart As System.Windows.Forms.CheckBox
    Friend WithEvents lblVar As System.Windows.Forms.Label
    Friend WithEvents lblAvg As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkAvg As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
