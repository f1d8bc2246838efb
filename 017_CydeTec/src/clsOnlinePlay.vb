Imports DirectXWrapper
Public Class clsOnlinePlay
    Implements IDisposable
    Private m_bActive As Boolean = True
    Public m_bOn As Boolean = False
    Private bReset As Boolean = True
    Private m_evt As New system.threading.ManualResetEvent(False)
    Private m_tr As System.Threading.Thread
    Public m_Q As System.Collections.Queue
    Public m_StartBuffer As ULong = 0
    Public Const Per200Mil As Integer = 128
    Public m_Player As DirectXWrapper.Player
    Public Sub New()
        Try


            m_Player = New DirectXWrapper.Player(16, 1, 7700, EnumMdl.g_main.Handle)
            m_Q = New Queue
            m_Q = Collections.Queue.Synchronized(m_Q)

        Catch ex As Exception
        End Try
    End Sub

    Public Sub StartPlay()
        m_evt.Set()
        m_bOn = True
        Try
            DirectCast(m_Player.playbackBuffer, Microsoft.DirectX.DirectSound.Buffer).SetCurrentPosition(1)
            If EnumMdl.g_main.m_GetVoice.Onbuffer IsNot Nothing Then
                ReDim Preserve EnumMdl.g_main.m_GetVoice.Onbuffer(-1)
            End If
        Catch ex As Exception

        End Try

        If m_tr Is Nothing Then
            m_tr = New System.Threading.Thread(AddressOf tr_Play)

            m_tr.Start()
        Else
            m_Player.Play()
        End If
    End Sub

    Public Sub PausePlay()
        m_evt.Reset()
        m_bOn = False
        EnumMdl.g_main.m_GetVoice.StopData()
        Try


            m_Player.Pause()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub StopPlay()
        Try
            m_bActive = False
            m_evt.Set()
            m_bOn = False
            EnumMdl.g_main.m_GetVoice.StopData()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tr_Play()
        m_StartBuffer = 1600
        Dim startseg As Integer = 0
        Dim wavebytes(200 * 8 / 2) As Byte
        While EnumMdl.g_main.m_GetVoice.Onbuffer Is Nothing
            Threading.Thread.Sleep(1000)
        End While
        m_Player.Play()
        Dim bPlayerSeri As Boolean = False
        While m_bActive = True
            Try
                m_evt.WaitOne()
                EnumMdl.g_main.m_GetVoice.m_evt.WaitOne()
                If (bPlayerSeri OrElse EnumMdl.g_main.m_GetVoice.Onbuffer.Length > 40000) Then

                    If bPlayerSeri = False Then
                        bPlayerSeri = EnumMdl.g_main.m_GetVoice.Onbuffer.Length > wavebytes.Length
                    End If

                    If DirectCast(m_Player.playbackBuffer, Microsoft.DirectX.DirectSound.Buffer).Status.Playing = False AndAlso m_bOn = True Then
                        DirectCast(m_Player.playbackBuffer, Microsoft.DirectX.DirectSound.Buffer).Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Looping)
                    End If
                    If EnumMdl.g_main.m_GetVoice.Onbuffer.Length > 0 Then
                        m_Player.Add(EnumMdl.g_main.m_GetVoice.TakeOnbuffer(), True, startseg)
                    Else
                        bPlayerSeri = False
                    End If
                Else
                    bPlayerSeri = False
                End If

            Catch ex As Exception
                bPlayerSeri = False
                Debug.Print("oops3!" + EnumMdl.g_main.m_GetVoice.Onbuffer.Length.ToString)
            End Try
        End While
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                m_bActive = False
                m_evt.Set()
                If m_tr IsNot Nothing AndAlso m_tr.IsAlive Then
                    Try
                        m_tr.Join(1000)
                    Catch ex As Exception
                    End Try
                End If
                Try
                    If m_Player IsNot Nothing Then m_Player.Pause()
                Catch ex As Exception

                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
