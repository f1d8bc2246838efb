Imports System.Drawing
Imports System.IO.Ports

''' <summary>
''' The call-center physical-layer page of the settings window: connects a clsClient to a physical
''' layer (010_JalvoVex) and sends its commands: the COM-port setting (SETPORT / PORTSETTING?),
''' ABOUT?, TIME?, CLIENTS LIST? and GETLOGS(ip). The answers and the exchange lines the physical
''' layer passes on are listed below the buttons.
''' </summary>
Public Class ucPhysicalLayerSetting
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub dlgConnectionStateChanged(ByVal state As enmConnectionState, ByVal iCount As Integer)
    Public Delegate Sub dlgMsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
    ''' <summary>clsClient calls these through BeginInvoke, on the control's thread.</summary>
    Public _dlgConnectionStateChanged As dlgConnectionStateChanged
    Public _dlgMsgReceived As dlgMsgReceived

    Public Const DefaultPort As Integer = 2028
    Private m_Client As clsClient

    Friend WithEvents txtServer As New TextBox
    Friend WithEvents nudPort As New NumericUpDown
    Friend WithEvents btnConnect As New Button
    Friend WithEvents lblState As New Label
    Friend WithEvents txtPortName As New TextBox
    Friend WithEvents cmbHandShake As New ComboBox
    Friend WithEvents cmbBaudRate As New ComboBox
    Friend WithEvents cmbParity As New ComboBox
    Friend WithEvents cmbStopBits As New ComboBox
    Friend WithEvents cmbDataBits As New ComboBox
    Friend WithEvents btnSetPort As New Button
    Friend WithEvents btnGetPort As New Button
    Friend WithEvents btnAbout As New Button
    Friend WithEvents btnTime As New Button
    Friend WithEvents btnClients As New Button
    Friend WithEvents btnLogs As New Button
    Friend WithEvents txtLogsIP As New TextBox
    Friend WithEvents txtAnswers As New TextBox

    Public Sub New()
        _dlgConnectionStateChanged = AddressOf OnConnectionStateChanged
        _dlgMsgReceived = AddressOf OnMsgReceived
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Dim y As Integer = 8
        AddRow("Physical layer :", txtServer, y) : txtServer.Text = My.Computer.Name
        nudPort.Maximum = 65535 : nudPort.Value = DefaultPort : nudPort.SetBounds(250, y, 70, 20) : Controls.Add(nudPort)
        btnConnect.Text = "Connect" : btnConnect.SetBounds(330, y - 1, 90, 23) : Controls.Add(btnConnect)
        lblState.SetBounds(430, y + 3, 100, 20) : lblState.Text = "" : Controls.Add(lblState)
        y += 30
        AddRow("Port name :", txtPortName, y) : txtPortName.Text = "COM1" : y += 26
        AddRow("Hand shake :", cmbHandShake, y, [Enum].GetNames(GetType(Handshake))) : y += 26
        AddRow("Baud rate :", cmbBaudRate, y, New String() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"}) : y += 26
        AddRow("Parity :", cmbParity, y, [Enum].GetNames(GetType(Parity))) : y += 26
        AddRow("Stop bits :", cmbStopBits, y, New String() {"One", "OnePointFive", "Two"}) : y += 26
        AddRow("Data bits :", cmbDataBits, y, New String() {"5", "6", "7", "8"}) : y += 30
        cmbHandShake.Text = "None" : cmbBaudRate.Text = "9600" : cmbParity.Text = "None" : cmbStopBits.Text = "One" : cmbDataBits.Text = "8"
        Dim x As Integer = 8
        For Each b As Button In New Button() {btnSetPort, btnGetPort, btnAbout, btnTime, btnClients, btnLogs}
            b.SetBounds(x, y, 80, 23) : Controls.Add(b) : x += 84
        Next
        btnSetPort.Text = "Set port" : btnGetPort.Text = "Port setting" : btnAbout.Text = "About"
        btnTime.Text = "Time" : btnClients.Text = "Clients" : btnLogs.Text = "Logs of IP"
        txtLogsIP.SetBounds(x, y + 1, 100, 20) : txtLogsIP.Text = "127.0.0.1" : Controls.Add(txtLogsIP)
        y += 30
        txtAnswers.Multiline = True : txtAnswers.ReadOnly = True : txtAnswers.ScrollBars = ScrollBars.Vertical
        txtAnswers.SetBounds(8, y, 600, 180) : txtAnswers.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        Controls.Add(txtAnswers)
        Me.Size = New Size(620, y + 190)
        Me.ResumeLayout(False)
    End Sub

    Private Sub AddRow(ByVal sLabel As String, ByVal c As Control, ByVal y As Integer, Optional ByVal items() As String = Nothing)
        Dim l As New Label With {.Text = sLabel, .AutoSize = False}
        l.SetBounds(8, y + 3, 100, 20)
        Controls.Add(l)
        c.SetBounds(110, y, 130, 20)
        If items IsNot Nothing Then CType(c, ComboBox).Items.AddRange(items)
        Controls.Add(c)
    End Sub

    ''' <summary>The physical layer's machine name (default: this computer).</summary>
    Public Property Server() As String
        Get
            Return txtServer.Text
        End Get
        Set(ByVal value As String)
            txtServer.Text = value
        End Set
    End Property

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        If m_Client Is Nothing Then
            m_Client = New clsClient(CInt(nudPort.Value), txtServer.Text, Me)
            m_Client.Connect(txtServer.Text)
            btnConnect.Text = "Disconnect"
        Else
            m_Client.DisConnect()
            m_Client = Nothing
            btnConnect.Text = "Connect"
            lblState.Text = ""
        End If
    End Sub

    Private Sub btnSetPort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetPort.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.SetPortSetting(txtPortName.Text, cmbHandShake.Text, cmbBaudRate.Text, cmbParity.Text, cmbStopBits.Text, cmbDataBits.Text))
    End Sub

    Private Sub btnGetPort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetPort.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.GetPortSetting)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbout.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.About)
    End Sub

    Private Sub btnTime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTime.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.Time & " (connected " & m_Client.TimeElapsed & ")")
    End Sub

    Private Sub btnClients_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClients.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.ClientsList)
    End Sub

    Private Sub btnLogs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogs.Click
        If m_Client Is Nothing Then Exit Sub
        ShowAnswer(m_Client.GetLogs(txtLogsIP.Text))
    End Sub

    Private Sub ShowAnswer(ByVal s As String)
        txtAnswers.AppendText(s.Replace(vbLf & vbCr, vbCrLf) & vbCrLf)
    End Sub

    Private Sub OnConnectionStateChanged(ByVal state As enmConnectionState, ByVal iCount As Integer)
        lblState.Text = state.ToString
    End Sub

    Private Sub OnMsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
        If type = enmMsgType.Event Then ShowAnswer(sRes)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso m_Client IsNot Nothing Then m_Client.DisConnect()
        MyBase.Dispose(disposing)
    End Sub
End Class
