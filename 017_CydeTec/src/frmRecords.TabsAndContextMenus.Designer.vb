Partial Class frmRecords
    Inherits System.Windows.Forms.Form

    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tbgRecords As System.Windows.Forms.TabPage
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiWPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPropertise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgTabs As System.Windows.Forms.ImageList
    Friend WithEvents cmsClose As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindTargetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bwOnline As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwRefresh As System.ComponentModel.BackgroundWorker
    Friend WithEvents tbpCallCenter As System.Windows.Forms.TabPage
    Friend WithEvents dgvCC As System.Windows.Forms.DataGridView
    Friend WithEvents cmsCC As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RawMessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PersianStartDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DirectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CallNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CallerIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IsInterNalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IsTranseferedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IsNotAnswerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelatedIdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PalseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bwCC As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwSearch As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwSearchCC As System.ComponentModel.BackgroundWorker
    Friend WithEvents WeekDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TotalDurationToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
