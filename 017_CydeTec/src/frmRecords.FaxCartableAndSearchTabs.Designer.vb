Partial Class frmRecords
    Inherits System.Windows.Forms.Form

    Friend WithEvents ViewFaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbgFax As System.Windows.Forms.TabPage
    Friend WithEvents dgvFax As System.Windows.Forms.DataGridView
    Friend WithEvents bwFax As System.ComponentModel.BackgroundWorker
    Friend WithEvents imglst As System.Windows.Forms.ImageList
    Friend WithEvents tbgCartabl As System.Windows.Forms.TabPage
    Friend WithEvents dgvCartabls As System.Windows.Forms.DataGridView
    Friend WithEvents bwCartabls As System.ComponentModel.BackgroundWorker
    Friend WithEvents lvCartabls As System.Windows.Forms.ListView
    Friend WithEvents tbl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DecodedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToCartableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsCardtable As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameCartableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgPlayed As System.Windows.Forms.ImageList
    Friend WithEvents LockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnLockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bwBlackList As System.ComponentModel.BackgroundWorker
    Friend WithEvents tbSearchResult As System.Windows.Forms.TabPage
    Friend WithEvents dgvSearchCC As System.Windows.Forms.DataGridView
    Friend WithEvents AddToPhonbookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn54 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn55 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn56 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn57 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn58 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn59 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn61 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn62 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn63 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn64 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
