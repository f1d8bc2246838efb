Imports System
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.VisualBasic

''' <summary>
''' Pulls a TCP stream from a server on a background thread and handles it by mode. Live-play bytes
''' are queued in Onbuffer, PCM bytes are decoded into 16-bit samples in m_arS, and other bytes go
''' into the raw buffer m_ar.
''' </summary>
Public Class clsChannelClient
    Implements IDisposable
    ''' <summary>
    ''' Default port. The parameterised constructor and StartGetData replace it.
    ''' </summary>
    Public port As Integer = 2001

    Private m_trConnect As Thread
    Private m_trMsg As Thread
    ''' <summary>
    ''' Stop request. tr_Connect checks it after each connection and during every 50 ms wait, so it
    ''' ends within about that time once the current read returns.
    ''' </summary>
    Private m_bStop As Boolean = False
    Dim m_client As TcpClient
    Dim m_sMsg As String = ""
    ''' <summary>
    ''' Raw buffer for Alow. Connect points it at a new 1025-byte array for each connection.
    ''' </summary>
    Private m_ar() As Byte
    ''' <summary>
    ''' 1024 samples decoded from the 2048 bytes of dataS, taking bytes in pairs in machine byte
    ''' order.
    ''' </summary>
    Public m_arS(1023) As Short
    Private dataS(2047) As Byte

    ''' <summary>
    ''' Held by pcm, pcm2 and Alow for each read-and-decode pass, so another holder of the same
    ''' mutex sees whole passes.
    ''' </summary>
    Public m_iomutex As Mutex
    Private bytes As Int32
    Public nRead As Integer = 0
    ''' <summary>
    ''' Write offset into dataS or m_ar. Connect sets it to 0 before each read loop starts.
    ''' </summary>
    Private m_Count As Integer = 0

    Dim m_data(0) As Byte
    Dim m_o As New Object
    Private m_nStart As Integer = 0
    ''' <summary>
    ''' Set when more than 24000 live bytes are queued or when stopping, and reset while fewer are
    ''' queued. Waiters use it to know when to play.
    ''' </summary>
    Public m_evt As ManualResetEvent = New ManualResetEvent(False)
    Private bRem(4096) As Byte
    Private m_LogMgr As clsLogMgr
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

    Public m_node As TreeNode = Nothing
    Public m_nType As Integer = 0

    Public m_color As Color = Color.Black

    Private m_g As Graphics = Nothing
    Public m_bShowDC As Boolean = False
    Private m_gDC As Graphics = Nothing
    Public m_pureChannels As New ArrayList

    Private dash As New Pen(Color.Black)
    ''' <summary>
    ''' Starts as two zero bytes. onlineplay appends each read and TakeOnbuffer swaps it for an
    ''' empty array.
    ''' </summary>
    Public Onbuffer(1) As Byte
    ''' <summary>
    ''' Lock shared by StartGetData, onlineplay and TakeOnbuffer around Onbuffer and m_bOnline.
    ''' </summary>
    Private m_obj As New Object()

    Private Sub CallBackALowGetData(ar0 As System.IAsyncResult)

    End Sub
    ''' <summary>
    ''' Drops any open connection under m_obj, stores the server and port, and starts the connection
    ''' thread in live mode. bOnline can only switch m_bOnline on. onlineplay loops only while it is
    ''' on, so live mode needs it True at some point.
    ''' </summary>
    Public Function StartGetData(sServer As String, iport As Integer, ip As IPAddress, Optional bOnline As Boolean = False) As Boolean
        SyncLock (m_obj)
            Try
                m_ip = ip
                If bOnline = True Then m_bOnline = bOnline
                If (Not m_client Is Nothing) Then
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
                ' Calls the default property with bPCM True and type 4. Connect checks type 4
                ' first, so the stream goes to onlineplay.
                Me.EnableConnection(True, 4) = True

            Catch ex As Exception
                EnumMdl.ShowError(ex.Message, "UDP GetData", EnumMdl.enmLogState.Mediume)
            End Try
        End SyncLock
    End Function

    Public Function StopGetData(ip As Integer) As Boolean
        ' Only signals m_evt, so anything waiting on it wakes.
        m_evt.Set()

    End Function
    ''' <summary>
    ''' Wakes waiters and clears m_bOnline so onlineplay stops after its current pass. Shutting the
    ''' socket also ends a Read that is blocked. Any error, including having no client, is
    ''' swallowed.
    ''' </summary>
    Public Sub StopData()
        Try

            m_evt.Set()

            m_bOnline = False
            m_client.Client.Shutdown(SocketShutdown.Both)
            m_client.Client.Close()

            m_client = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads straight into dataS at m_Count, asking for an even count so samples stay aligned.
    ''' After every read it re-decodes the whole 2048-byte buffer into m_arS. The mutex is taken and
    ''' released once per pass.
    ''' </summary>
    Public Sub pcm(ByRef stream As NetworkStream)
        Dim bGet As Boolean = False
        Dim nCount As Integer = 0
        Dim nFree As Integer = 0
        Dim data(512) As Byte
        Dim s As String = ""
        While True
            Try
                bGet = m_iomutex.WaitOne
                If bGet Then
                    If m_Count < 2048 Then
                        nFree = 2048 - m_Count
                        ' For example, with m_Count at 100, nFree is 1948 and up to 1948 bytes
                        ' land in dataS from index 100.
                        bytes = stream.Read(dataS, m_Count, nFree - (nFree Mod 2))
                        nRead += bytes
                        For nCount = 0 To dataS.Length - 2 Step 2
                            m_arS(nCount \ 2) = BitConverter.ToInt16(dataS, nCount)
                        Next

                        If m_bShow Then
                        End If

                        ' Setting m_Count to minus the bytes read makes the add below bring it to
                        ' 0, so the next read starts again at the front. For example, m_Count 2000
                        ' plus 48 bytes gives 2048; m_Count becomes -48 and then 0.
                        If bytes + m_Count > 2047 Then m_Count = -bytes
                    Else
                        For nCount = 0 To dataS.Length - 2 Step 2
                            m_arS(nCount \ 2) = BitConverter.ToInt16(dataS, nCount)
                        Next
                    End If

                    ' Zero bytes means the server closed the stream. The Finally block still
                    ' releases the mutex.
                    If bytes = 0 Then Return
                    m_Count += bytes
                End If

            Catch ex As Exception
                Return
            Finally
                m_iomutex.ReleaseMutex()
            End Try


        End While

    End Sub
    ''' <summary>
    ''' Reads up to 2040 bytes per pass into a local buffer and appends them to Onbuffer under
    ''' m_obj. It loops while m_bOnline is set. A failed read or a zero-length read returns to
    ''' Connect, which closes the client.
    ''' </summary>
    Public Sub onlineplay(ByRef stream As NetworkStream)
        Dim bGet As Boolean = False
        Dim nCount As Integer = 0
        Dim nFree As Integer = 0
        Dim data(2049) As Byte
        Dim s As String = ""
        Dim nLength As Integer = 0
        nFree = 2048 - m_Count
        While m_bOnline
            Try
                Try
                    bytes = stream.Read(data, 0, 2040)

                Catch ex As Exception
                    Return
                End Try


                SyncLock (m_obj)
                    Try
                        If (m_bOnline) Then
                            nLength = Onbuffer.Length
                            Array.Resize(Onbuffer, Onbuffer.Length + bytes)
                            Array.ConstrainedCopy(data, 0, Onbuffer, nLength, bytes)
                            ' The threshold is 24000 bytes. At or below it, m_evt is reset so
                            ' waiters block until more data arrives.
                            If (Onbuffer.Length > (12000 * 2)) Then
                                m_evt.Set()

                            Else
                                m_evt.Reset()
                            End If
                        Else
                            ' If online mode was switched off during the read, the data is dropped
                            ' and the socket closed. Setting bytes to 0 then ends the loop below.
                            bytes = 0
                            m_client.Client.Close()
                        End If

                    Catch ex As Exception

                    End Try

                End SyncLock
                If (bytes = 0) Then
                    Return
                End If
            Catch ex As Exception
            Finally
            End Try


        End While

    End Sub
    ''' <summary>
    ''' Works like pcm, but reads into a local array and copies it into dataS at m_Count. Connect
    ''' uses it when PCM mode is set and the type is not 4.
    ''' </summary>
    Public Sub pcm2(ByRef stream As NetworkStream)
        Dim bGet As Boolean = False
        Dim nCount As Integer = 0
        Dim nFree As Integer = 0
        Dim data(2049) As Byte
        Dim s As String = ""
        nFree = 2048 - m_Count
        While True
            Try
                Try
                    bGet = m_iomutex.WaitOne
                Catch ex As Exception
                End Try

                If bGet Then
                    If m_Count < 2048 Then
                        ' The window is 2047 bytes and the request is trimmed to an even count.
                        ' For example, with m_Count at 0, nFree is 2047 and at most 2046 bytes are
                        ' read.
                        nFree = 2047 - m_Count
                        ' When fewer than two bytes of room remain, for example m_Count at 2046,
                        ' writing restarts at offset 0 of dataS.
                        If nFree < 2 Then
                            m_Count = 0
                            nFree = 2047 - m_Count
                        End If
                        Try

                            bytes = stream.Read(data, 0, nFree - (nFree Mod 2))
                        Catch ex As Exception
                            Return
                        End Try
                        Array.ConstrainedCopy(data, 0, dataS, m_Count, bytes)
                        For nCount = 0 To dataS.Length - 2 Step 2
                            m_arS(nCount \ 2) = BitConverter.ToInt16(dataS, nCount)
                        Next

                        If m_bShow Then

                        End If

                        If bytes + m_Count > 2047 Then m_Count = -bytes
                    Else
                        For nCount = 0 To dataS.Length - 2 Step 2
                            m_arS(nCount \ 2) = BitConverter.ToInt16(dataS, nCount)
                        Next
                    End If
                    ' Each raw read goes to CheckOnlinePlay, including the zero-length read at end
                    ' of stream.
                    CheckOnlinePlay(data, bytes)
                    If bytes = 0 Then Return
                    m_Count += bytes
                End If

            Catch ex As Exception

            Finally
                ' WaitOne may have thrown or not been reached, and releasing a mutex that is not
                ' held throws, so the release has its own Try.
                Try
                    m_iomutex.ReleaseMutex()
                Catch ex As Exception

                End Try

            End Try


        End While

    End Sub

    Public Sub CheckOnlinePlay(ByRef b() As Byte, ilength As Integer)


    End Sub

    ''' <summary>The live bytes received so far, for the player; the buffer is left empty.</summary>
    Public Function TakeOnbuffer() As Byte()
        ' The swap happens under m_obj so it cannot interleave with onlineplay's append. The
        ' caller keeps the returned array.
        SyncLock (m_obj)
            Dim b() As Byte = Onbuffer
            Onbuffer = New Byte() {}
            Return b
        End SyncLock
    End Function

    ''' <summary>
    ''' 46 is the ASCII code for '.'.
    ''' </summary>
    Private Shared Function IsDot(b As Byte) As Boolean
        Return b = 46
    End Function

    ''' <summary>
    ''' Reads raw bytes into m_ar, filling offsets 0 to 1022 first. Once m_Count reaches 1023, it
    ''' reads at most one more byte into index 1023 and then starts over from 0.
    ''' </summary>
    Public Sub Alow(ByRef stream As NetworkStream)

        Dim bGet As Boolean = False
        Dim nCount As Integer = 0
        While True
            Try
                bGet = m_iomutex.WaitOne
                If bGet Then

                    If m_Count < 1023 Then
                        bytes = stream.Read(m_ar, m_Count, 1023 - m_Count)

                    Else
                        bytes = stream.Read(m_ar, m_Count, 1024 - m_Count)
                        m_Count = 0
                    End If

                    If bytes = 0 Then Return

                    If m_bShow Then
                        ' Finds the index of the first '.' byte in the whole buffer, or -1 if
                        ' there is none.
                        nCount = Array.FindIndex(m_ar, AddressOf IsDot)
                    End If
                    m_Count += bytes
                End If

            Catch ex As Exception
                Return
            Finally
                m_iomutex.ReleaseMutex()
            End Try


        End While

    End Sub

    ''' <summary>
    ''' Opens a blocking TcpClient and picks the read loop: type 4 first, then PCM, then the raw
    ''' loop. It returns only when that loop ends, then closes the client. Only argument and socket
    ''' errors are caught here; others reach tr_Connect.
    ''' </summary>
    Public Sub Connect()

        Try

            m_client = New TcpClient(m_sServer, port)

            Dim data(1024) As Byte
            ' Get a client stream for reading and writing.

            Dim stream As NetworkStream = m_client.GetStream()
            Dim sEncoding As String = String.Empty
            ' Each connection fills its buffers from the start.
            m_Count = 0
            Dim i As Integer = 0
            m_ar = data
            Dim ns As Short = -32768
            Dim ps As Short = 32767
            If m_nType = 4 Then

                onlineplay(stream)
            Else
                If m_bPCM Then

                    pcm2(stream)
                Else
                    If m_b16 Then

                    Else
                        Alow(stream)
                    End If

                End If

            End If

            Try
                m_client.Close()
            Catch ex As Exception

            End Try

        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try
    End Sub
    ''' <summary>
    ''' Reconnect loop. Connect blocks until the stream ends. The loop then waits about two seconds
    ''' (41 × 50 ms) before trying again, checking m_bStop on every step.
    ''' </summary>
    Private Sub tr_Connect()

        Dim ncount As Integer = 0
        While Not m_bStop
            Try
                ' EnableConnection(False) and Dispose close the mutex. A fresh, unnamed one
                ' replaces it, so the "Sig" name from the constructor is not kept.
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
                For ncount = 0 To 40
                    If m_bStop Then Return
                    Thread.Sleep(50)
                Next
            Catch ex As Exception

            End Try
        End While
    End Sub

    ''' <summary>
    ''' A default property with parameters. Get reports whether the connection thread is alive. Set
    ''' True stores the mode and starts a thread if none is running. Set False does nothing while
    ''' m_bShow or m_bOnlinePlay is set; otherwise it stops the connection and waits up to a second
    ''' for the thread.
    ''' </summary>
    Default Public Property EnableConnection(ByVal bPCM As Boolean, Optional nType As Integer = 0) As Boolean
        Get
            Return m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                m_nStart = 0
                m_bStop = False
                m_bPCM = bPCM
                m_nType = nType
                If (m_trConnect Is Nothing) OrElse Not m_trConnect.IsAlive Then
                    If m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive Then
                        Try
                            m_trConnect.Join(500)
                        Catch ex As Exception

                        End Try
                        If m_trConnect.IsAlive Then Return
                    End If
                    Try
                        ' A Thread object cannot be restarted after it ends, so a new one is
                        ' created here.
                        m_trConnect = New Thread(AddressOf tr_Connect)
                        m_trConnect.IsBackground = True
                        m_trConnect.Start()
                    Catch ex As Exception
                        ' m_LogMgr is only set by the parameterised constructor.
                        m_LogMgr.Addlog(ex.Message + " in starting connection thread", EnumMdl.enmLogState.high)
                    End Try
                End If
            Else
                If m_bShow Or m_bOnlinePlay Then Return
                m_bStop = True
                Try

                    ' Closing the client makes the blocked Read fail or return 0, which ends the
                    ' read loop.
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception

                End Try

                Try
                    ' With the mutex closed, the read loops' WaitOne throws and they return.
                    m_iomutex.Close()
                Catch ex As Exception

                End Try
                If m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive Then m_trConnect.Join(1000)
            End If
        End Set
    End Property
    Private m_bOnline As Boolean
    Private m_ip As IPAddress

    ''' <summary>
    ''' Builds
    ''' StartupPath\DC\&lt;year&gt;&lt;month&gt;&lt;day&gt;\&lt;hour&gt;&lt;minute&gt;&lt;second&gt;.DC,
    ''' with each part after the year zero-padded to two digits. It creates the folders as needed
    ''' and returns an empty string on any error. Two calls within the same second give the same
    ''' path.
    ''' </summary>
    Public Function GetDCPath() As String
        Try

            Dim sPath As String = Application.StartupPath
            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\DC") Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\DC")
            End If

            Dim sDate As String = Now.Year & Now.Month.ToString("00") & Now.Day.ToString("00")

            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\DC\" + sDate) Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\DC\" + sDate)
            End If

            Dim sTime = Now.Hour.ToString("00") + Now.Minute.ToString("00") + Now.Second.ToString("00")

            Return Application.StartupPath + "\DC\" + sDate + "\" + sTime + ".DC"
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The mutex is named "Sig" plus the port, so clients using the same port on this machine share
    ''' it. The thread made here is not started; EnableConnection starts the thread that runs.
    ''' </summary>
    Public Sub New(nPort As Integer, ByRef lg As clsLogMgr, sServer As String, b16 As Boolean, Card As String, Channel As String, nChannel As Integer)
        port = nPort
        m_ar = Nothing
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trConnect.Priority = ThreadPriority.Lowest
        m_LogMgr = lg
        m_sServer = sServer
        m_iomutex = New Mutex(False, "Sig" + nPort.ToString)
        m_b16 = b16
        m_sCard = Card
        m_sChannel = Channel
        m_nch = nChannel
    End Sub
    Public Sub New()
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_iomutex = New Mutex(False)

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' Runs its body once. It asks the thread to stop and waits up to a second for it, then closes
    ''' the client and the mutex, ignoring errors from each step.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                m_bStop = True
                If m_trConnect IsNot Nothing AndAlso m_trConnect.IsAlive Then
                    Try
                        m_trConnect.Join(1000)
                    Catch ex As Exception

                    End Try


                End If
                If Not m_client Is Nothing Then
                    Try
                        m_client.Close()
                        m_client = Nothing
                    Catch ex As Exception

                    End Try

                End If

                If m_iomutex IsNot Nothing Then
                    Try
                        m_iomutex.Close()
                    Catch ex As Exception

                    End Try

                    m_iomutex = Nothing
                End If

            End If

        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
