' Declares part of the main form: a Dispose override that releases the component container before
' the base form, three WithEvents controls, and fields used elsewhere in the class. These fields
' include a shared user object, a shared frmMain reference, the active recorder and card, and
' three service-name constants grouped under backup and restore.
Imports System.Windows.Forms.ToolStripMenuItem
Imports ZalroLix.NorvivexCoDataSetTableAdapters
Imports System.ServiceProcess
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form is disposed even if disposing the component container
        ' throws.
        Try
            ' components may be Nothing, so it is checked first; when disposing is False, only the
            ' base class cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCommentSave As System.Windows.Forms.Button
    Friend WithEvents txtchchannelname As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

#Region " Global Vars. "
#End Region
    Public Shared m_usr As NorvivexSecurityManager.clsSecurityManager

#Region " Private var "
    Dim _ActiveRecorder As Recorder
    Dim _ActiveCard As Card
#End Region

    ''' <summary>
    ''' Shared, so this one reference is reachable from any code without a frmMain instance.
    ''' </summary>
    Public Shared [this] As frmMain

#Region " Inner Objects "

#End Region
    Public _dlgOnHDLC As dlgOnHDLC
    Private m_colors As System.Collections.ObjectModel.Collection(Of System.Drawing.Pen)

#Region " Backup/Restore "
    Private Const SynoVioService As String = "SynoVio"
    Private Const JalbeRixService As String = "JalbeRix"
    Private Const ObneTorService As String = "ObneTor"

    Private m_OfflineRestartForm As frmRestartService
    Private m_ArchiveRestartForm As frmRestartService
#End Region
    Public m_ShowAllChannels As Boolean
    Private serverid As Integer
    Private selchannel As Channel
    Private _cardinfo As frmCardInfo

End Class
