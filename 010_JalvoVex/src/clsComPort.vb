Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The serial port to the exchange. Every line the exchange prints is kept by g_RecDataFileMng and
''' sent as an event ("**line.") to the logged-in clients of the physical layer's TCP console
''' (011's server on TcpPort), where the decoder (023) and the settings control (006) connect. The
''' console also takes SETPORT(..)!, PORTSETTING?, GETLOGS(ip) and CLIENTS LIST?, and the machine is
''' announced on UDP 2023 ("PhysicalLayer:name.") so that decoders find it.
''' </summary>
Public Class clsComPort
    Public Const TcpPort As Integer = 2028
    Public Const FinderPort As Integer = 2023

    Private m_Port As New SerialPort()
    ''' <summary>The device read as a plain stream, when it is a pseudo-terminal (see OpenPort).</summary>
    Private m_Stream As IO.Stream
    Private m_Setting As New TComSettingItems
    Private m_thRead As Thread
    Private m_thAnnounce As Thread
    Private m_sLine As String = ""
    Private m_TCPServer As TCTCPConnection.clsTCPServer

    Public Sub New()
        m_Port.ReadTimeout = 500
        Dim oMain As New TCTCPConnection.clsMain()
        TCTCPConnection.clsMain.g_ProgramName = "JalvoVex"
        Dim sHelp As String = "*SETPORT(Port,HandShake,BaudRate,Parity,StopBits,DataBits)! -> set the COM port" & vbLf & vbCr &
                              "*PORTSETTING?  -> the COM port setting" & vbLf & vbCr &
                              "*GETLOGS(ip)   -> logs of the clients of ip" & vbLf & vbCr &
                              "*CLIENTS LIST? -> the list of clients" & vbLf & vbCr &
                              "*TIME?, ABOUT?, LOGOUT!" & vbLf & vbCr
        m_TCPServer = CType(oMain.Main("JalvoVex", TcpPort, New String() {g_strTarget, sHelp, My.Application.Info.Version.ToString.Replace(".", "-")},
                                       New TCTCPConnection.clsMain._dlgUnHandledCommandReceived(AddressOf OnCommand), Nothing), TCTCPConnection.clsTCPServer)
        m_TCPServer.Enable = True
        m_thRead = New Thread(AddressOf tr_Read)
        m_thRead.IsBackground = True
        m_thRead.Start()
        m_thAnnounce = New Thread(AddressOf tr_Announce)
        m_thAnnounce.IsBackground = True
        m_thAnnounce.Start()
    End Sub

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return m_Port.IsOpen OrElse m_Stream IsNot Nothing
        End Get
    End Property

    Public Function GetPortNameAsSetting() As String
        Return m_Setting.strPortName
    End Function
    Public Function GetBaudRateAsSetting() As Integer
        Return m_Setting.nBaudRate
    End Function
    Public Function GetDataBitAsSetting() As Integer
        Return m_Setting.nDataBit
    End Function
    Public Function GetHandShakeAsSetting() As Integer
        Return m_Setting.nHandShake
    End Function
    Public Function GetParityAsSetting() As Integer
        Return m_Setting.nParity
    End Function
    Public Function GetStopBitAsSetting() As Integer
        Return m_Setting.nStopBit
    End Function

    Public Sub SetSetting(ByVal strPortName As String, ByVal nBaudRate As Integer, ByVal nDataBit As Integer, ByVal nHandShake As Integer, ByVal nParity As Integer, ByVal nStopBit As Integer)
        SyncLock m_Port
            m_Setting = New TComSettingItems With {.strPortName = strPortName, .nBaudRate = nBaudRate, .nDataBit = nDataBit,
                                                   .nHandShake = nHandShake, .nParity = nParity, .nStopBit = nStopBit}
            m_Port.PortName = strPortName
            m_Port.BaudRate = nBaudRate
            m_Port.DataBits = nDataBit
            m_Port.Handshake = CType(nHandShake, Handshake)
            m_Port.Parity = CType(nParity, Parity)
            m_Port.StopBits = CType(nStopBit, StopBits)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens the port. A pseudo-terminal (a virtual serial port, such as socat's or ser2net's) has no
    ''' modem lines, and Mono's SerialPort fails on their ioctl; such a device, named by its path, is
    ''' read as a plain stream (its line settings are the terminal's own).
    ''' </summary>
    Public Sub OpenPort()
        SyncLock m_Port
            m_sLine = ""
            Try
                m_Port.Open()
            Catch ex As IO.IOException When IO.File.Exists(m_Port.PortName)
                m_Stream = New IO.FileStream(m_Port.PortName, IO.FileMode.Open, IO.FileAccess.Read)
            End Try
        End SyncLock
    End Sub

    Public Sub ClosePort()
        SyncLock m_Port
            If m_Port.IsOpen Then m_Port.Close()
            If m_Stream IsNot Nothing Then
                m_Stream.Close()
                m_Stream = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>Reads what the exchange sends and hands on each complete line (CR or LF ends a line).</summary>
    Private Sub tr_Read()
        Dim buffer(1023) As Byte
        Do
            Dim n As Integer = 0
            Try
                Dim stream As IO.Stream = m_Stream
                If m_Port.IsOpen Then
                    n = m_Port.Read(buffer, 0, buffer.Length)
                ElseIf stream IsNot Nothing Then
                    n = stream.Read(buffer, 0, buffer.Length)
                Else
                    Thread.Sleep(200)
                End If
            Catch ex As TimeoutException
            Catch ex As Exception
                Thread.Sleep(200)
            End Try
            If n > 0 Then
                m_sLine &= System.Text.Encoding.GetEncoding(1256).GetString(buffer, 0, n)
                Dim i As Integer = m_sLine.IndexOfAny(New Char() {vbCr(0), vbLf(0)})
                Do While i >= 0
                    Dim sLine As String = m_sLine.Substring(0, i)
                    m_sLine = m_sLine.Substring(i + 1)
                    If sLine.Trim().Length > 0 Then OnLine(sLine)
                    i = m_sLine.IndexOfAny(New Char() {vbCr(0), vbLf(0)})
                Loop
            Else
                Thread.Sleep(50)
            End If
        Loop
    End Sub

    Private Sub OnLine(ByVal strLine As String)
        Try
            g_RecDataFileMng.Add(strLine)
        Catch ex As Exception
            g_LogManager.AddExceptionLog("Save received data", ex.Message, 1)
        End Try
        g_LogManager.AddReportLog("Received : " & strLine, 1)
        m_TCPServer.SendMsgToClients("", "**" & strLine & "." & vbLf & vbCr)
    End Sub

    ''' <summary>Tells the decoders on the network, every 5 s, that this machine is a physical layer.</summary>
    Private Sub tr_Announce()
        Using udp As New UdpClient()
            udp.EnableBroadcast = True
            Dim data As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes("PhysicalLayer:" & My.Computer.Name & ".")
            Do
                Try
                    udp.Send(data, data.Length, New IPEndPoint(IPAddress.Broadcast, FinderPort))
                Catch ex As Exception
                End Try
                Thread.Sleep(5000)
            Loop
        End Using
    End Sub

    ''' <summary>The console commands that 011's session does not handle itself.</summary>
    Private Sub OnCommand(ByVal sS As String, ByRef client As TCTCPConnection.clsClient)
        Dim sCommand As String = UCase(sS).Replace(" ", "")
        If sCommand.StartsWith("SETPORT(") Then
            client.GiveMsg("SET PORT : " & SetPortCommand(sS) & "." & vbLf & vbCr)
        ElseIf sCommand = "PORTSETTING?" Then
            client.GiveMsg("PORT SETTING : " & vbLf & vbCr &
                           "PortName : " & m_Setting.strPortName & vbLf & vbCr &
                           "HandShake : " & CType(m_Setting.nHandShake, Handshake).ToString & vbLf & vbCr &
                           "BaudRate : " & m_Setting.nBaudRate.ToString & vbLf & vbCr &
                           "Parity : " & CType(m_Setting.nParity, Parity).ToString & vbLf & vbCr &
                           "StopBits : " & CType(m_Setting.nStopBit, StopBits).ToString & vbLf & vbCr &
                           "DataBit  : " & m_Setting.nDataBit.ToString & vbLf & vbCr &
                           "IsOpen : " & IsOpen.ToString & "." & vbLf & vbCr)
        ElseIf sCommand.StartsWith("GETLOGS(") Then
            m_TCPServer.Clients.GetLogs(client.m_iId.ToString, client.m_myip, sS, sS)
        ElseIf sCommand = "CLIENTSLIST?" Then
            client.GiveMsg("JalvoVex CLIENTS LIST : " & vbLf & vbCr & m_TCPServer.Clients.GetFormatedList(TCTCPConnection.enmClientstate.Unknown).Replace(".", "-") & "." & vbLf & vbCr)
        Else
            client.GiveMsg("JalvoVex UNKNOWN COMMAND, Type ? And Press Enter for help." & vbLf & vbCr)
        End If
    End Sub

    ''' <summary>
    ''' SETPORT(port,handshake,baud,parity,stopbits,databits)!: each value by number or by name
    ''' (None, One, Even, RequestToSend, ...). The setting is stored; ReadSetting opens the port with it.
    ''' </summary>
    Private Function SetPortCommand(ByVal sS As String) As String
        Try
            Dim iOpen As Integer = sS.IndexOf("(")
            Dim iClose As Integer = sS.LastIndexOf(")")
            Dim sValues() As String = sS.Substring(iOpen + 1, iClose - iOpen - 1).Split(","c)
            Dim v As New TComSettingItems
            v.strPortName = sValues(0).Trim()
            v.nHandShake = ToValue(GetType(Handshake), sValues(1))
            v.nBaudRate = CInt(sValues(2).Trim())
            v.nParity = ToValue(GetType(Parity), sValues(3))
            v.nStopBit = ToValue(GetType(StopBits), sValues(4))
            v.nDataBit = CInt(sValues(5).Trim())
            If g_DBMng.SetSetting(v) Then Return "OK"
            Return "Not saved"
        Catch ex As Exception
            Return "Error " & ex.Message.Replace(".", "")
        End Try
    End Function

    Private Shared Function ToValue(ByVal t As Type, ByVal s As String) As Integer
        s = s.Trim()
        If IsNumeric(s) Then Return CInt(s)
        Return CInt([Enum].Parse(t, s, True))
    End Function
End Class
