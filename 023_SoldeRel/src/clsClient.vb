Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The decoder's client of one physical layer (010_JalvoVex), after the client pattern of 006/028:
''' it connects to the physical layer's TCP console, answers the login prompts, and stores every
''' exchange line the physical layer sends as an event ("**line.") in CallCenterMessage (Status 0),
''' where CDecoder picks it up. While enabled it reconnects about every 5 s.
''' </summary>
Public Class clsClient
    Public Const PhysicalLayerPort As Integer = 2028

    Private m_sServer As String
    Private m_trConnect As Thread
    Private m_trCommand As Thread
    Private m_bStop As Boolean = False
    Private m_client As TcpClient
    Private m_qCommand As Queue = Queue.Synchronized(New Queue)
    Private m_evtCommand As New ManualResetEvent(False)
    Private m_sMsg As String = ""
    Private m_DBMng As New CDatabaseManager

    Public Sub New(ByVal sServer As String)
        m_sServer = sServer
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trCommand = New Thread(AddressOf tr_Command)
        m_DBMng.OpenConnection()
    End Sub

    Public Property EnableConnection() As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                m_bStop = False
                If Not m_trConnect.IsAlive Then
                    m_trConnect = New Thread(AddressOf tr_Connect)
                    m_trConnect.IsBackground = True
                    m_trConnect.Start()
                End If
            Else
                m_bStop = True
                Try
                    m_client.Close()
                Catch ex As Exception
                End Try
                If m_trConnect.IsAlive Then m_trConnect.Join(1000)
            End If
        End Set
    End Property

    Public Property EnableCommands() As Boolean
        Get
            Return m_trCommand.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                m_bStop = False
                If Not m_trCommand.IsAlive Then
                    m_trCommand = New Thread(AddressOf tr_Command)
                    m_trCommand.IsBackground = True
                    m_trCommand.Start()
                End If
            Else
                m_bStop = True
                m_evtCommand.Set()
                If m_trCommand.IsAlive Then m_trCommand.Join(1000)
            End If
        End Set
    End Property

    Public Sub SendCommand(ByVal sS As String)
        SyncLock m_qCommand
            m_qCommand.Enqueue(sS & vbCr)
            m_evtCommand.Set()
        End SyncLock
    End Sub

    Private Sub tr_Connect()
        Do While Not m_bStop
            Try
                Connect()
            Catch ex As Exception
                g_LogManager.AddExceptionLog("Connect to physical layer " & m_sServer, ex.Message, 1)
            End Try
            For t As Integer = 0 To 100
                If m_bStop Then Exit Do
                Thread.Sleep(50)
            Next
        Loop
    End Sub

    Private Sub Connect()
        m_qCommand.Clear()
        m_sMsg = ""
        m_client = New TcpClient(m_sServer, PhysicalLayerPort)
        g_LogManager.AddSuccessfullyLog("Connected to physical layer " & m_sServer, 1)
        Dim stream As NetworkStream = m_client.GetStream()
        Dim data(1023) As Byte
        Do
            Dim nBytes As Integer
            Try
                nBytes = stream.Read(data, 0, data.Length)
            Catch ex As Exception
                Exit Do
            End Try
            If nBytes = 0 Then Exit Do
            DecodeMsg(Encoding.GetEncoding(1256).GetString(data, 0, nBytes))
        Loop
        Try
            m_client.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The console ends each message with a line end; text after the last line end waits for the
    ''' next chunk. An event line "**text." gives text to CallCenterMessage.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        m_sMsg &= sM
        Dim n As Integer = m_sMsg.LastIndexOfAny(New Char() {vbCr(0), vbLf(0)})
        If n < 0 Then Exit Sub
        Dim sLines() As String = m_sMsg.Substring(0, n).Split(New Char() {vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
        m_sMsg = m_sMsg.Substring(n + 1)
        For Each sLine As String In sLines
            If sLine.StartsWith("**") Then
                Dim sRaw As String = sLine.Substring(2)
                If sRaw.EndsWith(".") Then sRaw = sRaw.Remove(sRaw.Length - 1)
                m_DBMng.AddRowInCallCenterMessageTable(m_sServer, sRaw)
            ElseIf sLine.Contains("*Please Enter your UserName") Then
                SendCommand(TCTCPConnection.clsMain.g_UserName)
            ElseIf sLine.Contains("*Please Enter your Password") Then
                SendCommand(TCTCPConnection.clsMain.g_Password)
            End If
        Next
    End Sub

    Private Sub tr_Command()
        Do While Not m_bStop
            m_evtCommand.WaitOne(1000)
            Do While Not m_bStop AndAlso m_qCommand.Count > 0
                Try
                    Dim data As Byte() = Encoding.GetEncoding(1256).GetBytes(CStr(m_qCommand.Peek()))
                    m_client.GetStream().Write(data, 0, data.Length)
                    m_qCommand.Dequeue()
                Catch ex As Exception
                    Thread.Sleep(500)
                    Exit Do
                End Try
            Loop
            SyncLock m_qCommand
                If m_qCommand.Count = 0 Then m_evtCommand.Reset()
            End SyncLock
        Loop
    End Sub
End Class
