Imports System.Net.Sockets
Imports System.Text

''' <summary>A telnet-like test client of a console server: sends lines ended by CR, waits for text.</summary>
Public Class ConsoleSession
    Implements IDisposable
    Private ReadOnly m_tcp As TcpClient
    Private ReadOnly m_sb As New StringBuilder
    Private m_closed As Boolean = False

    Public Sub New(ByVal port As Integer)
        m_tcp = New TcpClient("127.0.0.1", port)
        Dim t As New Threading.Thread(AddressOf Reader)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Reader()
        Dim buf(4095) As Byte
        Try
            Do
                Dim n = m_tcp.GetStream().Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                SyncLock m_sb
                    m_sb.Append(Encoding.GetEncoding(1256).GetString(buf, 0, n))
                End SyncLock
            Loop
        Catch
        End Try
        m_closed = True
    End Sub

    Public ReadOnly Property Text As String
        Get
            SyncLock m_sb
                Return m_sb.ToString()
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Closed As Boolean
        Get
            Return m_closed
        End Get
    End Property

    Public Sub Send(ByVal line As String, Optional ByVal eol As String = vbCr)
        Threading.Thread.Sleep(300)
        Dim b = Encoding.GetEncoding(1256).GetBytes(line & eol)
        m_tcp.GetStream().Write(b, 0, b.Length)
    End Sub

    ''' <summary>Waits until the received text (after position from) holds s; returns the text from there on.</summary>
    Public Function WaitFor(ByVal s As String, Optional ByVal from As Integer = 0, Optional ByVal ms As Integer = 10000) As String
        Dim t0 = Now
        Do
            Dim all = Text
            Dim i = all.IndexOf(s, Math.Min(from, all.Length), StringComparison.Ordinal)
            If i >= 0 Then Return all.Substring(from)
            If (Now - t0).TotalMilliseconds > ms Then Throw New TimeoutException("no '" & s & "' in: " & all.Substring(Math.Min(from, all.Length)))
            Threading.Thread.Sleep(50)
        Loop
    End Function

    Public Function WaitClosed(Optional ByVal ms As Integer = 10000) As Boolean
        Dim t0 = Now
        Do Until m_closed OrElse (Now - t0).TotalMilliseconds > ms
            Threading.Thread.Sleep(50)
        Loop
        Return m_closed
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tcp.Close()
    End Sub
End Class
