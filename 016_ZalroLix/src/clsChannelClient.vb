' Connects to a TCP server on a worker thread and reads one channel's sample stream, picking a
' read loop from the PCM, 16-bit and type flags. Each loop holds m_iomutex while it reads into a
' shared buffer, with the write offset kept in m_Count, then turns the bytes into samples in m_arS
' or m_ar. When showing is on, the samples are drawn as a polyline on the signal form's bitmap
' under that form's mutex. HDLC mode instead posts each received chunk to the main form.
' EnableConnection starts the connect thread, which reconnects about two seconds after any loop
' ends, and stops it by closing the socket and mutex.
Option Explicit On 
Imports ObneTorClient.modMain
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.IO
Imports DCSearchEngine.CDC
Imports DCSearchEngine

Public Class clsChannelClient
    ''' <summary>
    ''' A port of 0 makes Connect return at once and makes tr_Connect stop its retry loop.
    ''' </summary>
    Public port As Integer = 2001
    Dim m_trConnect As Threading.Thread
    Dim m_trMsg As Threading.Thread
    Dim m_bStop As Boolean = False
    Dim m_client As TcpClient
    Dim m_sMsg As String = ""
    Dim m_ar() As Byte
    ''' <summary>
    ''' Holds 1024 16-bit samples, which is exactly the 2048 bytes of dataS read two bytes per
    ''' sample.
    ''' </summary>
    Public m_arS(1023) As Int16
    Dim dataS(2047) As Byte
    Public m_iomutex As System.Threading.Mutex
    Private bytes As Integer
    Public nRead As Integer = 0
    ''' <summary>
    ''' Write offset into the current receive buffer; Connect resets it to 0, and each read loop
    ''' wraps it back to the start.
    ''' </summary>
    Private m_Count As Integer = 0
    Private m_data(0) As Byte
    ''' <summary>
    ''' Read loops and drawing methods skip the redraw when the form's Graphics is the same object
    ''' they drew on last, so each Graphics gets one trace per channel.
    ''' </summary>
    Private m_o As Object = New Object
    Private m_nStart As Integer = 0
    Private m_evt As System.Threading.ManualResetEvent = New System.Threading.ManualResetEvent(False)
    Dim bRem(4096) As Byte
    Public m_nHookLevel As Integer = 90
    Public m_sServer As String = ""
    Public m_sCard As String = ""
    Public m_sChannel As String = ""
    Public m_DCType As Integer = 2
    Public m_nch As Short = 0
    Public m_b16 As Boolean = False
    Public m_bPCM As Boolean = False
    Public m_bFixed As Boolean = False
    Public m_bShow As Boolean = False
    Public m_bOnlinePlay As Boolean = False
    Public m_nType As Integer = 0
    Public m_color As Color = Color.Black
    Dim m_g As Graphics = Nothing
    Public m_bShowDC As Boolean = False
    Dim m_gDC As Graphics = Nothing
    ''' <summary>
    ''' ShowDC draws one trace per entry here, using the entry's channel number, colour and hook
    ''' level.
    ''' </summary>
    Public m_pureChannels As clsChannelClientsMgr = New clsChannelClientsMgr 'resp. channel + pure (non-replicate) channels
    Dim dash As System.Drawing.Pen = New Pen(Color.Black)
    ''' <summary>
    ''' Reads PCM in chunks of at most 128 bytes, always an even count, into dataS at m_Count, then
    ''' reconverts the whole buffer to samples. Because of that, m_arS mixes new and old samples
    ''' until the buffer wraps.
    ''' </summary>
    Sub pcm(ByRef stream As NetworkStream)
        Dim bAcquired As Boolean = False
        Dim data As Byte()
        Dim i As Integer = 0
        Dim c As Integer = 0
        ReDim data(512)
        Dim s As String = ""

        While True
            'Get the data from stream into the byte array.
            Try
                bAcquired = m_iomutex.WaitOne
                If bAcquired Then
                    If m_Count < 2048 Then

                        c = (2048 - m_Count)
                        ' The count is rounded down to an even number so samples stay two-byte
                        ' aligned; c = 47 gives a read of 46.
                        bytes = stream.Read(dataS, m_Count, Math.Min(128, c - c Mod 2))
                        nRead += bytes
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next
                        If m_bShow Then ShowSignal()
                        ' Wraps to the start: with m_Count = 2000 and 48 bytes read, m_Count
                        ' becomes -48 and then the += below makes it 0.
                        If (bytes + m_Count) > 2047 Then
                            m_Count = -bytes
                        End If
                    Else
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next

                    End If
                    ' A zero-byte read means the server closed the stream; the Finally still
                    ' releases the mutex after Exit While.
                    If bytes = 0 Then Exit While
                    m_Count += bytes
                End If
            Catch ex As Exception
                Exit While
            Finally
                m_iomutex.ReleaseMutex()
            End Try

        End While
    End Sub
    ''' <summary>
    ''' Works like pcm, but reads into a separate scratch buffer from offset 0 and copies the bytes
    ''' into dataS at m_Count. Failures in WaitOne and ReleaseMutex are swallowed so the loop keeps
    ''' going.
    ''' </summary>
    Sub pcm2(ByRef stream As NetworkStream)
        Dim bAcquired As Boolean = False
        Dim data As Byte()
        Dim i As Integer = 0
        Dim c As Integer = 0
        ReDim data(2049)
        Dim s As String = ""
        c = 2048 - m_Count

        While True
            'Get the data from stream into the byte array.
            Try
                Try
                    bAcquired = m_iomutex.WaitOne
                Catch ex As Exception

                End Try

                If bAcquired Then
                    If m_Count < 2048 Then

                        c = 2047 - m_Count
                        ' When fewer than two bytes of room remain, m_Count restarts at 0. For
                        ' example, m_Count = 2046 gives c = 1, so it resets to 0 and up to 2046
                        ' bytes are read.
                        If c < 2 Then
                            m_Count = 0
                            c = 2047 - m_Count
                        End If

                        Try
                            ' With m_Count = 2000, c = 47 and at most 46 bytes are read; they land
                            ' at 2000..2045, so m_Count becomes 2046 and the next pass resets it.
                            bytes = stream.Read(data, 0, c - c Mod 2)
                        Catch ex As Exception
                            Exit While
                        End Try

                        Array.ConstrainedCopy(data, 0, dataS, m_Count, bytes)
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next
                        If m_bShow Then ShowSignal()
                        If (bytes + m_Count) > 2047 Then
                            m_Count = -bytes
                        End If
                    Else
                        For i = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = System.BitConverter.ToInt16(dataS, i)
                        Next
                    End If
                    CheckOnlinePlay(data, bytes)
                    If bytes = 0 Then Exit While
                    m_Count += bytes
                End If
            Catch ex As Exception

            Finally
                Try
                    m_iomutex.ReleaseMutex()
                Catch ex As Exception

                End Try

            End Try

        End While
    End Sub
    ''' <summary>
    ''' Maps a signed 16-bit sample to a pixel row around the middle of the window. With a height of
    ''' 202, sample 0 gives 99, 32767 gives -1 and -32767 gives 199.
    ''' </summary>
    Private Function ComputeH(ByRef windowheight As Integer, ByVal pureh As Integer) As Integer
        ComputeH = CInt(windowheight / 2 - 2 - pureh * (windowheight - 2) / 65534#)
    End Function

    ''' <summary>
    ''' Waits at most 100 ms for the signal form's mutex and skips the frame if it can't get it. It
    ''' then draws one sample per pixel column, starting from m_arS(0).
    ''' </summary>
    Sub ShowSignal()
        Dim p As Pen
        Dim i As Integer, H As Integer, H2 As Integer, h3 As Integer

        If Not g_main.m_frmSignal.m_mutex.WaitOne(100, True) Then Exit Sub
        Try
            If Not object.ReferenceEquals(m_g, g_main.m_frmSignal.m_g) Then
                p = New System.Drawing.Pen(m_color, 1)
                H = g_main.m_frmSignal.m_bitmap.Height
                ' If the bitmap is wider than the 1024 samples, the index error ends the drawing
                ' early and is caught here, and m_g is still recorded.
                Try

                    H2 = ComputeH(H, m_arS(0))

                    For i = 1 To (g_main.m_frmSignal.m_bitmap.Width - 1)
                        h3 = ComputeH(H, m_arS(i))
                        g_main.m_frmSignal.m_g.DrawLine(p, i - 1, H2, i, h3)
                        H2 = h3
                    Next

                Catch ex As Exception
                End Try
                m_g = g_main.m_frmSignal.m_g
            End If
        Catch ex As Exception

        End Try
        g_main.m_frmSignal.m_mutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Draws m_ar starting at offset nRet; a negative offset is treated as 0. Up to three leading
    ''' 255 bytes are skipped, and in 16-bit mode 255 bytes inside the trace are skipped too, each
    ''' one shifting the rest of the trace by one.
    ''' </summary>
    Private Sub ShowAlawSignal(ByVal nRet As Integer, ByVal b16 As Boolean)
        Dim p As Pen
        Dim i As Integer, H As Integer, H2 As Integer, H3 As Integer


        Try
            If nRet < 0 Then nRet = 0

            ' Waits with no timeout, unlike ShowSignal, so a stalled signal form blocks this read
            ' loop while it holds m_iomutex.
            g_main.m_frmSignal.m_mutex.WaitOne()
            If Not object.ReferenceEquals(m_g, g_main.m_frmSignal.m_g) Then
                p = New System.Drawing.Pen(m_color, 0)
                H = g_main.m_frmSignal.m_bitmap.Height
                Try
                    If Me.m_ar(nRet) = 255 Then nRet += 1
                    If Me.m_ar(nRet) = 255 Then nRet += 1
                    If Me.m_ar(nRet) = 255 Then nRet += 1
                    ' Only the first point uses the centred 16-bit scale; the points after it use
                    ' 0..255 scaling.
                    H2 = CInt(H / 2 - 2 - m_ar(nRet) * (H - 2) / 65534#)
                    For i = 1 To (g_main.m_frmSignal.m_bitmap.Width - 1)
                        If b16 AndAlso m_ar(i + nRet) = 255 Then nRet += 1
                        If b16 AndAlso m_ar(i + nRet) = 255 Then nRet += 1
                        If b16 AndAlso m_ar(i + nRet) = 255 Then nRet += 1
                        ' With a height of 202, byte 255 maps to row 0 and byte 0 to row 200.
                        H3 = CInt(H - 2 - m_ar(i + nRet) * (H - 2) / 255#)
                        g_main.m_frmSignal.m_g.DrawLine(p, i - 1, H2, i, H3)
                        H2 = H3
                    Next

                Catch ex As Exception
                End Try
                m_g = g_main.m_frmSignal.m_g
            End If
            g_main.m_frmSignal.m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same drawing as ShowAlawSignal, taken from bRem and with no 255 skipping.
    ''' </summary>
    Private Sub ShowAlawSignal2(ByVal nRet As Integer)
        Dim p As Pen
        Dim i As Integer, H As Integer, H2 As Integer, h3 As Integer


        Try
            If nRet < 0 Then nRet = 0

            g_main.m_frmSignal.m_mutex.WaitOne()
            If Not object.ReferenceEquals(m_g, g_main.m_frmSignal.m_g) Then
                p = New System.Drawing.Pen(m_color)
                H = g_main.m_frmSignal.m_bitmap.Height
                Try
                    H2 = CInt(H / 2 - 2 - bRem(nRet) * (H - 2) / 65534#)
                    For i = 1 To (g_main.m_frmSignal.m_bitmap.Width - 1)

                        h3 = CInt(H - 2 - bRem(i + nRet) * (H - 2) / 255#)
                        g_main.m_frmSignal.m_g.DrawLine(p, i - 1, H2, i, h3)
                        H2 = h3
                    Next

                Catch ex As Exception
                End Try
                m_g = g_main.m_frmSignal.m_g
            End If
            g_main.m_frmSignal.m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Even columns draw the ramp value i\2+1 and odd columns draw m_arS(i\2+1). It stops once that
    ''' index would pass 126, so at most columns 1 to 251 are drawn.
    ''' </summary>
    Private Sub Show16Signal()
        Dim p As Pen
        Dim i As Integer, H As Integer, H2 As Integer, H3 As Integer


        Try

            g_main.m_frmSignal.m_mutex.WaitOne()
            If Not object.ReferenceEquals(m_g, g_main.m_frmSignal.m_g) Then
                p = New System.Drawing.Pen(m_color)
                H = g_main.m_frmSignal.m_bitmap.Height
                Try
                    H2 = CInt(H / 2 - 2 - 1 * (H - 2) / 65534#)

                    For i = 1 To (g_main.m_frmSignal.m_bitmap.Width - 1)
                        If i \ 2 + 1 > 126 Then Exit For
                        If ((i Mod 2) = 0) Then
                            H3 = CInt(H - 2 - (i \ 2 + 1) * (H - 2) / 255#)
                        Else
                            H3 = CInt(H - 2 - m_arS(i \ 2 + 1) * (H - 2) / 255#)
                        End If

                        g_main.m_frmSignal.m_g.DrawLine(p, i - 1, H2, i, H3)
                        H2 = H3
                    Next

                Catch ex As Exception
                End Try
                m_g = g_main.m_frmSignal.m_g
            End If
            g_main.m_frmSignal.m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only DC type 2 decodes anything. Types 1, 3 and 4 return at once, so Connect closes the
    ''' socket and tr_Connect retries after its pause.
    ''' </summary>
    Sub ch16(ByRef stream As NetworkStream)
        Dim bAcquired As Boolean = False
        dash.DashStyle = Drawing2D.DashStyle.Dash
        Dim nRet As Integer
        Dim cdc2 As CDC2
        Select Case Me.m_DCType
            Case 2


                Dim result As TCompileResult
                cdc2 = Nothing
                cdc2 = New CDC2
                cdc2.nChannelsCount = CByte(m_nch)
                result = TCompileResult.notFound
                ' The decoder is initialised for m_nch channels here and again whenever m_nch
                ' changes between passes.
                cdc2.initalize()
                nRet = 0
                While True
                    'Get the data from stream into the byte array.
                    Try
                        bAcquired = m_iomutex.WaitOne
                        ' This 50 ms pause happens while m_iomutex is held, which throttles the
                        ' loop to about 20 passes a second.
                        Threading.Thread.Sleep(50)
                        If bAcquired Then
                            ' m_ar has 1025 elements, and reads keep the total at most 1023. When
                            ' it is full, the offset restarts at 0 and a full 1023 bytes are
                            ' requested.
                            If m_Count < 1023 Then
                                bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                            Else
                                m_Count = 0
                                bytes = stream.Read(m_ar, m_Count, 1023)
                            End If
                            If bytes = 0 Then Exit While

                            m_Count += bytes
                        End If
                        ' m_arS is cleared before each decode so that samples left from an earlier
                        ' pass are not drawn.
                        Array.Clear(m_arS, 0, m_arS.Length)
                        If Not cdc2.nChannelsCount = m_nch Then
                            cdc2.nChannelsCount = CByte(m_nch)
                            cdc2.initalize()
                        End If
                        If Me.m_nch < 28 Then
                            ' The decoder's return value is used as the starting offset for the
                            ' trace drawn below; with 28 or more channels it is not called and the
                            ' previous offset is kept.
                            nRet = cdc2.CompileData255(m_ar, m_ar.Length, result, m_arS)
                        End If
                        If m_bShowDC Then ShowDC()
                        If m_bShow Then ShowAlawSignal(nRet, True)
                        Continue While

                    Catch ex As Exception
                        Exit While

                    Finally
                        m_iomutex.ReleaseMutex()
                    End Try

                End While

            Case 3
                Exit Sub

            Case 1

            Case 4

        End Select

    End Sub
    ''' <summary>
    ''' 46 is the byte for '.', which Alow uses to find where its trace starts.
    ''' </summary>
    Private Shared Function IsDot(Byval b As Byte) As Boolean
        Return (b = 46)
    End Function
    ''' <summary>
    ''' Reads into m_ar. When m_Count reaches 1023, it reads the one remaining byte at index 1023
    ''' and then restarts, so m_Count becomes 1 after that pass.
    ''' </summary>
    Sub Alow(ByRef stream As NetworkStream)
        Dim bAcquired As Boolean = False
        Dim i As Integer = 0
        While True
            'Get the data from stream into the byte array.
            Try
                bAcquired = m_iomutex.WaitOne
                If bAcquired Then
                    If m_Count < 1023 Then
                        bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                    Else
                        bytes = stream.Read(m_ar, m_Count, 1024 - m_Count)
                        m_Count = 0
                    End If
                    If bytes = 0 Then Exit While
                    If m_bShow Then
                        ' The first '.' byte anywhere in m_ar is the trace's start offset; if
                        ' there is none, 0 is used.
                        i = Array.FindIndex (of Byte) (m_ar, addressof IsDot)
                        ShowAlawSignal(IIf(i >= 0, i, 0), False)
                    End If
                    m_Count += bytes
                End If
            Catch ex As Exception
                Exit While
            Finally
                m_iomutex.ReleaseMutex()
            End Try

        End While
    End Sub

    ''' <summary>
    ''' Each chunk of up to 2047 bytes goes to the main form both as default-encoding text and as
    ''' raw bytes, along with the server and port.
    ''' </summary>
    Sub HDLC(ByRef stream As NetworkStream)
        Dim bAcquired As Boolean = False
        Dim i As Integer = 0
        Dim s As String = ""
        While True
            'Get the data from stream into the byte array.
            Try
                bAcquired = m_iomutex.WaitOne
                If bAcquired Then

                    bytes = stream.Read(dataS, 0, dataS.Length - 1)

                    If bytes = 0 Then Exit While
                    ' A new array each pass lets the UI thread keep its copy while dataS is reused
                    ' by the next read; Dim b(bytes) holds bytes + 1 elements.
                    Dim b(bytes) As Byte
                    s = ""
                    s = Encoding.Default.GetString(dataS, 0, bytes)
                    Array.ConstrainedCopy(dataS, 0, b, 0, bytes)
                    ' BeginInvoke posts without waiting, so the mutex is released without waiting
                    ' on the UI.
                    g_main.BeginInvoke(g_main._dlgOnHDLC, New Object() {m_sServer, s, b, port})
                    m_Count += bytes
                End If
            Catch ex As Exception
                Exit While

            Finally
                m_iomutex.ReleaseMutex()
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Connects synchronously and runs one read loop until it ends. Only argument-null and socket
    ''' errors are logged here; other exceptions pass to tr_Connect, and the client is closed in
    ''' every case.
    ''' </summary>
    Sub Connect()
        Try

            If port = 0 Then Exit Sub
            m_client = New TcpClient(m_sServer, port)
            Dim arBuffer(1024) As Byte
            Dim stream As NetworkStream = m_client.GetStream()
            Dim s As String = String.Empty
            m_Count = 0

            Dim i As Integer = 0

            ' The 1025-byte buffer is what ch16 and Alow read into and what ShowAlawSignal draws
            ' from.
            m_ar = arBuffer
            Dim mint16 As Int16 = Int16.MinValue 'int is replaced to shortn and it's MinValue is -32768
            Dim maxnT16 As Int16 = Int16.MaxValue 'and its MaxValue is 32767

            If m_bPCM Then
                pcm2(stream)
            ElseIf Not m_b16 Then
                If m_nType = 1 Then
                    HDLC(stream)
                Else
                    Alow(stream)

                End If

            Else
                Ch16(stream)
            End If
        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)

        Finally
            Try
                If Not m_client Is Nothing Then m_client.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs Connect repeatedly until m_bStop is set or the port is 0.
    ''' </summary>
    Private Sub tr_Connect()
        While Not m_bStop

            Try
                ' EnableConnection(False) closes the mutex, so it is rebuilt here to let a later
                ' start work again.
                If m_iomutex.SafeWaitHandle.IsClosed Then
                    m_iomutex = New Threading.Mutex(False)
                End If
                Connect()
                If port = 0 Then m_bStop = True

                m_Count += 1
                If m_bStop Then Exit Sub
            Catch ex As Exception
                Try

                Catch ee As Exception

                End Try

            End Try
            Try
                Dim i As Integer
                ' Waits 41 × 50 ms (about 2 s) before reconnecting, checking m_bStop every 50 ms
                ' so a stop takes effect quickly.
                For i = 0 To 40
                    If m_bStop Then Exit Sub
                    Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception

            End Try

        End While
    End Sub

    Public Sub New(ByVal nPort As Integer, ByRef lg As Object, ByVal sServer As String, Optional ByVal b16 As Boolean = False, Optional ByVal Card As String = "", Optional ByVal Channel As String = "", Optional ByVal nChannel As Integer = 0)
        port = nPort
        m_ar = Nothing
        ' The thread is created but not started; setting EnableConnection to True starts it.
        m_trConnect = New Threading.Thread(New ThreadStart(AddressOf Me.tr_Connect))
        m_trConnect.Priority = ThreadPriority.Lowest
        m_sServer = sServer
        ' Each client has its own unnamed mutex, so a blocked read holds up only this channel.
        m_iomutex = New Threading.Mutex(False)
        m_b16 = b16
        m_sCard = Card
        m_sChannel = Channel
        m_nch = CShort(nChannel)
    End Sub

    ''' <summary>
    ''' Parameterised default property. Get reports whether the connect thread is running. Set True
    ''' stores the mode and starts the thread. Set False stops it, but only when neither showing nor
    ''' online play is on.
    ''' </summary>
    Default Public Property EnableConnection(ByVal bPCM As Boolean, Optional ByVal nType As Integer = 0) As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal Value As Boolean)

            If Value Then
                m_nStart = 0
                m_bStop = False
                m_bPCM = bPCM
                m_nType = nType
                If Not m_trConnect.IsAlive Then
                    Try
                        m_trConnect.Start()

                    Catch ex As Exception
                        ' A finished Thread can't be started again, so a failed Start is retried
                        ' with a new thread.
                        m_trConnect = New Threading.Thread(New ThreadStart(AddressOf Me.tr_Connect))
                        Try
                            m_trConnect.Start()
                        Catch ex1 As Exception

                        End Try
                    End Try

                End If
            Else
                If m_bShow Or m_bOnlinePlay Then Exit Property
                m_bStop = True
                Try
                    If Not m_client Is Nothing Then
                        ' Closing the client makes a blocked stream.Read fail, which ends the read
                        ' loop and lets tr_Connect see m_bStop.
                        m_client.Close()
                        m_Count = 0
                    End If
                Catch ex As Exception

                End Try
                Try
                    m_iomutex.Close()
                Catch ex As Exception

                End Try
                If m_trConnect.IsAlive Then
                    ' Waits at most one second; the thread may still be alive after this returns.
                    m_trConnect.Join(1000)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' The signal form switches a shown channel's connection with this (as EnableConnection).
    ''' </summary>
    Public Property ShowSignalRWrapper(ByVal bPCM As Boolean, Optional ByVal nType As Integer = 0) As Boolean
        Get
            Return EnableConnection(bPCM, nType)
        End Get
        Set(ByVal Value As Boolean)
            EnableConnection(bPCM, nType) = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws one stepped trace per entry in m_pureChannels. Samples in m_arS are interleaved with a
    ''' stride of m_nch, so a channel numbered 3 with m_nch = 4 reads indices 2, 6, 10 and so on.
    ''' Each trace is followed by a dashed line at that channel's hook level.
    ''' </summary>
    Public Sub ShowDC()

        Dim p As Pen
        Dim i As Integer, H3 As Integer
        Dim ich As Integer
        Dim Syncstep As Integer

        Dim H As Integer, y0 As Integer, y As Integer
        Dim ic As Integer, nDC As Integer
        Try
            Globals.g_main.m_frmDC.m_mutex.WaitOne()
            If Not object.ReferenceEquals(m_gDC, g_main.m_frmDC.m_g) Then
                ic = 0
                y0 = 0
                p = New System.Drawing.Pen(m_color)
                ' The bottom 30 pixels are kept out of the trace area.
                H = g_main.m_frmDC.m_bitmap.Height - 30
                Try
                    ' About ten steps fit across the bitmap; a width of 500 gives a 50-pixel step.
                    Syncstep = CInt(g_main.m_frmDC.m_bitmap.Width / 10)
                    Dim xsync As Integer = 0
                    For ich = 0 To Me.m_pureChannels.Count - 1
                        p.Color = Me.m_pureChannels(ich).m_color
                        ic = Me.m_pureChannels(ich).m_nch - 1
                        nDC = g_pMulawToLinearTable(m_arS(ic)) * 16 + 32767 'I added 32767
                        y0 = CInt(Math.Min(H - 2 - nDC * (H - 2) / 65534#, (H - 2)))  'I added 32767
                        ic += m_nch
                        xsync = Syncstep

                        For i = Syncstep To (g_main.m_frmDC.m_bitmap.Width - 1) Step Syncstep

                            ' A zero sample is treated as False, so it is skipped and the column
                            ' keeps the previous level.
                            If m_arS(ic) Then
                                nDC = g_pMulawToLinearTable(m_arS(ic)) * 16 + 32767 'I added   32767
                                y = CInt(Math.Min(H - 2 - nDC * (H - 2) / 65534#, (H - 2))) 'I added   32767
                                ' When the new row is more than 200 pixels below the previous one,
                                ' the vertical edge is dropped.
                                If (y - y0) > 200 Then y0 = y
                                ' Each step is a vertical edge at the previous x followed by a
                                ' horizontal run to the current x.
                                g_main.m_frmDC.m_g.DrawLine(p, xsync - Syncstep, y0, xsync - Syncstep, y)
                                g_main.m_frmDC.m_g.DrawLine(p, xsync - Syncstep, y, xsync, y)
                                y0 = y
                            End If
                            xsync += Syncstep
                            ic += m_nch
                        Next
                        g_main.m_frmDC.m_g.DrawLine(p, i - Syncstep, y0, i, y) 'connection line
                        Dim hs As Integer = frmDC.ComputePCMPoint(m_pureChannels(ich).m_nHookLevel, g_main.m_frmDC.m_bitmap.Height)
                        Me.dash.Color = m_pureChannels(ich).m_color
                        g_main.m_frmDC.m_g.DrawLine(dash, 0, hs, g_main.m_frmDC.m_bitmap.Width, hs)
                    Next

                Catch ex As Exception
                End Try
                m_gDC = g_main.m_frmDC.m_g
            End If
            g_main.m_frmDC.m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds StartupPath\DC\yyyyMMdd\HHmmss.DC, creating the folders as needed, and returns an
    ''' empty string if anything fails. Two calls within the same second return the same path.
    ''' </summary>
    Public Function GetDCPath() As String
        Try
            Dim sDir As String = Application.StartupPath(), sFolder As String
            Dim sFile As String
            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\DC") Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\DC")
            End If
            sFolder = CStr(Now.Year) + Now.Month.ToString("00") + Now.Day.ToString("00")
            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\DC\" + sFolder) Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\DC\" + sFolder)
            End If
            sFile = Now.Hour.ToString("00") + Now.Minute.ToString("00") + Now.Second.ToString("00")
            GetDCPath = Application.StartupPath + "\DC\" + sFolder + "\" + sFile + ".DC"
        Catch ex As Exception
            GetDCPath = ""
        End Try

    End Function
    Sub CheckOnlinePlay(ByRef b As Byte(), ByVal ilength As Integer)

    End Sub
End Class
