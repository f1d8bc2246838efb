Imports System
Imports System.Threading
Imports System.IO.Ports
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports NetworkApi
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32

Imports System.Data
Imports System.Data.SqlClient


''' <summary>
''' Discovers record servers and registers them in the shared server list and the
''' OfflineRecordServers table. A background thread, started through Enable, waits for a database
''' connection and checks the local machine's registry entry. It then listens on UDP port 2001 for
''' pipe-separated announcements, and each announcement whose first field contains "NORDAREX" goes
''' to CheckRecordServer. That method either refreshes the path and IP of a server already in
''' g_NORDAREXServerList (Repeated) or inserts a new row and list entry (NotRepeated).
''' GetCheckedPath normalises paths before they are stored or compared.
''' </summary>
Public Class clsFindTHWs

    Dim m_udpFinder As UdpClient
    Dim m_bActive As Boolean = True
    Dim m_trFinder As Threading.Thread
    Private m_RecordServer As RecorderServer.CRecordServer
    Private m_NorvivexCo As CNorvivexCo

    ''' <summary>
    ''' Returns the key's default value. When the key is missing, r is Nothing and GetValue throws,
    ''' so the catch reports the problem and returns "".
    ''' </summary>
    Private Function GetNORDAREXLocalPath() As String
        Dim r As RegistryKey
        Try
            r = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\NorvivexCo\NORDAREX")
            Try
                Return CStr(r.GetValue(""))
            Finally
                If r IsNot Nothing Then r.Close()
            End Try
        Catch ex As Exception
            g_TCPServer.SendReport("NORDAREX Server  not installed on local computer correctly")
            Return ""
        End Try
    End Function


    Public Property Enable() As Boolean
        Get
            Return (m_bActive)
        End Get

        Set(ByVal Value As Boolean)
            ' A thread cannot be started twice, so a finished thread is replaced by a new one;
            ' only a never-started thread is reused.
            If Value Then
                m_bActive = True
                If Not m_trFinder.IsAlive Then
                    Try
                        If m_trFinder.ThreadState <> Threading.ThreadState.Unstarted Then
                            m_trFinder = New Threading.Thread(AddressOf tr_finder)
                        End If
                        m_trFinder.Priority = Threading.ThreadPriority.Lowest
                        m_trFinder.Start()
                    Catch ex As Exception
                    End Try

                End If

            Else
                ' Closing the socket makes a pending Receive in tr_finder throw; the loop logs
                ' that error, sleeps, sees m_bActive False and ends.
                m_bActive = False
                Try
                    If Not (m_udpFinder Is Nothing) Then
                        m_udpFinder.Close()
                        m_udpFinder = Nothing
                    End If
                Catch ex As Exception
                End Try


            End If


        End Set

    End Property


    Private Sub checkLocal()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim sName As Object
        Dim sNordarexPath As String


        Try
            sName = UCase(My.Computer.Name)
            sNordarexPath = ""
            ' The default value is a folder. Appending "." below marks its last segment as a
            ' folder for GetCheckedPath, so "D:\Rec" is stored as "D:\REC\".
            regKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\TELSACO\NORDAREX")

            sNordarexPath = CStr(regKey.GetValue(""))
            If (sNordarexPath.Length < 1) Then
                Exit Sub
            End If

            ' False from CheckRecordServer means the server was unknown and has just been
            ' registered, so only new servers are logged.
            If (CheckRecordServer(sName, sNordarexPath & ".", "127.0.0.1") = False) Then
                g_LogFile.AddLog("Founded Record Server : " & sName)
            End If

        Catch ex As Exception
        End Try

    End Sub
    Private n As Integer = 0

    Private Sub tr_finder()
        Try
            ' Receive overwrites this endpoint with the sender's address; the port given here does
            ' not filter what is received.
            Dim endPoint As New System.Net.IPEndPoint(IPAddress.Any, 2020)
            Dim feedBack As Boolean = False
            Dim buffer As Byte() = Nothing
            Dim sReceived As String = ""
            Dim arrParts As String() = Nothing

            m_RecordServer = New RecorderServer.CRecordServer
            m_NorvivexCo = New CNorvivexCo
            ' Polls about once a second until the database is reachable; nothing below runs before
            ' that.
            While (m_NorvivexCo.Connect = False)
                Thread.Sleep(250)
                Thread.Sleep(250)
                Thread.Sleep(250)
                Thread.Sleep(250)
            End While

            ' Without a network, only the local machine is checked and the thread ends without
            ' listening.
            If My.Computer.Network.IsAvailable = False Then
                g_LogFile.AddLog("NO NetWork.")
                Dim sLocal As String = UCase(My.Computer.Name())
                g_LogFile.AddLog("Computer name (local) : " & sLocal)
                If CheckRecordServer(sLocal, GetNORDAREXLocalPath(), "127.0.0.1") = False Then
                    g_LogFile.AddLog("Founded Record Server : " & sLocal)
                    Exit Sub
                End If
            Else

                checkLocal()

                Try
                    If m_udpFinder Is Nothing Then
                        m_udpFinder = New UdpClient(2001)
                    End If
                Catch ex As Exception
                End Try


                While m_bActive

                    Try
                        If m_udpFinder Is Nothing Then
                            Try
                                If m_udpFinder Is Nothing Then
                                    m_udpFinder = New UdpClient(2001)
                                End If
                            Catch ex As Exception
                            End Try

                        End If

                        buffer = m_udpFinder.Receive(endPoint)
                        sReceived = ""
                        ' Decoded with code page 1256. A packet reads name|server|path|ip, where
                        ' the ip field is optional and any "$" in it is dropped; an empty or
                        ' missing IP is later resolved from the server name.
                        sReceived = System.Text.Encoding.GetEncoding(1256).GetString(buffer)

                        If sReceived.Contains("|") Then


                            arrParts = sReceived.Split("|"c)
                            Dim sServerName As String = arrParts(1)
                            Dim sNORDAREXName As String = arrParts(0)
                            Dim sServerIP As String = ""
                            Try
                                If arrParts.Length > 3 Then
                                    sServerIP = arrParts(3).Replace("$", "")
                                End If
                            Catch ex As Exception

                            End Try

                            ' A packet with fewer than three fields throws on arrParts(2), and the
                            ' catch below logs it.
                            If sNORDAREXName.Contains("NORDAREX") Then
                                If CheckRecordServer(sServerName, arrParts(2), sServerIP) Then
                                    ' A known server is followed by a 2.5 s pause (five 500 ms
                                    ' sleeps) before the next packet is read.
                                    For iSleep As Integer = 0 To 4
                                        Thread.Sleep(500)
                                    Next
                                Else
                                    g_LogFile.AddLog("Founded Record Server : " & sServerName)
                                End If
                            End If

                        End If
                    Catch ex As Exception
                        g_LogFile.AddLog("Error in Finding RecordServers : " & ex.Message)
                        g_TCPServer.SendReport("Error in Finding RecordServers : " & ex.Message)

                    End Try
                    Thread.Sleep(100)
                End While
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in clsRecordServers.tr_finder : " & ex.Message)
        End Try
    End Sub

    Public Sub New()

        Try
            m_trFinder = New Threading.Thread(AddressOf tr_finder)
            m_trFinder.Priority = Threading.ThreadPriority.Lowest
        Catch ex As Exception
            g_LogFile.AddLog("ex in New clsFindeRecordServers : " & ex.Message)
        End Try


    End Sub

    Public Function GetCheckedPath(ByVal pPath As String) As String

        ' Returned unchanged if an error occurs before pOutPath is rebuilt.
        Dim pOutPath As String = pPath
        Try


            ' All spaces and line breaks are removed and the text is upper-cased before it is
            ' split on backslashes.
            pPath = pPath.Replace(" ", "").Replace(Chr(10), "").Replace(Chr(13), "").ToUpper

            Dim sExeName As String = ""
            Dim sSplitedPath As String() = pPath.Split("\"c)

            Try

                sExeName = sSplitedPath(sSplitedPath.Length - 1)
            Catch ex As Exception

            End Try

            ' A trailing executable name is dropped and a trailing dot is stripped, so the last
            ' segment is kept as a folder: "C:\App\Nordarex.exe" gives "C:\APP\" and "D:\Rec."
            ' gives "D:\REC\".
            If sExeName.EndsWith(".EXE") OrElse sExeName.EndsWith(".EXE.") Then
                sExeName = ""
            ElseIf sExeName.EndsWith(".") Then
                sExeName = sExeName.Remove(sExeName.Length - 1, 1)
            End If


            pOutPath = ""
            For i As Integer = 0 To sSplitedPath.Length - 2
                pOutPath = pOutPath & sSplitedPath(i) & "\"
            Next

            pOutPath = pOutPath & sExeName


            Try
                ' An empty result throws on the index, is caught and is returned empty.
                If pOutPath(pOutPath.Length - 1) = "." Then
                    pOutPath = pOutPath.Remove(pOutPath.Length - 1, 1) & "\"
                Else
                    If Not (pOutPath.Replace(" ", "").EndsWith("\")) Then
                        pOutPath = pOutPath & "\"
                    End If
                End If
            Catch ex As Exception


            End Try

        Catch ex As Exception

        End Try

        Return pOutPath
    End Function

    Private Sub Repeated(ByRef v As CNorvivexCo.CRecordServer.CValue, ByVal pNewPath As String, ByVal sNewIP As String)
        Try
            pNewPath = GetCheckedPath(pNewPath)

            ' The path comparison ignores case. On a change the stored path is written first, and
            ' iType is set to 1 only if that write succeeds.
            If (UCase(v.strPath) <> UCase(pNewPath)) Then
                If (m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", v.nServerID, "NORDAREXPath", pNewPath)) Then
                    v.strPath = pNewPath
                    m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", v.nServerID, "iType", "1")
                End If
            End If

            ' The IP is compared without case, and the in-memory entry is updated whatever
            ' SetValue returns.
            If UCase(v.strServerIP) <> UCase(sNewIP) Then
                m_NorvivexCo.SetValue("OfflineRecordServers", "ServerID", v.nServerID, "ServerIP", sNewIP)
                v.strServerIP = sNewIP
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in Repeated : " & ex.Message)

        End Try
    End Sub

    Private Sub NotRepeated(ByRef v As CNorvivexCo.CRecordServer.CValue)
        Try
            ' A server that the data layer reports as already present is neither added nor listed.
            If m_NorvivexCo.CheckRealExistance(v) Then
                Exit Sub


            End If

            ' Both branches insert a row and then poll ServerID every 500 ms, with no limit, until
            ' it is non-zero. The entry joins g_NORDAREXServerList, under g_mutexRecordServerList,
            ' only once it has an ID. The name is wrapped in single quotes, with inner quotes
            ' doubled, for the SQL literal.
            If m_RecordServer.ConnectToRecordServer(v.strServerName, v.strUserName, v.strPassword) Then
                v.nIsActive = TRecordServerIsActiveInfo.BeforeProcess
                v.iType = TRecorderServerType.NORDAREX
                v.iConnectionType = TConnectionType.byDefault
                If m_NorvivexCo.AddRowInRecordServer(v) Then
                    Do
1:                      v.nServerID = m_NorvivexCo.GetValue("OfflineRecordServers", "ServerName", "'" & Replace(v.strServerName, "'", "''") & "'", "ServerID")
                        If (v.nServerID <> 0) AndAlso (v.nServerID <> 0) Then
                            g_mutexRecordServerList.WaitOne()
                            g_NORDAREXServerList.Add(v)
                            g_mutexRecordServerList.ReleaseMutex()
2:                          Exit Do
                        Else
                            Thread.Sleep(500)
                        End If

                    Loop

                End If

                ' The connection opened above is closed whether or not the row was added.
                m_RecordServer.DisconnectFromRecordServer()
            Else
                ' When the connection fails, iConnectionType is left unset, and CheckNORDAREXCards
                ' runs once the entry is listed.
                v.iType = TRecorderServerType.NORDAREX
                v.nIsActive = TRecordServerIsActiveInfo.BeforeProcess
                If m_NorvivexCo.AddRowInRecordServer(v) Then
                    Do
3:                      v.nServerID = m_NorvivexCo.GetValue("OfflineRecordServers", "ServerName", "'" & Replace(v.strServerName, "'", "''") & "'", "ServerID")
                        If (v.nServerID <> 0) AndAlso (v.nServerID <> 0) Then
                            g_mutexRecordServerList.WaitOne()
                            g_NORDAREXServerList.Add(v)
                            g_mutexRecordServerList.ReleaseMutex()
                            m_NorvivexCo.CheckNORDAREXCards(v)

                            Exit Do
                        Else
                            Thread.Sleep(500)
                        End If

                    Loop

                End If
            End If
        Catch ex As Exception
            g_LogFile.AddLog("ex in NoRepeated : " & ex.Message)
        End Try
    End Sub

    Private Function GetIpByName(ByVal sServer As String) As String
        Dim strOutPut As Object = ""

        Try

            ' The local machine, or any name when no network is available, maps to loopback.
            ' Otherwise the first DNS address is used, and "" is returned on failure.
            If (Not (My.Computer.Network.IsAvailable)) OrElse (UCase(sServer) = UCase(My.Computer.Name)) Then
                Return "127.0.0.1"
            End If


            Return System.Net.Dns.GetHostEntry(sServer).AddressList(0).ToString

        Catch ex As Exception
            Return ""
        End Try


    End Function

    Private Function CheckRecordServer(ByVal strRecordServerName As String, ByVal sPath As String, ByVal sIP As String) As Boolean
        Try
            Dim vServer As CNorvivexCo.CRecordServer.CValue

            ' An IP shorter than three characters, such as "" from a packet without an ip field,
            ' is replaced by a DNS lookup.
            If (sIP.Length < 3) Then
                sIP = GetIpByName(strRecordServerName)
            End If

            ' Names are matched exactly and with case; a match only refreshes the path and IP and
            ' returns True.
            SyncLock g_NORDAREXServerList

                For i As Integer = 0 To g_NORDAREXServerList.Count - 1

                    If g_NORDAREXServerList.Item(i).strServerName = strRecordServerName Then
                        Repeated(g_NORDAREXServerList.Item(i), sPath, sIP)
                        Return True
                    End If

                Next i

            End SyncLock

            ' A new server gets default credentials and an offline process share of 100 before
            ' NotRepeated adds it.
            vServer = New CNorvivexCo.CRecordServer.CValue
            vServer.strServerName = strRecordServerName
            vServer.strUserName = "Administrator"
            vServer.strPassword = "1"
            vServer.strServerIP = sIP
            If vServer.strServerIP.Length < 3 Then vServer.strServerIP = GetIpByName(strRecordServerName)

            sPath = sPath.Replace(vbCr, "").Replace(vbLf, "")


            vServer.strPath = GetCheckedPath(sPath)
            vServer.nOfflineProcessShare = 100
            NotRepeated(vServer)

            Return False
        Catch ex As Exception
            g_LogFile.AddLog("ex in CheckRecordServer : " & ex.Message)
            ' An error returns True, which callers treat like a known server, so nothing is logged
            ' as found.
            Return True

        End Try
    End Function


End Class
