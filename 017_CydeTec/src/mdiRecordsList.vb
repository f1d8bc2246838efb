' Declares the controls and state of the records-list window as one part of a Partial class
' derived from Form, so every part of the class shares these same fields. The controls are Friend
' WithEvents fields of toolbars, status labels, menu items, dialogs, timers and a background
' worker. The Fields region then holds the forms, helpers and search values the window keeps
' between calls, plus one public constant. Nothing here runs on its own: these fields start as
' Nothing, and they only change when code assigns them.
#Region "Imports"
Imports BRIREVEL
Imports PELRAVELAuthentication.clsEncryption
Imports System.Threading
Imports System.Data.SqlClient
Imports BriraTix
Imports MSITHWTools
Imports MSISQL
Imports Norvivex4FrameWork
Imports clsPersianMessage
Imports PELRAVELAuthentication
Imports Norvivex4RecordList.DefineRecs
Imports FarsiLibrary.Utils
Imports PELRAVELEncryption
Imports Norvivex4RecordList
Imports Newtonsoft.Json
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mdiRecordsList
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control sits in a Friend WithEvents field, so code anywhere in the same assembly can
    ''' reach it. Any method that names the field in a Handles clause is detached from the old
    ''' object and attached to the new one whenever the field is assigned.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' The two FolderBrowserDialog fields, fbdlg and FolderBrowserDialog1, are separate fields, so
    ''' setting one does not set the other.
    ''' </summary>
    Friend WithEvents fbdlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents tsslblPicWait As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssPicSearch As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblSearch As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssPicOther As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssMsgOther As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssWarning As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssOk As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssError As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblCC As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblCCWait As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStripMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsbNavigator As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCount As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tssUpdate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblFaxWait As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblFax As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageListChannelState As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so a Tick handler for TimerSignal, TimerDC
    ''' or Timer1 can touch controls directly without Invoke, but a slow handler blocks the window
    ''' while it runs.
    ''' </summary>
    Friend WithEvents TimerSignal As System.Windows.Forms.Timer
    Friend WithEvents TimerDC As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents tstxt As System.Windows.Forms.ComboBox
    Friend WithEvents fdp As Atf.UI.DateTimeSelector
    Friend WithEvents tslbldate As System.Windows.Forms.Label
    Friend WithEvents btnAdvSearch As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents pnlMediaPlayer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnPlayAll As System.Windows.Forms.Button
    Friend WithEvents lblPlayCount As System.Windows.Forms.Label
    ''' <summary>
    ''' A BackgroundWorker runs DoWork on a thread-pool thread, so controls must not be touched
    ''' there. When RunWorkerAsync is called from the UI thread, ProgressChanged and
    ''' RunWorkerCompleted come back on it.
    ''' </summary>
    Friend WithEvents bwSaveModes As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsslblCartablsWait As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblCartabls As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents imgSearch As System.Windows.Forms.ImageList
    Friend WithEvents cmbActiveCallInfo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents tsslblBlackListWait As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblBlackList As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Splitter resizes the control docked just before it in the z-order, so changing the docking
    ''' order of Panel1 and Panel2 changes which panel this splitter resizes.
    ''' </summary>
    Friend WithEvents splRecordsComment As System.Windows.Forms.Splitter
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbIMS As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnView As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OnlineShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediaPlayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The tsb prefix does not match the type: tsbSearch is a ToolStripMenuItem, not a toolbar
    ''' button, so it must sit in a drop-down or menu item collection.
    ''' </summary>
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiWPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewFaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPropertise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindTargetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToPhoneBookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToCartableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnLockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowByteInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuerySelRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCallCenterMessage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Despite its name, ViewToolStripMenuItem is a ToolStripDropDownButton, so menu-item members
    ''' such as Checked or ShortcutKeys are not available on it.
    ''' </summary>
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ShowUsedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowPhoneBookNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowServerNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCardIdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowChannelIdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowChannelNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCidTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCallTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCallNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowDurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSubscriberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowRingCountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowStartSaveTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowEndSaveTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSWCallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSWCidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowPBXCallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowPBXCidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CartableDashboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripDropDownButtonExportToExcel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ExportToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectedListForExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAllTablesForExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectedTablesForExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportExcelToPhoneBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLicenseSupport As System.Windows.Forms.Label
    Friend WithEvents GeneralSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Fields"

    ''' <summary>
    ''' Dim at class level declares Private fields. These fields have no initializers, so each holds
    ''' Nothing until something assigns it, and code using them must assign them first.
    ''' </summary>
    Dim m_AboutForm As frmAboutTCM
    ''' <summary>
    ''' This field is typed Object, so member calls on it are resolved by late binding at run time,
    ''' which needs Option Strict Off; otherwise the value must be cast first.
    ''' </summary>
    Public NorvivexMediaPlayerUC1 As Object
    Private m_TopBarText As String
    ''' <summary>
    ''' This label is Private and not WithEvents, so no Handles clause can bind to it; handlers for
    ''' it must be attached with AddHandler.
    ''' </summary>
    Private tsslblTopBar As ToolStripStatusLabel

    Dim m_print As clsPrint
    Dim m_CCprint As clsCCPrint
    ''' <summary>
    ''' Public fields such as m_sServer and m_Playedlogs can be read and replaced by any code
    ''' holding a reference to this form, not only by the class itself.
    ''' </summary>
    Public m_sServer As String
    Public m_Playedlogs As clsPlayedLog
    Private m_ArchiveServerHelper As clsArchiveServerHelper

    Dim m_advSearch As frmSearch
    Dim m_delcon As frmDeleteConfirm
    Dim m_GDelCorRL As frmGDelCartablOrRL
    Dim m_FDelCorRL As ElneNo.frmFDelCartablOrRL
    Dim m_GSelorAll As frmGSelectedOrAll
    Dim m_FSelorAll As frmFSelectedOrAll
    Dim m_addToCartabel As frmFAddToCartable
    Dim m_ccinfo As Norvivex4SCallCenterInfo.clNorvivex4SCallCenterInfo
    Dim m_report As Norvivex4RecorderReport.clsNorvivex4RecorderReport
    Dim m_fileInfo As RenmeTro.clsRenmeTro
    Dim m_mapper As frmMapper
    ''' <summary>
    ''' The search item and search text are Public, but m_sAdvSearchDate below is Private, so
    ''' outside code can set the first two values directly, while only this class can change the
    ''' date.
    ''' </summary>
    Public m_sAdvSearchItem As String
    Public m_sAdvSearchText As String
    Private m_sAdvSearchDate As String
    ''' <summary>
    ''' Both m_addToCartabel and m_frmAddToCartable are typed frmFAddToCartable, but only this
    ''' WithEvents field can route the form's events through Handles clauses. Assigning a new form
    ''' to it moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents m_frmAddToCartable As frmFAddToCartable
    ''' <summary>
    ''' Because this field is WithEvents, setting it to Nothing detaches any Handles-bound methods
    ''' from the previous file-info form.
    ''' </summary>
    Private WithEvents m_FileInfoForm As RenmeTro.frmFileInfo
    Private m_Archive As ElneNo.clsElneNo
    Public m_MediaPlayer As NorvivexMediaPlayer.UCMain
    ''' <summary>
    ''' A Const is implicitly Shared, so it can be read as mdiRecordsList.nHeader without an
    ''' instance. Its value 12 is copied into any assembly that uses it at compile time, so changing
    ''' it means recompiling those assemblies.
    ''' </summary>
    Public Const nHeader As Integer = 12
    ''' <summary>
    ''' Assigning a new dashboard form to this WithEvents field moves any Handles-bound methods to
    ''' the new form, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents cDashboard As NorvivexDashboard.frmMain

#End Region

End Class
