' Data holders for channels, cards and recorders. CChannelInfo has two constructors: one for a
' live channel with its port, client, tree node, type, card and channel labels and server name,
' and one for an offline channel that fills only the id, number and comment. It also resets
' per-call fields when the hook state changes and creates its signal form on demand.
Imports System.Threading
Imports Norvivex.CentralizerClient

Public Class CChannelInfo
    Public m_sPort As String
    Public m_Client As clsChannelClient
    Public m_bShowDC As Boolean
    Public m_bShowSignal As Boolean
    Public m_ch16 As TreeNode
    Public m_type As enmChannelType
    Public m_sCard As String
    Public m_sChannel As String
    Public m_sServeName As String = ""
    Public m_sendMode As enmSendMode
    Public m_bHasSetting As Boolean = False
    Public m_bIncTest As Boolean = False
    Public m_Hookstate As enmHookState = enmHookState.UnKnown
    Public m_bSaveState As Boolean = False
    Public m_bPatternState As Boolean = False
    Public m_sNumber As String = ""
    Public m_sCID As String = ""
    Public m_sPulseNumber As String = ""
    Public m_nHookLevel As Integer = 65
    Public m_nRing As Integer = 0
    Public m_bRingRefresh As Boolean = False
    Public m_bDisWtcher As Boolean = False
    Public m_nVoxSensitivity As Integer = 90
    Public m_nSlienceTimeOut As Integer = 4
    Public m_Savemode As enmSaveMode = enmSaveMode.DEFHOX

    Public m_SignalForm As Norvivex.Recorders.Players.frmSignal
    Private m_timer As System.Threading.Timer


    Public Property SignalForm() As Norvivex.Recorders.Players.frmSignal
        Get
            ' A new signal form is built when none exists or the previous one was closed and
            ' disposed.
            If m_SignalForm Is Nothing OrElse m_SignalForm.IsDisposed Then
                m_SignalForm = New Norvivex.Recorders.Players.frmSignal
            End If
            Return m_SignalForm
        End Get
        Set(ByVal value As Norvivex.Recorders.Players.frmSignal)
            m_SignalForm = value
        End Set
    End Property

    Public Sub New(ByVal port As String, ByRef client As clsChannelClient, ByVal bshowdc As Boolean, ByVal bshowsignal As Boolean, ByRef ch16 As TreeNode, ByVal chtype As enmChannelType, ByVal sCard As String, ByVal sChannel As String, ByVal sServerName As String)
        m_sPort = port
        m_Client = client
        m_ch16 = ch16
        m_type = chtype
        m_bShowDC = bshowdc
        m_bShowSignal = bshowsignal
        m_sCard = sCard
        m_sChannel = sChannel
        m_sServeName = sServerName
    End Sub

    ''' <summary>
    ''' sets the Hook state and sets off hook parameters back to default
    ''' all offline
    ''' </summary>
    Public Sub HookStateChanged(ByVal hs As enmHookState)
        ' Going off hook clears the dialed number, the pulse number and the ring count; any other
        ' state clears only the caller id. Example: OnHook keeps m_sNumber but empties m_sCID.
        Select Case hs
            Case enmHookState.OffHook
                m_sNumber = ""
                m_sPulseNumber = ""
                m_nRing = 0
            Case Else
                m_sCID = ""
        End Select
        m_Hookstate = hs
    End Sub


    'offline only
    Public Sub New(ByVal channelid As Integer, ByVal chnum As String, ByVal comment As String)
        ' Live-channel fields keep their declared defaults, and m_Valid stays False until set by
        ' other code.
        m_Valid = False
        m_iChannelId = (channelid)
        ' The string is converted on assignment to the Integer field, so "07" becomes 7 and a
        ' non-numeric value throws InvalidCastException.
        m_sChannelNum = (chnum)
        m_sComment = (comment)
    End Sub
    Public m_Valid As Boolean = False
    Public m_iChannelId As Integer
    Public m_sChannelNum As Integer
    Public m_sComment As String

End Class

''' <summary>
''' Card fields only; m_bValid starts False and the rest take type defaults.
''' </summary>
Public Class CCardInfo
    Public m_nServerId As Integer
    Public m_nCardId As Integer
    Public m_nCardNum As Integer
    Public m_nChannelNum As Integer
    Public m_Activity As enmCardActivity
    Public m_bValid As Boolean = False
    Public m_bFPGALoopBack As Boolean
    Public m_bWatchDogtimerState As Boolean
    Public m_ReadWriteMode As String
    Public m_HDLCport As String
End Class
Public Class CRecorderInfo
    Public iId As Integer
End Class
