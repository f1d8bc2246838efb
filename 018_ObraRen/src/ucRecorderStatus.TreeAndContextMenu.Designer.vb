Partial Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents imgNORDAREXObject As System.Windows.Forms.ImageList
    Friend WithEvents UcObneTorClient1 As ObneTorClient.ucObneTorClient
    Friend WithEvents cmsCards As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChannelStartSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelStopSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelShowSignal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelShowDC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelGetOnlineInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelStartOnlinePlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelStopOnlinePlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardGetCardInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardVisibility As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelDisConnectWatcher As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerRefreshStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerCardsList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Channelsp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChannelChangeSaveMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefHoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedVoxSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerRecorderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelOnlineAddToCartable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents Tv As System.Windows.Forms.TreeView
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents ShowInActiveItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwayesHideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoDetectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardViewHDLC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlTv As System.Windows.Forms.Panel
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents imgNORDAREXObjectState As System.Windows.Forms.ImageList
    Friend WithEvents CardHWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardReadWriteMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadWriteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CardE1LoopBack As System.Windows.Forms.ToolStripMenuItem

End Class
