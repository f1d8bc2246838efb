Partial Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CardE1LoopBackNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardE1LoopBackLocal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardE1LoopBackRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DIGITALToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents METALICToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAYLOADToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STBUSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FPGALPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardResetMSP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardDownload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FPGAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirmwareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardResetE1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelHWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelSetLedState As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents REDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GREENToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OFFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FASTGREENBLINKToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SLOWGREENBLINKToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FASTREDBLINKToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SLOWREDBLINKToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GREENREDBLINKToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelE1ChannelLoopBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChannelE1LoopBackLocal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChannelE1LoopBackRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChannelE1LoopBackNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelSp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cardsp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WatchdogtimestateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddStateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartSaveCardDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopSaveCardDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlienceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncrementalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents bwOpenCards As System.ComponentModel.BackgroundWorker
    Friend WithEvents picOpenCards As System.Windows.Forms.PictureBox
    Friend WithEvents FileOneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileForEvetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoCheckChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
