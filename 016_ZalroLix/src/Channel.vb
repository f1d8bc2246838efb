' Windows Forms control that shows one channel: a state icon, a name label and an expand button.
' Selecting it raises OnSelect, and changing Expand raises changeSize, so the host can select and
' re-lay out its channel controls. The control also holds the channel's data row, card, id, ports,
' save settings and a clsChannelClient for others to read and set. Whether it is a 16 channel or a
' zero channel depends on channelid and on whether info is set.
Imports NorvivexRegistry
Imports NorvivexNetPlayer
Imports ObneTorClient
Public Class Channel
#Region " Declarations "
    Private Shared _LastEdit As Channel
    Private _state As enmNORDAREXObjects = enmNORDAREXObjects.ChannelOffline
    Public info As NorvivexCoDataSet.OfflineChannelRow
    Public Card As Card = Nothing
    Public channelid As Integer = 0
    Public savemode As Integer = 0
    Private heght As Integer = 30
    Private _CollapsedHeight As Integer = 30
    Private _channel As clsChannelClient = Nothing
    Public bDisCchecking As Boolean = False
    Public diccheck As Boolean = False
    Private _Expand As Boolean
    Public Event changeSize()
    Public Event OnSelect(ByRef control As Windows.Forms.Control)
    Public _Onlineplay As Boolean = False
    Public Port As Integer = 0, Port16 As Integer = 0
    Public binsave As Boolean = False
    Public ncmbchsavetype As Integer = 0
    Public hooklevel As Integer = &H5A
#End Region

#Region "Functions"
    Public Property State() As enmNORDAREXObjects
        Get
            Return _state
        End Get
        Set(ByVal value As enmNORDAREXObjects)
            _state = value
            ' The enum's numeric value is used as an index into frmMain's ImgRecorders list. Each
            ' state value therefore needs an image at the matching index.
            picState.Image = frmMain.this.ImgRecorders.Images(value)
        End Set
    End Property
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _Expand = False
    End Sub

    Public Property Expand() As Boolean
        Get
            Return _Expand
        End Get
        Set(ByVal Value As Boolean)
            _Expand = Value
            ' changeSize is raised on every set, even when the value stays the same, so listeners
            ' may re-lay out more often than needed.
            RaiseEvent changeSize()

        End Set
    End Property
    Private Sub picExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picExpand.Click

        ' The control toggles Expand first, which raises changeSize, and then announces itself as
        ' selected.
        Me.Expand = Not _Expand
        RaiseEvent OnSelect(Me)
    End Sub
    Public ReadOnly Property IsChannel16() As Boolean
        Get
            ' Only ids above 10000 count; 10001 is a 16 channel, 10000 is not.
            Return channelid > 10000
        End Get
    End Property
    Public ReadOnly Property IsChannelZero() As Boolean
        Get
            ' Both conditions must hold. An id of exactly 10000 with no info is neither a zero
            ' channel nor a 16 channel.
            Return info Is Nothing AndAlso channelid < 10000
        End Get
    End Property
    Private Sub Channel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Draws a light-gray border two pixels short of the right edge. Any drawing exception
            ' is swallowed so that painting never throws.
            e.Graphics.DrawRectangle(Pens.LightGray, 0, 0, Me.Width - 2, Me.Height)
        Catch ex As Exception

        End Try
    End Sub
    Public Property OnlinePlay() As Boolean
        Get
            Return _Onlineplay
        End Get
        Set(ByVal Value As Boolean)
            _Onlineplay = Value
        End Set
    End Property
    Public Property ChannelClient() As clsChannelClient
        Get
            Return _channel
        End Get
        Set(ByVal value As clsChannelClient)
            _channel = value
        End Set
    End Property
#End Region

#Region "Events"

#End Region

#Region "UI Events"
    Private Sub lblChannelName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblChannelName.Click
        RaiseEvent OnSelect(Me)
    End Sub
#End Region

    Private Sub Channel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
