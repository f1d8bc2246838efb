' Keeps a TCP connection to a recorder server and port alive on a background thread, reads its
' byte stream, and turns it into a shared 1024-entry Int16 sample array, a growing playback buffer
' or HDLC messages, depending on mode flags. The EnableConnection setter starts tr_Connect, which
' loops calling Connect until m_bStop is set, pausing about two seconds between attempts. Connect
' opens the socket and hands the stream to one reader loop chosen by m_nType, m_bPCM and m_b16.
' Each reader iteration holds m_iomutex while it reads, and m_Count carries the buffer write
' offset from one read to the next. Drawing helpers plot the decoded samples on the channel's
' signal form or on DCForm, redrawing only when that form supplies a new Graphics object.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DCSearchEngine
Imports ObraRen.ucRecorderStatus

Public Class clsChannelClient

    Public port As Int32 = 2001


    Dim m_trConnect As Thread
    Dim m_trMsg As Thread
    Dim m_bStop As Boolean = False
    Dim m_client As TcpClient

    Dim m_sMsg As String = ""

    Dim m_ar() As Byte

    ''' <summary>
    ''' 1024 decoded samples, filled by pcm2 from dataS or by the CDC2/CDC3 decoders in ch16, and
    ''' read by the drawing routines.
    ''' </summary>
    Public m_arS(1023) As Int16

    ''' <summary>
    ''' 2048-byte ring used by pcm2 (converted as 1024 Int16 values) and used as the receive buffer
    ''' by HDLC.
    ''' </summary>
    Dim dataS(2047) As Byte

    ''' <summary>
    ''' Taken for each read iteration by every reader loop. The parameterized constructor names it
    ''' "Sig" plus the port, so all instances using one port share it system-wide.
    ''' </summary>
    Public m_iomutex As Mutex
    Dim bytes As Integer


    Public nRead As Integer = 0
    ''' <summary>
    ''' Write offset into m_ar or dataS for the next read; Connect resets it to 0 and tr_Connect
    ''' adds 1 after each connection ends.
    ''' </summary>
    Dim m_Count As Integer = 0
    Dim m_data(0) As Byte
    Dim m_o As New Object
    Dim m_nStart As Integer = 0

    ''' <summary>
    ''' Set by StopGetData and StopData, and set or reset by onlineplay depending on how much data
    ''' Onbuffer holds.
    ''' </summary>
    Public m_evt As New ManualResetEvent(False)
    Dim bRem(4096) As Byte


    Public m_sServer As String = ""
    Public m_sCard As String = ""
    Public m_sChannel As String = ""
    Public m_DCType As Integer = 2
    Public m_nch As Int16 = 0

    Public m_b16 As Boolean = False
    Public m_bPCM As Boolean = False
    Public m_bFixed As Boolean = False
    Public m_bShow As Boolean = False
    Public m_bOnlinePlay As Boolean = False
    Public m_node As TreeNode = Nothing
    Public m_nType As Int32 = 0 ' for non 16 bit card's channel 0 : 8bit ; 1: modified High Devision Link Channel 2: 10 bit

    Public m_color As Color = Color.Black
    Private m_g As Graphics = Nothing

    Public m_bShowDC As Boolean = False
    Private m_gDC As Graphics = Nothing

    Public m_pureChannels As New ArrayList

    Private dash As New Pen(Color.Black)
    ''' <summary>
    ''' Starts with two bytes, so the first data appended by onlineplay begins at index 2.
    ''' </summary>
    Public Onbuffer(1) As Byte
    Private m_obj As New Object
    Private m_ip As IPAddress

    Private m_bOnline As Boolean

    Public m_Parent As ucRecorderStatus

    Private Sub CallBackALowGetData(ByVal ar0 As System.IAsyncResult)


    End Sub

    ''' <summary>
    ''' Takes m_obj, closes any current socket, stores the new server and port, then starts the
    ''' connection thread in mode 4 so that Connect routes the stream to onlineplay. bOnline can
    ''' only switch m_bOnline on here; StopData is what clears it.
    ''' </summary>
    Function StartGetData(ByVal sServer As String, ByVal iport As Integer, ByVal ip As System.Net.IPAddress, Optional ByVal bOnline As Boolean = False) As Boolean

        SyncLock m_obj
            Try

                m_ip = ip
                If bOnline Then
                    m_bOnline = bOnline
                End If
                If m_client IsNot Nothing Then
                    Try
                        m_client.Client.Shutdown(SocketShutdown.Both)

                        m_client.Close()
                        m_client = Nothing
                    Catch ex As Exception

                    End Try
                End If

                m_sServer = sServer
                port = iport

                m_bPCM = True
                ' The indexed assignment calls the EnableConnection setter with bPCM True and
                ' nType 4; the setter copies both into m_bPCM and m_nType before starting
                ' tr_Connect.
                Me.EnableConnection(True, 4) = True


            Catch ex As Exception
            End Try

        End SyncLock

    End Function
    Function StopGetData(ByVal ip As Int32) As Boolean
        m_evt.Set()


        Return False
    End Function
    ''' <summary>
    ''' Clearing m_bOnline ends the onlineplay loop, and shutting down the socket makes a blocked
    ''' Read throw so that loop returns. A Nothing client just raises an exception that is
    ''' swallowed.
    ''' </summary>
    Public Sub StopData()

        Try

            Me.m_evt.Set()

            m_bOnline = False

            m_client.Client.Shutdown(SocketShutdown.Both)
            m_client.Client.Close()

            m_client = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends every received block to Onbuffer under m_obj until m_bOnline goes false, the read
    ''' fails or the peer closes the socket.
    ''' </summary>
    Public Sub onlineplay(ByRef stream As NetworkStream)

        Dim arRead(2049) As Byte

        Dim nOldLength As Integer = 0


        While Me.m_bOnline
            Try
                Try
                    bytes = stream.Read(arRead, 0, 2040)


                Catch ex As Exception
                    Return

                End Try


                SyncLock m_obj
                    Try
                        If Me.m_bOnline = True Then

                            nOldLength = Onbuffer.Length


                            ' Grows Onbuffer by exactly the received count; for example, length 2
                            ' plus 2040 read bytes gives length 2042, with the new bytes copied in
                            ' at index 2.
                            ReDim Preserve Onbuffer(Me.Onbuffer.Length + bytes - 1)


                            Array.ConstrainedCopy(arRead, 0, Onbuffer, nOldLength, bytes)


                            ' Above 24000 buffered bytes m_evt is set; at or below that it is
                            ' reset, so a waiter blocks until enough data has built up.
                            If Onbuffer.Length > 3000 * 8 Then

                                Me.m_evt.Set()
                            Else
                                Me.m_evt.Reset()
                            End If

                        Else
                            ' Online mode was switched off between the read and the lock, so the
                            ' socket is closed and bytes is forced to 0 to leave the loop.
                            bytes = 0
                            m_client.Client.Close()
                        End If

                    Catch ex As Exception

                    End Try
                End SyncLock

                If bytes = 0 Then

                    Exit While
                End If
            Catch ex As Exception

            End Try


        End While


    End Sub
    ''' <summary>
    ''' Reads raw 16-bit PCM into the dataS ring and reconverts the whole ring into m_arS after
    ''' every read. The loop ends on a read error or when the peer closes; the function then returns
    ''' True.
    ''' </summary>
    Function pcm2(ByRef stream As NetworkStream) As Boolean

        Dim count As Integer = 0
        Dim arRead(2049) As Byte
        Dim bRet As Boolean = False

        count = 2048 - m_Count


        While True
            Try
                Try
                    bRet = m_iomutex.WaitOne()

                Catch ex As Exception

                End Try

                If bRet Then
                    If m_Count < 2048 Then
                        ' Room left before index 2047. When fewer than 2 bytes remain the offset
                        ' wraps to 0; for example, m_Count 2046 gives count 1, so m_Count becomes
                        ' 0 and count 2047.
                        count = 2047 - m_Count

                        If count < 2 Then
                            m_Count = 0
                            count = 2047 - m_Count


                        End If
                        Try
                            ' The request is rounded down to an even length so reads stay in whole
                            ' samples; count 2047 asks for 2046 bytes.
                            bytes = stream.Read(arRead, 0, count - count Mod 2)

                        Catch ex As Exception
                            Exit While
                        End Try


                        Array.ConstrainedCopy(arRead, 0, dataS, m_Count, bytes)
                        ' Converts all 2048 bytes in the machine's byte order, not just the new
                        ' ones, so m_arS always reflects the full ring.
                        For i As Integer = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                        If m_bShow Then ShowSignal()
                        If bytes + m_Count > 2047 Then
                            ' Set to minus the read count so that adding bytes below brings the
                            ' offset back to 0.
                            m_Count = 0 - bytes
                        End If
                    Else
                        For i As Integer = 0 To dataS.Length - 2 Step 2
                            m_arS(i \ 2) = BitConverter.ToInt16(dataS, i)
                        Next
                    End If
                    ' Passes the raw bytes to the player queue before the offset is advanced.
                    Me.CheckOnlinePlay(arRead, bytes)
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

        Return True


    End Function
    ''' <summary>
    ''' Plots m_arS as a centred waveform on the channel's signal form. It gives up, returning
    ''' False, if the form is gone or its mutex is not free within 100 ms.
    ''' </summary>
    Function ShowSignal() As Boolean

        Dim p As Pen
        Dim h As Int32
        Dim y0 As Int32
        Dim y As Int32
        Dim x As Int32


        Dim SignalForm As frmSignal = DirectCast(m_node.Tag, CChannelInfo).m_SignalForm
        If SignalForm Is Nothing OrElse SignalForm.IsDisposed Then

            Return False
        End If
        If Not SignalForm.m_mutex.WaitOne(100, True) Then Return False
        Try
            ' Draws only when the form's Graphics differs from the one last drawn on; m_g is
            ' cached afterwards, so later calls skip drawing until the form replaces its Graphics.
            If m_g IsNot SignalForm.m_g Then

                p = New Pen(m_color)

                h = SignalForm.m_bitmap.Height
                Try

                    ' Maps a sample to a row around h/2-2. With h = 202, sample 0 maps to 99,
                    ' 32767 to -1 and -32767 to 199.
                    y0 = (h / 2 - 2) - m_arS(0) * (h - 2) / 65534
                    ' m_arS has 1024 entries, so on a wider bitmap the index throws, the inner
                    ' Catch takes it, and the plot stops at x = 1023.
                    For x = 1 To SignalForm.m_bitmap.Width - 1
                        y = (h / 2 - 2) - m_arS(x) * (h - 2) / 65534
                        SignalForm.m_g.DrawLine(p, x - 1, y0, x, y)


                        y0 = y

                    Next
                Catch ex As Exception

                End Try

                p.Dispose()
                m_g = SignalForm.m_g


            End If
        Catch ex As Exception


        End Try
        SignalForm.m_mutex.ReleaseMutex()

    End Function
    ''' <summary>
    ''' Sends a copy of the received bytes to the shared player, but only when a player exists and
    ''' online play is on for this channel.
    ''' </summary>
    Public Sub CheckOnlinePlay(ByRef b() As Byte, ilength As Int32)
        If ucRecorderStatus.m_play Is Nothing Then Exit Sub
        If m_bOnlinePlay = False Then Exit Sub
        ' The copy keeps the queued data intact when the caller's read buffer is refilled; when
        ' ilength is 0 an empty array is queued.
        Dim bb(ilength - 1) As Byte

        Array.ConstrainedCopy(b, 0, bb, 0, ilength)
        ucRecorderStatus.m_play.m_Q.Enqueue(bb)
        Me.nRead += ilength
        ucRecorderStatus.m_play.m_evt.Set()
    End Sub
    ''' <summary>
    ''' Plots bytes of m_ar, starting at offset nRet, as values 0 to 255 from the bottom row up to
    ''' the top. A negative offset is treated as 0.
    ''' </summary>
    Private Sub ShowAlawSignal(ByVal nRet As Int32)

        If nRet < 0 Then nRet = 0
        Try
            With DirectCast(m_node.Tag, CChannelInfo).m_SignalForm
                .m_mutex.WaitOne()
                If m_g IsNot .m_g Then
                    Dim p As New Pen(m_color)
                    Dim h As Int32 = .m_bitmap.Height
                    Dim y0 As Int32
                    Dim y As Int32
                    Dim x As Int32
                    Try
                        ' Byte value 255 is never plotted: the offset moves past it, and this
                        ' shift carries over to every later point.
                        If m_ar(nRet) = 255 Then nRet += 1

                        ' Value 0 maps to row h-2 and value 255 to row 0.
                        y0 = h - 2 - (m_ar(nRet) * (h - 2)) / 255
                        For x = 1 To .m_bitmap.Width - 1
                            If m_ar(x + nRet) = 255 Then nRet += 1

                            y = h - 2 - (m_ar(x + nRet) * (h - 2)) / 255
                            .m_g.DrawLine(p, x - 1, y0, x, y)


                            y0 = y

                        Next
                    Catch ex As Exception

                    End Try

                    p.Dispose()
                    m_g = .m_g
                End If

                .m_mutex.ReleaseMutex()
            End With
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Plots bRem instead of m_ar, without skipping 255 bytes; the first point uses the centred
    ''' 16-bit scale and the rest use the 0 to 255 scale.
    ''' </summary>
    Private Sub ShowAlawSignal2(ByVal nRet As Int32)

        If nRet < 0 Then nRet = 0
        Try
            With DirectCast(m_node.Tag, CChannelInfo).m_SignalForm
                .m_mutex.WaitOne()
                If m_g IsNot .m_g Then
                    Dim p As New Pen(m_color)
                    Dim h As Int32 = .m_bitmap.Height
                    Dim y0 As Int32
                    Dim y As Int32
                    Dim x As Int32
                    Try

                        y0 = (h / 2 - 2) - bRem(nRet) * (h - 2) / 65534
                        For x = 1 To .m_bitmap.Width - 1

                            y = h - 2 - (bRem(x + nRet) * (h - 2)) / 255
                            .m_g.DrawLine(p, x - 1, y0, x, y)


                            y0 = y

                        Next
                    Catch ex As Exception

                    End Try

                    m_g = .m_g
                End If

                .m_mutex.ReleaseMutex()
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws a trace alternating between a rising ramp at even x and m_arS values at odd x,
    ''' stopping once x reaches 252. It returns True even when drawing fails.
    ''' </summary>
    Private Function Show16Signal() As Boolean

        Try
            Dim SignalForm As frmSignal = DirectCast(m_node.Tag, CChannelInfo).m_SignalForm
            If SignalForm Is Nothing OrElse SignalForm.IsDisposed Then Return False
            SignalForm.m_mutex.WaitOne()
            If m_g IsNot SignalForm.m_g Then
                Dim p As New Pen(m_color)
                Dim h As Int32 = SignalForm.m_bitmap.Height
                Dim y0 As Int32
                Dim y As Int32
                Dim x As Int32
                Try
                    y0 = (h / 2 - 2) - 1 * (h - 2) / 65534
                    For x = 1 To SignalForm.m_bitmap.Width - 1
                        If (x \ 2) + 1 > 126 Then Exit For
                        If x Mod 2 = 0 Then
                            y = h - 2 - ((x \ 2) + 1) * (h - 2) / 255
                        Else
                            y = h - 2 - (Me.m_arS((x \ 2) + 1) * (h - 2)) / 255
                        End If

                        SignalForm.m_g.DrawLine(p, x - 1, y0, x, y)


                        y0 = y

                    Next
                Catch ex As Exception

                End Try

                m_g = SignalForm.m_g
            End If

            SignalForm.m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try


        Return True
    End Function
    ''' <summary>
    ''' Runs the decoder selected by m_DCType: 2 uses CDC2 and 3 uses CDC3. Types 1 and 4 do
    ''' nothing, so Connect closes the socket straight away and tr_Connect reconnects.
    ''' </summary>
    Public Sub ch16(ByRef stream As NetworkStream)
        Dim bNext As Boolean = False

        dash.DashStyle = Drawing2D.DashStyle.Dash
        Dim res As TCompileResult

        Dim nRet As Int32

        Select Case m_DCType
            Case 1
            Case 2
                Dim cdc2 As CDC2 = New CDC2


                cdc2.nChannelsCount = m_nch


                res = TCompileResult.CR_OK


                cdc2.initalize()
                While True
                    Try
                        bNext = m_iomutex.WaitOne
                        ' The 50 ms sleep happens while the mutex is held and limits this loop to
                        ' about 20 decode passes per second.
                        Thread.Sleep(50)
                        If bNext Then
                            ' Fills m_ar from offset m_Count up to index 1022. Once the offset
                            ' reaches 1023 it restarts at 0 and reads up to 1023 bytes.
                            If m_Count < 1023 Then
                                bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                            Else
                                m_Count = 0
                                bytes = stream.Read(m_ar, m_Count, 1023)
                            End If
                            If bytes = 0 Then
                                Exit While
                            End If

                            m_Count += bytes
                        End If

                        Array.Clear(Me.m_arS, 0, Me.m_arS.Length)
                        ' m_nch is public and may change while the loop runs, so the decoder is
                        ' reinitialised with the new channel count before it decodes.
                        If cdc2.nChannelsCount <> m_nch Then
                            cdc2.nChannelsCount = m_nch
                            cdc2.initalize()
                        End If

                        If m_nch < 28 Then
                            ' The decoder receives the whole m_ar length each pass, whatever part
                            ' the reads have filled; its return value becomes the start offset for
                            ' ShowAlawSignal.
                            nRet = cdc2.CompileData255(m_ar, m_ar.Length, res, m_arS)

                        Else
                            nRet = cdc2.CompileData255(m_ar, m_ar.Length, res, m_arS)
                        End If
                        If m_bShowDC Then ShowDC()
                        If m_bShow Then ShowAlawSignal(nRet)

                    Catch ex As Exception
                        ' The mutex is released here on error. The Finally then releases it again
                        ' inside its own Try, because a second release throws.
                        m_iomutex.ReleaseMutex()
                        Exit While

                    Finally

                        Try
                            m_iomutex.ReleaseMutex()
                        Catch ex As Exception

                        End Try

                    End Try


                End While

            Case 3
                Dim cdc3 As CDC3 = New CDC3


                cdc3.nChannelsCount = m_nch


                res = TCompileResult.CR_OK


                cdc3.InitializeEngine()
                While True
                    Try
                        bNext = m_iomutex.WaitOne
                        Thread.Sleep(50)
                        If bNext Then

                            If m_Count < 1023 Then
                                bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                            Else
                                m_Count = 0
                                bytes = stream.Read(m_ar, m_Count, 1023)
                            End If
                            If bytes = 0 Then
                                Exit While
                            End If

                            m_Count += bytes
                        End If

                        Array.Clear(Me.m_arS, 0, Me.m_arS.Length)
                        If cdc3.nChannelsCount <> m_nch Then
                            cdc3.nChannelsCount = m_nch
                            cdc3.InitializeEngine()
                        End If

                        nRet = cdc3.CompileData(m_ar, m_ar.Length, res, m_arS)
                        If m_bShowDC Then ShowDC()
                        If m_bShow Then ShowAlawSignal(nRet)

                    Catch ex As Exception
                        m_iomutex.ReleaseMutex()
                        Exit While

                    Finally

                        Try
                            m_iomutex.ReleaseMutex()
                        Catch ex As Exception

                        End Try
                    End Try


                End While

            Case 4

        End Select
    End Sub

    ''' <summary>
    ''' 0x2E is the ASCII period.
    ''' </summary>
    Private Shared Function IsDot(ByVal b As Byte) As Boolean
        Return b = &H2E
    End Function
    ''' <summary>
    ''' Reads raw bytes into m_ar and, when display is on, plots them starting at the first period
    ''' byte, or at 0 if there is none.
    ''' </summary>
    Public Sub Alow(ByRef stream As NetworkStream)
        Dim bNext As Boolean = False

        Dim nRet As Int32 = 0

        While True
            Try
                bNext = m_iomutex.WaitOne
                If bNext Then
                    If m_Count < 1023 Then
                        bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)
                    Else
                        ' With m_Count at 1023, up to one byte goes into m_ar(1023); the offset is
                        ' reset to 0 and then advanced by the count read, so the next read starts
                        ' at index 1.
                        bytes = stream.Read(m_ar, m_Count, 1024 - m_Count)
                        m_Count = 0

                    End If
                    If bytes = 0 Then
                        Exit While
                    End If

                    If m_bShow Then
                        nRet = Array.FindIndex(m_ar, AddressOf IsDot)


                        ShowAlawSignal(IIf(nRet >= 0, nRet, 0))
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
    ''' Opens the connection with a blocking TcpClient constructor and stays inside one reader loop
    ''' until that loop returns. After that it closes the socket.
    ''' </summary>
    Public Sub Connect()

        Try

            m_client = New TcpClient(m_sServer, port)
            ' A new 1025-byte m_ar is made for each connection, so offsets from an earlier session
            ' do not carry over.
            Dim data(1024) As Byte
            Dim stream As NetworkStream = m_client.GetStream()
            m_Count = 0

            m_ar = data

            ' Checks run in this order: mode 4 (online playback), then PCM, then the non-16-bit
            ' modes (type 1 for HDLC, otherwise A-law), and finally the 16-bit decoder.
            If m_nType = 4 Then
                onlineplay(stream)


            ElseIf m_bPCM Then
                pcm2(stream)

            ElseIf Not m_b16 Then

                If m_nType = 1 Then
                    Me.HDLC(stream)


                Else
                    Alow(stream)
                End If

            Else

                ch16(stream)

            End If
            Try
                m_client.Close()
            Catch ex As Exception

            End Try


        Catch e As ArgumentNullException
            ' Only these two exception types are logged here; any other exception reaches
            ' tr_Connect, which swallows it.
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try

    End Sub

    ''' <summary>
    ''' Reads blocks of up to 2047 bytes and posts each one to the parent control's UI thread as
    ''' text, raw bytes, server and port.
    ''' </summary>
    Public Sub HDLC(ByRef stream As NetworkStream)

        Dim bNext As Boolean = False

        Dim sMsg As String = ""
        While True
            Try
                bNext = m_iomutex.WaitOne

                If bNext Then
                    bytes = stream.Read(dataS, 0, dataS.Length - 1)

                    If bytes = 0 Then
                        Exit While
                    End If
                    ' bb is one byte longer than the data, so its last byte stays 0.
                    Dim bb(bytes) As Byte
                    sMsg = Encoding.Default.GetString(dataS, 0, bytes)

                    ' A copy is needed because BeginInvoke runs later and dataS is overwritten by
                    ' the next read.
                    Array.ConstrainedCopy(dataS, 0, bb, 0, bytes)

                    m_Parent.BeginInvoke(m_Parent._dlgOnHDLC, m_sServer, sMsg, bb, Me.port)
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
    ''' Reconnect loop for the background thread. After each session it waits 41 × 50 ms (about 2
    ''' s), checking m_bStop every 50 ms so a stop request takes effect quickly.
    ''' </summary>
    Private Sub tr_Connect()
        While m_bStop = False
            Try
                ' Disabling the connection closes m_iomutex, so a restart replaces it with an
                ' unnamed mutex before reading again.
                If m_iomutex.SafeWaitHandle.IsClosed Then
                    m_iomutex = New Mutex(False)
                End If

                Connect()

                m_Count += 1

                If m_bStop Then Return

            Catch ex As Exception
                Try

                Catch ex1 As Exception

                End Try

            End Try
            Try
                For i As Integer = 0 To 40
                    If m_bStop Then Return
                    Thread.Sleep(50)

                Next

            Catch ex As Exception

            End Try
        End While

    End Sub


    ''' <summary>
    ''' Default indexed property. Get reports whether the connection thread is running; Set True
    ''' records the mode and starts the thread, and Set False stops it.
    ''' </summary>
    Default Public Property EnableConnection(ByVal bPCM As Boolean, Optional ByVal nType As Int32 = 0) As Boolean

        Get

            Return m_trConnect.IsAlive

        End Get

        Set(ByVal b As Boolean)

            If b Then
                m_nStart = 0
                m_bStop = False
                m_bPCM = bPCM
                m_nType = nType
                If m_trConnect.IsAlive = False Then
                    Try
                        ' Start on a thread that has already finished throws, so the Catch builds
                        ' a new thread on tr_Connect and starts that one instead.
                        m_trConnect.Start()
                    Catch ex As Exception

                        m_trConnect = New Thread(AddressOf tr_Connect)

                        Try
                            m_trConnect.Start()
                        Catch ex2 As Exception

                        End Try

                    End Try
                End If
            Else
                ' Stopping is refused while the signal view or online play still uses this
                ' channel.
                If m_bShow Or m_bOnlinePlay Then Exit Property

                m_bStop = True
                Try
                    ' Closing the socket unblocks a pending Read, and closing the mutex makes
                    ' later WaitOne calls in the reader loops throw. Together they end the loop,
                    ' then the Join waits up to 1 s.
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try
                Try
                    m_iomutex.Close()
                Catch ex As Exception

                End Try
                If m_trConnect.IsAlive Then m_trConnect.Join(1000)

            End If
        End Set


    End Property
    ''' <summary>
    ''' Draws each channel in m_pureChannels on DCForm as a stepped trace, followed by a dashed
    ''' reference line in that channel's colour. Like the signal plots, it redraws only when DCForm
    ''' has a new Graphics.
    ''' </summary>
    Public Sub ShowDC()

        Try

            DCForm.m_mutex.WaitOne()


            With DCForm

                If m_gDC IsNot .m_g Then
                    Dim index As Integer = 0
                    Dim nSample As Integer = 0
                    Dim p As New Pen(m_color)
                    ' The bottom 30 pixels are left out of the plotting height.
                    Dim h As Int32 = .m_bitmap.Height - 30
                    Dim y0 As Int32
                    Dim y As Int32
                    Dim n As Integer

                    Try
                        ' Step width is a tenth of the bitmap width; a width of 500 gives n = 50
                        ' and nine steps at x2 = 50 to 450.
                        n = .m_bitmap.Width / 10
                        Dim x As Int32 = 0
                        p.Color = Color.Red
                        For i As Integer = 0 To m_pureChannels.Count - 1
                            ' Channel numbers are 1-based. Samples in m_arS are interleaved, so
                            ' one channel's values sit m_nch entries apart; channel 3 with m_nch 8
                            ' uses indices 2, 10, 18 and so on.
                            index = m_pureChannels(i) - 1
                            nSample = m_arS(index)
                            y0 = Math.Min(h - 2 - nSample * (h - 2) / 65534, h - 2)
                            index += m_nch
                            x = n
                            For x2 As Integer = n To .m_bitmap.Width - 1 Step n
                                ' Looks the sample up in CDC.g_pMulawToLinearTable, multiplies by
                                ' 16 and adds 32767, so the scale's midpoint lands mid-plot.
                                nSample = UShort.MaxValue \ 2 + DCSearchEngine.CDC.g_pMulawToLinearTable(m_arS(index)) * 16
                                y = Math.Min(h - 2 - nSample * (h - 2) / 65534, h - 2)
                                ' When the new point is more than 200 pixels lower, no vertical
                                ' connector is drawn.
                                If y - y0 > 200 Then y0 = y
                                .m_g.DrawLine(p, x - n, y0, x - n, y)
                                .m_g.DrawLine(p, x - n, y, x, y)

                                y0 = y

                                x += n
                                index += m_nch

                            Next

                            .m_g.DrawLine(p, x - n, y0, x, y)
                            y0 = frmDC.ComputePCMPoint(60, .m_bitmap.Height)


                            dash.Color = CType(m_pureChannels(i).m_color, Color)
                            .m_g.DrawLine(dash, 0, y0, .m_bitmap.Width, y0)


                        Next
                    Catch ex As Exception

                    End Try

                    m_gDC = .m_g


                End If
            End With
            DCForm.m_mutex.ReleaseMutex()

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Builds StartupPath\DC\yyyyMMdd\HHmmss.DC from the current time, creating the folders if
    ''' needed, and returns an empty string on any failure. Two calls within the same second give
    ''' the same path.
    ''' </summary>
    Public Function GetDCPath() As String

        Dim path As String
        Dim sFolder As String
        Dim sFile As String
        Try
            path = Application.StartupPath

            If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\DC") = False Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\DC")
            End If


            sFolder = Now.Year & Now.Month.ToString("00") & Now.Day.ToString("00")
            If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\DC\" & sFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\DC\" & sFolder)
            End If

            sFile = Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00") & ".DC"

            Return Application.StartupPath & "\DC\" & sFolder & "\" & sFile
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The thread runs at lowest priority. m_ar stays Nothing until Connect allocates it.
    ''' </summary>
    Public Sub New(ByVal nPort As Int32, ByVal sServer As String, ByVal b16 As Boolean, ByVal Card As String, ByVal Channel As String, ByVal nChannelCount As Int32, ByRef nd As TreeNode)
        port = nPort
        m_ar = Nothing

        m_trConnect = New Thread(AddressOf tr_Connect)

        m_trConnect.Priority = ThreadPriority.Lowest
        m_sServer = sServer
        m_iomutex = New Mutex(False, "Sig" & nPort.ToString())

        m_b16 = b16
        m_sCard = Card
        m_sChannel = Channel
        m_nch = nChannelCount
        m_node = nd

    End Sub
    ''' <summary>
    ''' Makes an unnamed mutex and leaves port at 2001 and m_node as Nothing.
    ''' </summary>
    Public Sub New()
        m_trConnect = New Thread(AddressOf tr_Connect)

        m_iomutex = New Mutex(False)
    End Sub
End Class
