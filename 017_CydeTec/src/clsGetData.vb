Imports System.Net.Sockets
Public Class clsGetData
    Public m_ip As System.Net.IPAddress = Nothing
    Private m_Udp As TUDPClient
    Private m_obj As New Object
    Private ascALawData As New AsyncCallback(AddressOf CallBackALowGetData)
    Private ascmuLawData As New AsyncCallback(AddressOf CallBackmuLowGetData)
    Private ascNoneData As New AsyncCallback(AddressOf CallBackNoneGetdata)
    Private ep As Net.IPEndPoint
    Dim m_rcvData As Byte() = Nothing
    Public Sigbuffer() As Byte
    Public Onbuffer() As Byte
    Dim m_port As Integer
    Public m_buffobj As New Object
    Dim m_bOnline As Boolean = False
    Dim m_enmDecoders As enmVoicedecoders = enmVoicedecoders.None
    Public m_evt As New Threading.AutoResetEvent(False)
    Public Sub StopData()
        Try
            m_evt.Set()
            m_bOnline = False
            If m_Udp.m_Udp.Client.Connected Then m_Udp.m_Udp.Client.Shutdown(System.Net.Sockets.SocketShutdown.Both)
            m_Udp.m_Udp.Close()
            m_Udp.m_Udp = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CallBackALowGetData(ByVal ar As IAsyncResult)
        Try
            m_rcvData = m_Udp.m_Udp.EndReceive(ar, ep)
            If Not Object.Equals(ep.Address, m_ip) Then GoTo L1
            SyncLock m_buffobj
                Try
                    If m_bOnline = True Then
                        Dim dist(m_rcvData.Length * 2 - 1) As Byte
                        g711audio.ALawDecoder.ALawDecode(m_rcvData, dist)
                        If Onbuffer Is Nothing Then
                            Onbuffer = dist
                        Else
                            Dim nOldLength = Onbuffer.Length
                            ReDim Preserve Onbuffer(Onbuffer.Length + dist.Length - 1)
                            Array.ConstrainedCopy(dist, 0, Onbuffer, nOldLength, dist.Length)
                            If Onbuffer.Length > 24000 Then
                                m_evt.Set()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        Catch ex As Exception
        End Try
L1:
        Try

            If m_bOnline Then m_Udp.m_Udp.BeginReceive(ascALawData, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CallBackmuLowGetData(ByVal ar As IAsyncResult)
        Try
            m_rcvData = m_Udp.m_Udp.EndReceive(ar, ep)
            If Not Object.Equals(ep.Address, m_ip) Then GoTo L1
            SyncLock m_buffobj
                Try
                    If m_bOnline = True Then
                        Dim dist(m_rcvData.Length * 2 - 1) As Byte
                        g711audio.MuLawDecoder.MuLawDecode(m_rcvData, dist)
                        If Onbuffer Is Nothing Then
                            Onbuffer = dist
                        Else
                            Dim nOldLength = Onbuffer.Length
                            ReDim Preserve Onbuffer(Onbuffer.Length + dist.Length - 1)
                            Array.ConstrainedCopy(dist, 0, Onbuffer, nOldLength, dist.Length)
                            If Onbuffer.Length > 24000 Then
                                m_evt.Set()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        Catch ex As Exception
        End Try
L1:
        Try

            If m_bOnline Then m_Udp.m_Udp.BeginReceive(ascmuLawData, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CallBackNoneGetdata(ByVal ar As IAsyncResult)
        Try
            m_rcvData = m_Udp.m_Udp.EndReceive(ar, ep)
            If Not Object.Equals(ep.Address, m_ip) Then GoTo L1
            SyncLock m_buffobj
                Try
                    If m_bOnline = True Then
                        If Onbuffer Is Nothing Then
                            Onbuffer = m_rcvData
                        Else
                            Dim nOldLength = Onbuffer.Length
                            ReDim Preserve Onbuffer(Onbuffer.Length + m_rcvData.Length - 1)
                            Array.ConstrainedCopy(m_rcvData, 0, Onbuffer, nOldLength, m_rcvData.Length)
                            If Onbuffer.Length > 24000 Then
                                m_evt.Set()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        Catch ex As Exception
        End Try
L1:
        Try

            If m_bOnline Then m_Udp.m_Udp.BeginReceive(ascNoneData, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    Public Function StartGetData(ByVal iport As Integer, ByVal ip As System.Net.IPAddress, Optional ByVal bOnline As Boolean = False) As Boolean
        SyncLock Me.m_obj
            Try
                m_ip = ip
                If bOnline Then m_bOnline = bOnline

                ''If interface is changed change UDP connection
                If m_Udp.m_Udp IsNot Nothing AndAlso m_Udp.m_iPort <> iport Then
                    Try

                        If m_Udp.m_Udp.Client.Connected Then m_Udp.m_Udp.Client.Shutdown(System.Net.Sockets.SocketShutdown.Both)
                        m_Udp.m_Udp.Close()
                        m_Udp.m_Udp = Nothing
                    Catch ex As Exception
                    End Try
                End If
                m_Udp.m_iPort = iport
                If m_Udp.m_Udp Is Nothing Then
                    m_Udp.m_Udp = New System.Net.Sockets.UdpClient(iport)
                    Select Case Me.m_enmDecoders
                        Case enmVoicedecoders.ALow
                            m_Udp.m_Udp.BeginReceive(ascALawData, Nothing)
                        Case enmVoicedecoders.muLaw
                            m_Udp.m_Udp.BeginReceive(ascmuLawData, Nothing)
                        Case enmVoicedecoders.None
                            m_Udp.m_Udp.BeginReceive(ascNoneData, Nothing)
                    End Select
                End If
            Catch ex As Exception
                EnumMdl.ShowError(ex.Message, "UDP GetData", EnumMdl.enmLogState.Mediume)
            End Try
        End SyncLock
    End Function

    Public Function StopGetData(ByVal ip As Integer) As Boolean
        m_evt.Set()
    End Function
    Public Sub New(ByVal decoder As enmVoicedecoders)
        m_enmDecoders = decoder
    End Sub
End Class
