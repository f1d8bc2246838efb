' Keeps a keyed set of recorder-server clients and the UDP finder that feeds it. Servers are
' admitted through AddIp, which first checks for duplicates (LOCALHOST and the machine name count
' as the same server) and then checks the server's IsActive value in OfflineRecordServers.
' Connect, DisConnect and the bulk methods work by switching each client's connection, message and
' command flags. A 15-second timer removes clients that have failed more than ten times. Most
' collection work takes the shared m_obj lock, and most errors are swallowed, with a fallback
' value returned instead.
Imports System.Text
Imports System.Net.Sockets
Imports System.Net
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports System.Threading
''' <summary>
''' Clients are keyed by the string each one returns for item(False), except for the LOCALHOST case
''' handled in GetKeyForItem.
''' </summary>
Public Class clsRecordsServersMgr
    Inherits KeyedCollection(Of String, clsRecordsServerClient)

    Private m_l As clsLogManager
    ''' <summary>
    ''' Lock object shared by every method that walks or changes the collection. SyncLock is
    ''' reentrant on the same thread, so ConnectAll can call Connect while it holds this lock.
    ''' </summary>
    Private m_obj As New Object
    Private m_CheckDiedServer As System.Threading.Timer

    ''' <summary>
    ''' Scratch list the dead-server timer uses so that removal happens after the For Each, not
    ''' while it is enumerating the collection.
    ''' </summary>
    Private m_diedArray As New ArrayList
    Private m_rcFinder As clsUDPFinder
    Private m_sc As New clsSQLConnection
    Private m_con As SqlConnection
    Private m_cmd As New SqlCommand
    ''' <summary>
    ''' The key is fixed when the item is added. With the network down, a LOCALHOST client is stored
    ''' under the upper-cased machine name, which is why lookups elsewhere try both names.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As clsRecordsServerClient) As String
        If My.Computer.Network.IsAvailable = False And item(False) = "LOCALHOST" Then
            Return UCase(My.Computer.Name)
        Else
            Return item(False)
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing for a missing key instead of throwing, so callers inside the class that
    ''' write Me(name) can test for Nothing.
    ''' </summary>
    Default Public ReadOnly Property Client(ByVal s As String) As clsRecordsServerClient
        Get
            Try
                Return Me.Item(s)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

    End Property
    ''' <summary>
    ''' A missing server gives the string "-1" rather than an exception. nReceivedBytes below does
    ''' the same.
    ''' </summary>
    Public ReadOnly Property nSentBytes(ByVal s As String) As String
        Get
            Try
                Return Me.Item(s).nSentBytes.ToString
            Catch ex As Exception
                Return "-1"
            End Try
        End Get
    End Property
    Public ReadOnly Property nReceivedBytes(ByVal sServer As String) As String
        Get
            Try
                Return Me.Item(sServer).nReceivedBytes.ToString
            Catch ex As Exception
                Return "-1"
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Passes straight through to the finder, so turning this off stops discovery but leaves
    ''' existing clients untouched.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return m_rcFinder.Enable
        End Get
        Set(ByVal value As Boolean)
            m_rcFinder.Enable = value
        End Set
    End Property
    ''' <summary>
    ''' Builds one line per client from its display name (item(True)), its elapsed time and its
    ''' state. FaildCount 0 shows Connected, and FaildCount 3 shows "Connecting (3)".
    ''' </summary>
    Public Function AllTimes() As String
        Dim i As Integer
        Dim s As String = ""
        g_main.m_dbglg.Addlog("clsRecordsServerClient: AllTimes")
        SyncLock m_obj
            Try
                For i = 0 To Me.Count - 1
                    ' Each line ends in LF followed by CR (Chr(10) then Chr(13)). An exception
                    ' ends the loop and returns the lines built so far.
                    s = s & " " & Me.Item(i)(True) & " : " & Me.Item(i).TimeElapsed & "," &
                        IIf(Me.Item(i).FaildCount = 0, " Connected ", " Connecting (" & Me.Item(i).FaildCount.ToString & ")") &
                     Chr(10) & Chr(13)
                Next
            Catch ex As Exception

            End Try
        End SyncLock
        Return s
    End Function
    ''' <summary>
    ''' Sends SETTIME with the caller's time text to every client under the lock.
    ''' </summary>
    Public Sub SyncAll(ByVal sTime As String)
        'SETTIME(09/09/1389 17:26)
        Dim i As Integer
        g_main.m_dbglg.Addlog("clsRecordsServerClient: SyncAll")
        SyncLock m_obj
            Try
                For i = 0 To Me.Count - 1
                    ' NORDAREX recorders never get the time command. An exception from one server is
                    ' skipped, so later servers are still synced.
                    Try
                        If Me.Item(i).m_Type <> enmRecorderType.NORDAREX Then
                            Me.Item(i).SendCommand("SETTIME(" & sTime & ")")
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Looks up the IsActive column for one server through the shared m_con and m_cmd. Stored
    ''' values 0, 1, 3 and 4 map to named states; NULL, any other value (5, for example) and any
    ''' exception give UnKnown.
    ''' </summary>
    Private Function GetIsActive(sServer As String) As enmIsActive
        Try
            g_main.m_dbglg.Addlog("clsRecordsServerClient: GetIsActive")
            m_con = m_sc.ConnectToDB(m_con, "NorvivexCo")
            m_cmd.Connection = m_con

            m_cmd.CommandText = "Select IsActive from OfflineRecordServers Where ServerName = @ServerName "
            m_cmd.Parameters.Clear()
            m_cmd.Parameters.AddWithValue("@ServerName", If(sServer, ""))
            Dim o As Object = m_cmd.ExecuteScalar
            ' No matching row leaves this branch empty, so control falls to the final Return.
            If o Is Nothing Then

            Else
                If IsDBNull(o) Then
                    Return enmIsActive.UnKnown
                Else
                    Select Case CInt(o)
                        Case 0
                            Return enmIsActive.NotConnected
                        Case 1
                            Return enmIsActive.Active
                        Case 3
                            Return enmIsActive.NotDeleted
                        Case 4
                            Return enmIsActive.Registered
                        Case Else
                            Return enmIsActive.UnKnown
                    End Select
                End If
            End If
        Catch ex As Exception
            Return enmIsActive.UnKnown
        End Try
        ' Reached only when no row matched. It returns the function's own unassigned value, which
        ' is the enum's zero value.
        Return GetIsActive
    End Function
    ''' <summary>
    ''' Returns the existing client with bAdded False for a duplicate, Nothing with bAdded False
    ''' when the database refuses the server, or the new client with bAdded True.
    ''' </summary>
    Public Function AddIp(ByVal ip As System.Net.IPAddress, ByRef bAdded As Boolean, ByVal sServer As String, ByVal nType As enmRecorderType) As clsRecordsServerClient
        Try

            ' Treats LOCALHOST and the upper-cased machine name as the same server, in both
            ' directions, because either may be the stored key.
            If IsContainIP(sServer) OrElse (sServer = "LOCALHOST" AndAlso IsContainIP(UCase(My.Computer.Name))) OrElse (IsContainIP("LOCALHOST") AndAlso sServer = UCase(My.Computer.Name)) Then

                g_main.m_dbglg.Addlog("clsRecordsServerClient: AddIp")
                bAdded = False
                ' Each lookup returns Nothing on a miss, so the alias names are tried one after
                ' another.
                Dim rcOld As clsRecordsServerClient = Me(sServer)
                If rcOld Is Nothing AndAlso sServer = "LOCALHOST" Then rcOld = Me(UCase(My.Computer.Name))
                If rcOld Is Nothing AndAlso sServer = UCase(My.Computer.Name) Then rcOld = Me("LOCALHOST")
                Return rcOld
            Else
                Dim iAtive As enmIsActive = GetIsActive(sServer)
                ' Only these three states block the add. A server whose IsActive is 5 maps to
                ' UnKnown and is refused here.
                If iAtive = enmIsActive.Disable Or iAtive = enmIsActive.UnKnown Or iAtive = enmIsActive.Registered Then
                    bAdded = False
                    Return Nothing
                End If
                Dim rc As New clsRecordsServerClient(m_l, sServer, nType)
                bAdded = False
                ' The duplicate check above is outside this lock. If another thread adds the same
                ' key first, Add throws and the result is Nothing with bAdded False.
                SyncLock m_obj
                    Try
                        Me.Add(rc)
                        bAdded = True
                    Catch ex As Exception
                        bAdded = False
                    End Try
                End SyncLock
                If bAdded Then Return rc
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' An exception (a Nothing key, for example) counts as already present, so AddIp will not try
    ''' to add that server.
    ''' </summary>
    Public Function IsContainIP(ByVal s As String) As Boolean
        SyncLock m_obj
            Try
                Return Me.Contains(s)
            Catch ex As Exception
                Return True
            End Try
        End SyncLock
    End Function
    ''' <summary>
    ''' Reports True even when the server was not present. It disconnects the client before removing
    ''' it.
    ''' </summary>
    Public Function Kill(ByVal sServer As String) As Boolean

        SyncLock m_obj
            Try
                If Me.Contains(sServer) Then
                    DisConnect(sServer)
                    Me.Remove(sServer)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End SyncLock

    End Function
    ''' <summary>
    ''' Checks membership by the client object itself, then disconnects and removes it by its
    ''' item(False) name. The implicit return type is Object.
    ''' </summary>
    Public Function Kill(ByRef rc As clsRecordsServerClient)

        SyncLock m_obj
            Try
                If Me.Contains(rc) Then
                    DisConnect(rc(False))
                    Me.Remove(rc(False))
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End SyncLock

    End Function
    ''' <summary>
    ''' Returns "" on success or the exception message on failure. A server that is not found gives
    ''' a Nothing client, and the resulting null-reference message is what GetRecordsServers treats
    ''' as failure.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String
        Try
            g_main.m_dbglg.Addlog("AddIp: Connect")
            SyncLock m_obj
                ' LOCALHOST is looked up under the machine name when it is not keyed as LOCALHOST.
                If sServer = "LOCALHOST" AndAlso Not Me.Contains(sServer) Then sServer = UCase(My.Computer.Name)

                Me(sServer).EnableConnection = True
                Me(sServer).EnableMsg = True
                Me(sServer).EnableCommands = True
            End SyncLock
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Clears all three flags and then sets them again. It takes no lock of its own apart from the
    ''' one inside Connect.
    ''' </summary>
    Public Sub Reconnect(ByVal sServer As String)
        Try
            g_main.m_dbglg.Addlog("Reconnect")
            DisConnect(sServer)
            Connect(sServer)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the same three flags that Connect sets. A missing server is ignored silently.
    ''' </summary>
    Public Sub DisConnect(ByVal sServer As String)
        Try

            g_main.m_dbglg.Addlog("DisConnect")
            Me(sServer).EnableConnection = False
            Me(sServer).EnableMsg = False
            Me(sServer).EnableCommands = False

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Forwards the command to the named client. An unknown server or a send error is swallowed.
    ''' </summary>
    Public Sub SendCommand(ByVal sServer As String, ByVal sCommand As String)
        Try

            g_main.m_dbglg.Addlog("SendCommand")
            Me(sServer).SendCommand(sCommand)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' DisConnect catches its own errors, so only a failure while reading a key stops this loop
    ''' early.
    ''' </summary>
    Public Sub DisConnectAll()
        Dim i As Integer
        SyncLock m_obj
            Try
                g_main.m_dbglg.Addlog("DisConnectAll")
                For i = 0 To Me.Count - 1
                    DisConnect(Me.Item(i)(False))
                Next
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Connect catches its own errors, so one unreachable server does not stop the remaining
    ''' servers from being tried.
    ''' </summary>
    Public Sub ConnectAll()
        Dim i As Integer
        g_main.m_dbglg.Addlog("ConnectAll")
        SyncLock m_obj
            Try
                For i = 0 To Me.Count - 1
                    Connect(Me.Item(i)(False))
                Next
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Timer callback that runs on a thread-pool thread. It disconnects and removes every client
    ''' whose FaildCount exceeds 10, so eleven failures are needed.
    ''' </summary>
    Private Sub timer_CheckDiedTime(ByVal state As Object)

        g_main.m_dbglg.Addlog("timer_CheckDiedTime")
        Dim rc As clsRecordsServerClient
        Dim i As Integer
        SyncLock m_obj
            Try
                For Each rc In Me
                    If rc Is Nothing OrElse rc.FaildCount > 10 Then
                        DisConnect(GetKeyForItem(rc))
                        m_diedArray.Add(GetKeyForItem(rc))
                    End If
                Next
                ' Removal happens here because changing the collection inside the For Each above
                ' would break its enumerator.
                For i = 0 To m_diedArray.Count - 1
                    If Me.Contains(CStr(m_diedArray(i))) Then
                        Me.Remove(CStr(m_diedArray(i)))
                    End If
                Next
                ' If an exception skips this line, the names stay in the list, and the next tick
                ' removes them if they are still present.
                m_diedArray.Clear()
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub
    Public Sub New(ByRef LogMgr As clsLogManager)
        m_l = LogMgr
        ' First check runs 15 seconds after construction and then every 15 seconds.
        m_CheckDiedServer = New System.Threading.Timer(New TimerCallback(AddressOf timer_CheckDiedTime), Nothing, 15000, 15000)
        ' The finder starts its thread inside its constructor, so discovery begins as soon as this
        ' manager exists.
        m_rcFinder = New clsUDPFinder(Me)
        m_sc = New clsSQLConnection
    End Sub

End Class
Partial Public Class clsUDPFinder
    ''' <summary>
    ''' Socket closed by Enable(False).
    ''' </summary>
    Private m_udpFinder As UdpClient
    Private m_mgr As clsRecordsServersMgr
    ''' <summary>
    ''' Starts True, which matches the thread started in the constructor.
    ''' </summary>
    Private m_bActive As Boolean = True
    Private m_trFinder As Thread
    Private m_timer As Threading.Timer
    Private m_iPort As Integer
    Private Sub AddServer(ByRef cmd As SqlCommand, ByVal pc As String)

    End Sub

    ''' <summary>
    ''' Writes two rows with the same parameters and timestamp, first with bFirst = 1 and then with
    ''' bFirst = 0. Both inserts reuse the single set of parameters added once.
    ''' </summary>
    Private Sub AddLog(ByRef cmd As SqlCommand, ByVal ip As String, ByVal pc As String, ByVal port As String, ByVal prj As String)

        ' Date and time parts are not zero-padded. For example, 09:05:03 is written as 9:5:3, and
        ' month 3 day 7 ends in /3/7.
        Dim sDate As String = Now.Year & "/" & Now.Month & "/" & Now.Day.ToString
        Dim sTime As String = Now.Hour & ":" & Now.Minute & ":" & Now.Second
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@pc", If(pc, ""))
        cmd.Parameters.AddWithValue("@ip", If(ip, ""))
        cmd.Parameters.AddWithValue("@prj", If(prj, ""))
        cmd.Parameters.AddWithValue("@port", port)
        cmd.CommandText = "INSERT INTO [tblCZ_Progs]([chDate], [chTime], [bFirst], [chPCName], [chIP], [chProgram], [iPort])VALUES('" &
            sDate & "', '" & sTime & "', 1, @pc, @ip, @prj , @port)"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO [tblCZ_Progs]([chDate], [chTime], [bFirst], [chPCName], [chIP], [chProgram], [iPort])VALUES('" &
            sDate & "', '" & sTime & "', 0, @pc, @ip, @prj , @port)"
        cmd.ExecuteNonQuery()
        g_main.m_dbglg.Addlog("clsUDPFinder: Addlog")
    End Sub
    ''' <summary>
    ''' Updates only the date and time of the row with the given iId. The integer id is written into
    ''' the SQL text directly.
    ''' </summary>
    Private Sub updateLog(ByRef cmd As SqlCommand, ByVal iId As Integer)

        Dim sDate As String = Now.Year & "/" & Now.Month & "/" & Now.Day.ToString
        Dim sTime As String = Now.Hour & ":" & Now.Minute & ":" & Now.Second
        cmd.CommandText = "Update [tblCZ_Progs] Set [chDate] = '" &
            sDate & "', [chTime] = '" & sTime & "' where iId = " & iId
        cmd.ExecuteNonQuery()
        g_main.m_dbglg.Addlog("clsUDPFinder: updateLog")
    End Sub
    Private Sub CheckLog(ByVal ip As String, ByVal pc As String, ByVal port As String, ByVal prj As String)

    End Sub
    ''' <summary>
    ''' Reads the upper-cased PC name from a datagram of the form prefix:name and reports whether
    ''' one was found. Anything shorter than 3 bytes is rejected at once.
    ''' </summary>
    Private Function Decode(ByRef b() As Byte, ByRef sPCName As String) As Boolean
        g_main.m_dbglg.Addlog("clsUDPFinder: Decode")
        If b Is Nothing OrElse b.Length < 3 Then
            Return False
        End If
        Dim s() As String = Nothing
        ' Bytes are decoded with Windows code page 1256.
        Dim sRec As String = Text.Encoding.GetEncoding(1256).GetString(b)
        If sRec.Contains(":") Then
            ' Splits at the first colon only, so later colons stay in the name. Empty parts are
            ' dropped, which means ":abc" and "abc:" give one part and fail.
            s = sRec.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)
            If s.Length = 2 Then
                ' Dots are removed, so "rec:my.pc" yields "MYPC".
                s(1) = s(1).Replace(".", "")
                sPCName = UCase(s(1))
                Return True
            End If
        End If
        Return False
    End Function
    Public Property Enable() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal value As Boolean)
            g_main.m_dbglg.Addlog("clsUDPFinder: Enable")
            If value Then
                m_bActive = True
                ' A thread that has finished cannot be restarted, so a new one is created when the
                ' Stopped bit is set. Calling Start on a live thread that is not Running throws,
                ' and the exception is swallowed.
                If Not m_trFinder.ThreadState = ThreadState.Running Then
                    Try
                        If (m_trFinder.ThreadState And ThreadState.Stopped) <> 0 Then m_trFinder = New Thread(AddressOf Me.tr_finder)
                        m_trFinder.Start()
                    Catch ex As Exception

                    End Try
                End If
            Else
                m_bActive = False
                Try
                    ' Closing the socket ends any receive blocked on it. Join then waits at most
                    ' one second for the thread to finish.
                    If m_udpFinder IsNot Nothing Then

                        m_udpFinder.Close()

                    End If
                    If m_trFinder IsNot Nothing Then
                        m_trFinder.Join(1000)
                    End If


                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads servers whose isActive is 1 or 5 and registers each one as a NORDAREX recorder. A
    ''' server that is newly added but fails to connect is killed again at once.
    ''' </summary>
    Private Sub GetRecordsServers()
        Dim Connection As SqlConnection = Nothing
        Try
            g_main.m_dbglg.Addlog("GetRecordsServers")

            Dim sc As New clsSQLConnection
            Connection = sc.ConnectToDB(Connection, "NorvivexCo")
            Dim cmd As New SqlCommand("select * from OfflineRecordServers where isActive = 1 or isActive = 5  ", Connection)
            ' CloseConnection ties the connection to the reader. The second Try below closes the
            ' connection in any case, even after a failure.
            Dim rp As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Dim rc As clsRecordsServerClient = Nothing
            Dim sServerName As String
            Dim Ty As enmRecorderType = enmRecorderType.TVS
            If rp.HasRows Then
                Dim bAdded As Boolean = False
                Do While rp.Read
                    sServerName = UCase(rp("ServerName"))
                    ' Every server read here is added as NORDAREX, replacing the TVS default.
                    Ty = enmRecorderType.NORDAREX
                    ' Rows with isActive 5 are refused inside AddIp, because GetIsActive maps 5 to
                    ' UnKnown. Servers that already exist return bAdded False and are left as they
                    ' are.
                    rc = m_mgr.AddIp(Nothing, bAdded, sServerName, Ty)
                    If bAdded Then

                        If rc IsNot Nothing Then
                            ' A non-empty string from Connect is an error message.
                            If m_mgr.Connect(sServerName).Length > 0 Then
                                m_mgr.Kill(sServerName)
                            End If

                        End If
                    End If
                Loop

            End If
        Catch ex As Exception
        End Try
        Try
            If Not Connection Is Nothing Then
                Connection.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the manager and starts the finder thread at once, without waiting for Enable.
    ''' </summary>
    Public Sub New(ByRef mgr As clsRecordsServersMgr)
        m_mgr = mgr
        m_trFinder = New Thread(AddressOf Me.tr_finder)
        m_trFinder.Start()
    End Sub

End Class
