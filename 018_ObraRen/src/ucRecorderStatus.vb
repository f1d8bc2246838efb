' Designer-side part of a recorder status control: it releases designer components on disposal,
' names the image files shown for card, channel and server states, exposes events, and holds
' helper form references, most of them Shared so every instance uses the same form.
Imports Norvivex3.Generic
Imports NorvivexSecurityManager.Security.Security
Imports ObraRen.CardLogging
Imports tesdll
Imports ObneTorClient
Imports System.Collections.ObjectModel
Imports DCSearchEngine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ucRecorderStatus
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' Runs only on an explicit Dispose, not during finalization, and only when the
            ' designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Empty"
    Const Empty = "Empty.png"
    Const Card_Offline = "Card-Offline.png"
    Const Card_Online = "Card-Online.png"
    Const ConnectedServer = "ConnectedServer.png"
    ''' <summary>
    ''' Brackets escape the reserved word On so it can serve as a constant name.
    ''' </summary>
    Const [on] = "on.png"

    Const Card_Bad = "Card_Bad.png"
    Const Card_Ok = "Card-Ok.png"
    Const Channel_RingBig = "Channel-RingBig.png"
    Const Channel_RingBig_Recording = "Channel-RingBig-Recording.png"

#End Region
    Public Event OnRefreshCompleted As OnRefreshCompletedEventHandler
    Public _dlgOnHDLC As dlgOnHDLC
    Public m_sql As COfflineTables
    Public Event ConnetionChanged As ConnetionChangedEventHandler
    Private m_ConnectionString As String
    Private Shared m_ViewHDLC As frmViewHDLC
    Private Shared m_Player As frmPlayer
    Private Shared m_dc As frmDC
    Private Shared m_RecorderSetting As frmRecorderSetting
    Private Shared m_VoxSetting As frmVoxSetting
    Private Shared m_CardInfo As frmCardInfo
    Private Shared m_ChannelInfo As frmChannelInfo
    ''' <summary>
    ''' Dim at class level is private and per instance, unlike the Shared form fields above.
    ''' </summary>
    Dim m_TestForm As frmHardwareTest
    Public Shared m_play As clsOnlinePlay
    Public Event OnOnlineAddToCartable As OnOnlineAddToCartableEventHandler
    Public Const DuplicateChannelName As String = "This channel name is duplicate,please change it!"
    Public Const EmptyChannelName As String = "Please enter a valid channel name(not empty)!"
    Private m_changecomment As frmChannelComment

End Class
