' Declares part of a designer-generated Windows Forms settings window. It holds the controls for
' encryption, voice-file deletion, pop-up source, a static address, an hour and minute pair, and
' an editable internal-phone grid. It also holds the state used for connecting, waiting,
' archiving, logging and user management. Controls declared Friend WithEvents can be wired to
' handlers through Handles clauses in any other part of this partial class.
Imports MSISQL
Imports BRIREVEL
Imports BriraTix
Imports MSINet
Imports MSIEncryption
Imports System.ServiceProcess

Imports MSITHWTools
Imports TelsaPopUpWindow
Imports TFCartable
Imports FarsiLibrary.Win
Imports System.Threading
Imports TelsaDatabaseMangeUI
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports ImportWindowsUsers
Imports TelsaTcpManagerClient
Imports TelsaDashboard
Imports TFCartablePublic
Imports FarsiLibrary.Utils
Imports MSITelsaCoDBMng
Imports MSIAuthentication
Imports SynoVioSetting
Imports TelsaRecorderServerSetting
Imports TelsaIMS
Imports TelsaCartableFinder
Imports TelsaUpdateXml
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chBoxEnableEncryption As System.Windows.Forms.CheckBox
    Friend WithEvents txtBoxDeleteVoiceFile As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnPopUpWindowByCallCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPopUpWindowByNorvivex As System.Windows.Forms.RadioButton
    Friend WithEvents chBoxDeleteTables As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtBoxNorvivexIpStatic As System.Windows.Forms.TextBox
    Friend WithEvents tpIVR As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading these as integers needs an explicit conversion,
    ''' and it stays inside each control's Minimum and Maximum.
    ''' </summary>
    Friend WithEvents numUpDownUpdateMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents numUpDownUpdateHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tbInternalPhone As System.Windows.Forms.TabPage
    Friend WithEvents dgvInterlaPhone As System.Windows.Forms.DataGridView
    Friend WithEvents colNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnRemoveInternalPhone As System.Windows.Forms.Button
    Friend WithEvents btnAddInternalPhone As System.Windows.Forms.Button
    Friend WithEvents txtBoxNewInternalPhone As System.Windows.Forms.TextBox

    ''' <summary>
    ''' This is the standard per-machine or per-user Windows Run key path, and programs listed under
    ''' it are launched at user logon.
    ''' </summary>
    Private Const conRegKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    Private m_mutexWait As System.Threading.Mutex

    ''' <summary>
    ''' Public constants are reachable as frmSetting.frmIconWindowHeight without a form instance.
    ''' </summary>
    Public Const frmIconWindowHeight As Integer = 130
    Public Const frmIconWindowWidth As Integer = 232
    Public m_sPercent As String
    ''' <summary>
    ''' A ManualResetEvent stays signaled after Set until Reset is called, so every waiting thread
    ''' is released, not just one.
    ''' </summary>
    Public m_mEvt As System.Threading.ManualResetEvent
    ''' <summary>
    ''' A Mutex is owned by the thread that acquires it, and only that thread may release it.
    ''' </summary>
    Public m_mutexCS As System.Threading.Mutex
    Public m_bExitAll As Boolean
    Public m_enmConnectTarget As EnumMdl.enmConnectTarget
    Public m_frmWait As frmWait
    Public Delegate Sub ShowWaitfrm(ByVal strMsg As String, ByVal rank As enmConnectTarget)
    Public Delegate Sub ShowLogInForm(ByVal msg As Object)
    ''' <summary>
    ''' These delegate fields start as Nothing, and invoking one before it is assigned throws a
    ''' NullReferenceException.
    ''' </summary>
    Public _ShowWaitfrm As frmSetting.ShowWaitfrm
    Public _ShowLogInForm As frmSetting.ShowLogInForm


    Private m_frmChooseServer As frmChooseServer
    Private m_bforcedConnect As Boolean
    Private m_RemServer As String
    Private m_logMgr As clsLogMgr
    Private m_bChange As Boolean
    Private m_ArchiveServerHelper As clsArchiveServerHelper

    Private m_bRestartOfflineProcees As Boolean
    Private m_bRestartArchiveServer As Boolean
    Private sLastArchivePath As String
    ''' <summary>
    ''' With WithEvents, assigning a new form instance detaches handlers from the previous instance
    ''' and attaches them to the new one.
    ''' </summary>
    Private WithEvents m_importwinusers As ImportWindowsUsers.frmImports
    Private m_TcpClientToTelsaServer As BRIREVEL.clsTcpClient
    Private m_ChangePassForm As frmChangePass
    Public ExitAll As Boolean
    Private m_ArchiveChannel As clsArchiveServerChannel
    Private m_dStartTime As DateTime
    Private m_bPaused As Boolean

    Private m_usrs As TSubUsers
    Private m_conform As frmConnectionSetting
End Class
