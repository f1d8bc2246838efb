Partial Class mdiRecordsList
    Inherits System.Windows.Forms.Form

    Friend WithEvents ShowGregorianSaveDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowPersianSaveDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSaveTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowWeekDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCommentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowMDCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCartableNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowFaxImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecordsStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UsageStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindProgramTargetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiceManagementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbAddressBook As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CompanyPersonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditRecordListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbWebReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPriviewToolStripMenuItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecorderTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripBtnNorvivexCoSite As System.Windows.Forms.ToolStripButton
    Friend WithEvents LicenseMamagmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetToStereoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMorgue As System.Windows.Forms.ToolStripLabel
    Friend WithEvents chBoxInAllTable As System.Windows.Forms.CheckBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents رمزگشاییToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayEncryptedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPlayEncryptedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WABFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
