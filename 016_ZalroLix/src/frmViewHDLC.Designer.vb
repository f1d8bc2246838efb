Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewHDLC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewHDLC))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.txtHex = New System.Windows.Forms.TextBox
        Me.txtAscii = New System.Windows.Forms.TextBox
        Me.lvAll = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colBytes = New System.Windows.Forms.ColumnHeader
        Me.colText = New System.Windows.Forms.ColumnHeader
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.btnPause = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveBits = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveHex = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveBin = New System.Windows.Forms.ToolStripMenuItem
        Me.btnClear = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 143.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtHex, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAscii, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lvAll, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(431, 357)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtHex
        '
        Me.txtHex.BackColor = System.Drawing.SystemColors.Window
        Me.txtHex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHex.Location = New System.Drawing.Point(291, 3)
        Me.txtHex.Multiline = True
        Me.txtHex.Name = "txtHex"
        Me.txtHex.ReadOnly = True
        Me.txtHex.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtHex.Size = New System.Drawing.Size(137, 351)
        Me.txtHex.TabIndex = 16
        '
        'txtAscii
        '
        Me.txtAscii.BackColor = System.Drawing.SystemColors.Window
        Me.txtAscii.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAscii.Location = New System.Drawing.Point(155, 3)
        Me.txtAscii.Multiline = True
        Me.txtAscii.Name = "txtAscii"
        Me.txtAscii.ReadOnly = True
        Me.txtAscii.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAscii.Size = New System.Drawing.Size(130, 351)
        Me.txtAscii.TabIndex = 15
        '
        'lvAll
        '
        Me.lvAll.BackColor = System.Drawing.Color.DarkGray
        Me.lvAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colBytes, Me.colText})
        Me.lvAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvAll.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lvAll.ForeColor = System.Drawing.Color.White
        Me.lvAll.FullRowSelect = True
        Me.lvAll.Location = New System.Drawing.Point(3, 3)
        Me.lvAll.Name = "lvAll"
        Me.lvAll.Size = New System.Drawing.Size(146, 351)
        Me.lvAll.TabIndex = 14
        Me.lvAll.UseCompatibleStateImageBehavior = False
        Me.lvAll.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        '
        'colBytes
        '
        Me.colBytes.Text = "# Byte(s)"
        Me.colBytes.Width = 100
        '
        'colText
        '
        Me.colText.Text = "Text"
        Me.colText.Width = 600
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPause, Me.btnSaveAll, Me.btnSaveBits, Me.btnSaveHex, Me.btnSaveBin, Me.btnClear})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(431, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'btnPause
        '
        Me.btnPause.Image = CType(resources.GetObject("btnPause.Image"), System.Drawing.Image)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(64, 20)
        Me.btnPause.Text = "Pause"
        '
        'btnSaveAll
        '
        Me.btnSaveAll.Image = CType(resources.GetObject("btnSaveAll.Image"), System.Drawing.Image)
        Me.btnSaveAll.Name = "btnSaveAll"
        Me.btnSaveAll.Size = New System.Drawing.Size(73, 20)
        Me.btnSaveAll.Text = "Save All"
        '
        'btnSaveBits
        '
        Me.btnSaveBits.Image = CType(resources.GetObject("btnSaveBits.Image"), System.Drawing.Image)
        Me.btnSaveBits.Name = "btnSaveBits"
        Me.btnSaveBits.Size = New System.Drawing.Size(84, 20)
        Me.btnSaveBits.Text = "Save Text"
        '
        'btnSaveBin
        '
        Me.btnSaveBin.Name = "btnSaveBin"
        Me.btnSaveBin.Size = New System.Drawing.Size(70, 20)
        Me.btnSaveBin.Text = "Save Bin"
        '
        'btnSaveHex
        '
        Me.btnSaveHex.Image = CType(resources.GetObject("btnSaveHex.Image"), System.Drawing.Image)
        Me.btnSaveHex.Name = "btnSaveHex"
        Me.btnSaveHex.Size = New System.Drawing.Size(81, 20)
        Me.btnSaveHex.Text = "Save Hex"
        '
        'btnClear
        '
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 20)
        Me.btnClear.Text = "Clear"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "text files|*.txt|bin files|*.bin"
        Me.SaveFileDialog1.SupportMultiDottedExtensions = True
        Me.SaveFileDialog1.Title = "Save hdlc..."
        '
        'frmViewHDLC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 381)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmViewHDLC"
        Me.Text = "ViewHDLC"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvAll As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBytes As System.Windows.Forms.ColumnHeader
    Friend WithEvents colText As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtAscii As System.Windows.Forms.TextBox
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents btnPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveBits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveHex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveBin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
