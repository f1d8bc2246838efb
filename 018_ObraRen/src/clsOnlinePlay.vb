' Plays a channel's live audio by feeding byte buffers from the synchronized queue m_Q to a
' DirectX player on a background thread. The thread waits until the client's nRead counter is
' non-zero. It then loops while m_bActive, blocking on m_evt whenever the queue is empty. While
' holding the client's m_iomutex, it drains the queue and subtracts each buffer's length from
' nRead. Because the thread resets m_evt on an empty queue, whatever enqueues data must set m_evt
' to wake it. StopPlay clears m_bActive and sets the event before joining the thread.
Imports Microsoft.DirectX.DirectSound
Imports System.Threading
Imports Norvivex.Recorders.DirectxWrapper
Imports Norvivex.CentralizerClient

Public Class clsOnlinePlay

    Public m_Player As DirectXWrapper.Player = Nothing
    Dim m_bActive As Boolean = True
    Public m_evt As ManualResetEvent = New ManualResetEvent(False)
    Private m_tr As Thread
    Public m_Q As Queue
    Public m_StartBuffer As ULong = 0
    Public m_bOn As Boolean = False
    Dim bReset As Boolean = True
    Public Const Per200Mil As Integer = 128 '128 bytes each 200 milsec

    Public m_client As clsChannelClient = Nothing
    Public m_nPort As Integer = -1
    Dim m_file As System.IO.FileStream

    Public Sub New(ByVal port As Integer, ByRef client As clsChannelClient, ByVal handle As IntPtr)
        Try

            m_Q = New Queue
            ' The synchronized wrapper locks each Enqueue and Dequeue, since other threads fill
            ' the queue while tr_Play empties it.
            m_Q = Queue.Synchronized(m_Q)
            m_client = client
            m_nPort = port
            ' Exceptions here are swallowed, leaving m_Player as Nothing, which StartPlay checks.
            Me.m_Player = New DirectXWrapper.Player(16, 1, 7700, handle)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub StartPlay()
        If m_Player Is Nothing Then Exit Sub
        m_evt.Set()
        m_bOn = True
        m_bActive = True
        Try
            ' Rewinds the buffer and zeroes both counters, so tr_Play waits for fresh data before
            ' playing.
            m_Player.playbackBuffer.SetCurrentPosition(1)
            m_Player.iStart = 0
            m_client.nRead = 0
        Catch ex As Exception

        End Try

        ' A thread still alive from an earlier start is reused; after StopPlay has joined it, a
        ' new thread is created.
        If Not m_tr Is Nothing AndAlso m_tr.IsAlive Then
            m_Player.Play()
        Else
            m_tr = New Thread(AddressOf tr_Play)
            m_tr.Start()
        End If

    End Sub

    ''' <summary>
    ''' Stops only the DirectSound buffer; the playback thread keeps running.
    ''' </summary>
    Public Sub PausePlay()
        m_bOn = False
        Try
            m_Player.playbackBuffer.Stop()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ResumePlay()
        m_evt.Set()
        m_bOn = True

        Try
            m_Player.playbackBuffer.Play(0, BufferPlayFlags.Looping)

        Catch ex As Exception

        End Try


    End Sub
    Public Sub StopPlay()
        Try
            ' The event must be set after m_bActive is cleared, or a thread blocked in WaitOne
            ' would never wake and Join would hang.
            m_bActive = False
            m_evt.Set()
            m_bOn = False
            If Not m_tr Is Nothing Then
                m_tr.Join()
            End If
            m_Player.Pause()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub tr_Play()
        Dim j As Integer = 0
        Dim ar() As Byte
        Dim bArrive As Boolean
        Dim buf As Byte()

        ' ReDim ar(800) makes 801 elements, because VB arrays take an upper bound.
        Dim size As Integer = 800
        ReDim ar(size)

        ' After a fixed 2 s delay, polls every second until data is counted, and leaves if
        ' StopPlay ran meanwhile.
        Thread.Sleep(2000)
        While (m_client.nRead = 0)
            If m_bActive = False Then Exit Sub
            Thread.Sleep(1000)
        End While


        m_Player.Play()
        m_Player.iStart = 0


        bArrive = False
        While m_bActive

            Try

                ' Resetting before WaitOne makes the thread block until a producer or StartPlay or
                ' ResumePlay sets the event again.
                If (m_Q.Count = 0) Then
                    m_evt.Reset() 'if we are asking to dequeu from an empty queue, dont
                End If
                If Not m_bActive Then Exit While
                m_evt.WaitOne() 'wait if there is nothign to play
                m_client.m_iomutex.WaitOne()


                ' Drains only when already flowing (bArrive) or more than 24000 bytes are counted.
                ' Example: nRead 10000 with bArrive False stops the buffer and waits; nRead 30000
                ' sets bArrive (30000 > 801), and later small amounts drain until nRead falls to
                ' 0.
                If Not (bArrive = False AndAlso m_client.nRead <= (24000)) Then ' if we dont have a full second's worth of data, start the player after a full second is queued
                    If bArrive = False Then bArrive = m_client.nRead > ar.Length
                    If m_client.nRead > 0 Then  'we are playing
                        While m_Q.Count > 0
                            buf = m_Q.Dequeue

                            ' Continue While applies to the inner loop, so an empty buffer is
                            ' skipped.
                            If buf.Length = 0 Then
                                Continue While
                            End If

                            Try

                                m_Player.Add(buf, True, j)
                            Catch ex As Exception

                            End Try

                            ' Clamped at 0 so that more dequeued bytes than counted cannot drive
                            ' nRead negative.
                            m_client.nRead = m_client.nRead - buf.Length
                            If m_client.nRead < 0 Then
                                m_client.nRead = 0
                            End If


                        End While

                    Else

                        ' Queue drained and nothing counted: stop playback and require the
                        ' 24000-byte threshold again.
                        bArrive = False
                        Array.Clear(ar, 0, ar.Length)

                        m_Player.playbackBuffer.Stop()
                        Thread.Sleep(100)

                        m_evt.Reset()
                    End If
                Else
                    bArrive = False
                    Array.Clear(ar, 0, ar.Length)

                    m_Player.playbackBuffer.Stop()
                    Thread.Sleep(100)

                    m_evt.Reset()
                End If

            Catch ex As Exception

                bArrive = False
                Array.Clear(ar, 0, ar.Length)
                ' After an error, 801 zero bytes are handed to the player.
                m_Player.Add(ar, False, j)
                Debug.Print("oops3!" & m_client.nRead.ToString)
                m_evt.Reset()
            Finally
                Try
                    ' Wrapped in Try because ReleaseMutex throws when this thread does not own the
                    ' mutex, as when the error came before WaitOne.
                    m_client.m_iomutex.ReleaseMutex()
                Catch ex As Exception

                End Try

            End Try

        End While

    End Sub

End Class
