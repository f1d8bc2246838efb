' Collects telephony channel events from any thread and turns them into small per-channel
' notification windows, stacked upward from the bottom right of the screen and kept as the items
' of this collection. GiveMassage filters each message by user access and settings, queues it
' under m_mutexMsg and sets m_mEvt. One STA worker, started by Enable, runs tr_MsgManager: it
' waits, takes one message at a time and routes it by MsgType to a handler that finds, creates,
' updates, hides or repositions a window. Windows are matched by server plus a "Card: x Channel:
' y" name. Screen slots are tracked through each window's m_iRank and the shared counter
' m_iNextRank; create, show, close and destroy paths adjust these before RefreshAll recomputes
' positions.
Imports System.Threading
Imports System.Net

Public Class clsMainManager : Inherits ObjectModel.Collection(Of frmIconwindow)

    ''' <summary>
    ''' The single worker that runs tr_MsgManager. The constructor marks it STA, and Enable starts
    ''' it the first time it is set to True, because a Thread object can be started only once.
    ''' </summary>
    Private m_trMsg As New Thread(AddressOf tr_MsgManager)
    ''' <summary>
    ''' Signalled whenever the queue gains a message. The worker resets it only while it holds
    ''' m_mutexMsg and sees an empty queue, so a Set from GiveMassage cannot be lost between that
    ''' check and the wait.
    ''' </summary>
    Public m_mEvt As New ManualResetEvent(False)
    ''' <summary>
    ''' The main window's message timer, taken in the constructor. tr_MsgManager sets its Tag to "1"
    ''' and disables it while the loop runs, then clears the Tag and enables it again when the loop
    ''' ends.
    ''' </summary>
    Public timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Guards the queue-empty test together with the event Set and Reset, so producer and worker
    ''' always see the queue and the event in step.
    ''' </summary>
    Private m_mutexMsg As New Threading.Mutex
    ''' <summary>
    ''' Pending clsRecMessage items. The constructor replaces this with a synchronized wrapper, so
    ''' single Enqueue and Dequeue calls are locked internally even outside the mutex.
    ''' </summary>
    Private m_qRecMessages As New Queue
    ''' <summary>
    ''' Icon window size: 130 by 232 from the constructor, later replaced from the settings by
    ''' frmIconWindowSizeChanged, which applies it to every window.
    ''' </summary>
    Private m_ifrmIconWindowwidth As Integer
    Private m_ifrmIconWindowheigth As Integer
    ''' <summary>
    ''' Light and dark panel colour pairs for caller-ID, dialled and scheduling windows. These are
    ''' Shared, so every instance sees the values the latest constructor assigned. SyncAllAlarm
    ''' alternates alarmed windows between the light and dark colour of their pair.
    ''' </summary>
    Public Shared m_clCIDBackColor As Color
    Public Shared m_clDIALBackColor As Color
    Public Shared m_clDarkCIDBackColor As Color
    Public Shared m_clDarkDIALBackColor As Color
    Public Shared m_clSchBackColor As Color
    Public Shared m_clDarkSchBackColor As Color
    ''' <summary>
    ''' Phase of the alarm blink, choosing which colour of each pair SyncAllAlarm paints next. It
    ''' flips only after a pass that found at least one alarmed window.
    ''' </summary>
    Private m_bInAlarmedColor As Boolean
    ''' <summary>
    ''' Derived in the constructor from the screen height. The layout code puts m_iNumIcon + 1
    ''' windows in a column before the next slot moves one window width to the left.
    ''' </summary>
    Private m_iNumIcon As Integer
    ''' <summary>
    ''' Work-area size, read once in the constructor. Every placement measures from its bottom right
    ''' corner.
    ''' </summary>
    Private m_iscreenHeight As Long
    Private m_iscreenwidth As Long
    ''' <summary>
    ''' Checked together with g_Status.ExitAll at each turn of the worker loop; either flag ends
    ''' tr_MsgManager.
    ''' </summary>
    Private m_bStop As Boolean
    Private m_LogMgr As clsLogMgr

    ''' <summary>
    ''' Connection and command reused by GetChannelName for every lookup. m_sql hands back the
    ''' connection to use, and the command's parameters are cleared before each query.
    ''' </summary>
    Dim m_con As SqlClient.SqlConnection
    Dim m_sql As clsSQLConnection
    Dim m_com As SqlClient.SqlCommand

    ''' <summary>
    ''' Declared WithEvents so that assigning a new form, including through the lazy properties
    ''' below, rewires the OnOk and OnSet handlers at the end of the class to that instance.
    ''' </summary>
    Private WithEvents m_AddToCartables As frmFAddToCartable
    Private WithEvents m_SetDTMFCode As frmSetDTMF

    Private WithEvents m_Player As frmPlayer

    ''' <summary>
    ''' m_iNextID numbers windows as they are created. m_iNextRank is the next free screen slot: it
    ''' starts at 1 for the bottom slot of the first column, and every path that lowers it floors it
    ''' at 1.
    ''' </summary>
    Private m_iNextID As Long
    Private m_iNextRank As Long

    ''' <summary>
    ''' Hands out one shared form and builds a new one when none exists or the previous one was
    ''' disposed, so callers never receive a disposed form. PlayerForm and SetDTMFCodeForm follow
    ''' the same pattern.
    ''' </summary>
    Public Property AddToCartableForm() As frmFAddToCartable
        Get
            If m_AddToCartables Is Nothing OrElse m_AddToCartables.IsDisposed Then
                m_AddToCartables = New frmFAddToCartable(True)
            End If
            Return m_AddToCartables
        End Get
        Set(ByVal value As frmFAddToCartable)
            m_AddToCartables = value
        End Set
    End Property

    Public Property PlayerForm() As frmPlayer
        Get
            If m_Player Is Nothing OrElse m_Player.IsDisposed Then
                m_Player = New frmPlayer
            End If
            Return m_Player
        End Get
        Set(ByVal value As frmPlayer)
            m_Player = value
        End Set
    End Property

    Public Property SetDTMFCodeForm() As frmSetDTMF
        Get
            If m_SetDTMFCode Is Nothing OrElse m_SetDTMFCode.IsDisposed Then
                m_SetDTMFCode = New frmSetDTMF
            End If
            Return m_SetDTMFCode
        End Get
        Set(ByVal value As frmSetDTMF)
            m_SetDTMFCode = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True starts the worker on first use. On later calls it only sets m_mEvt under the
    ''' mutex, which wakes a waiting worker so it re-checks the queue and the stop flags.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

            Try

                If Value = True Then
                    If m_trMsg.ThreadState = Threading.ThreadState.Unstarted Then
                        m_trMsg.Start()
                    Else
                        m_mutexMsg.WaitOne()
                        m_mEvt.Set()

                        m_mutexMsg.ReleaseMutex()
                    End If
                Else

                End If

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & "in Enable MainManager", enmLogState.Mediume)
            End Try

        End Set
    End Property
    ''' <summary>
    ''' Worker loop. It takes the timer out of use, prepares this thread's message queue and closes
    ''' any windows already in the collection, then handles one message per turn until
    ''' g_Status.ExitAll or m_bStop is set. Every handler runs inside the loop's Try, so an
    ''' exception is logged and the next message is still processed.
    ''' </summary>
    Public Sub tr_MsgManager()
        m_mutexMsg.WaitOne()
        timer.Tag = "1"
        timer.Enabled = False

        m_mutexMsg.ReleaseMutex()

        Dim rm As clsRecMessage
        Dim msg As MdlMsgLoop.MSG = New MdlMsgLoop.MSG()
        Dim mdl As New clsMsgLoopDangerous

        ' PeekMessage with PM_NOREMOVE is the usual way to make Windows create this thread's
        ' message queue before any window is made or waited on here. Nothing is removed from the
        ' queue.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then MdlMsgLoop.PeekMessage(msg, 0, MdlMsgLoop.WM_USER, MdlMsgLoop.WM_USER, MdlMsgLoop.PM_NOREMOVE)
        m_LogMgr.Addlog("Active tr manager", enmLogState.Mediume)
        ' Messages queued before the worker started are discarded here.
        m_qRecMessages.Clear()
        Try
            If Me.Count > 0 Then
                For Each i As frmIconwindow In Me


                    i.Timer1.Enabled = False

                    i.Close()
                    i.Dispose()
                Next
            End If
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in Reset Icon Windwos", enmLogState.Mediume)
        End Try

        While Not (g_Status.ExitAll OrElse m_bStop)
            Try

L:
                ' Label L. The empty test and the Reset happen under the mutex. Releasing the
                ' mutex before the long wait lets GiveMassage enqueue and Set, which ends the
                ' wait.
                m_mutexMsg.WaitOne()
                If m_qRecMessages.Count <= 0 Then
                    m_mEvt.Reset()
                    m_mutexMsg.ReleaseMutex()

                    ' On Windows this waits with a message pump, not a plain WaitOne, because the icon
                    ' windows are created on this STA thread and their window messages are
                    ' processed only while this thread pumps. INFINITE waits without limit.
                    MdlMsgLoop.WaitWithMsgLoop(m_mEvt, MdlMsgLoop.INFINITE)
                Else
                    m_mutexMsg.ReleaseMutex()
                End If

                ' Re-checked after every wake, so a stop request ends the loop without touching
                ' the queue.
                If (g_Status.ExitAll Or m_bStop) Then
                    Exit While
                End If

                ' A wake with nothing queued, such as a Set from Enable, jumps back to L and waits
                ' again instead of dequeuing from an empty queue.
                If m_qRecMessages.Count <= 0 Then
                    GoTo L
                End If


                ' Messages are handled one per loop turn, in the order GiveMassage queued them.
                rm = m_qRecMessages.Dequeue
                ' Elsewhere than Windows this thread pumps nothing (see WaitWithMsgLoop), so the
                ' icon windows are made and changed on the main window's thread.
                Dim dispatch As Action = Sub()
                ' Routes by message type, and several types reuse a handler with flags. StartSave
                ' is OffHook with the save icon. IgnoreSave and StopSave hide that icon through
                ' OnHook, and StopSaveReceived also shows the poll icon. Dialling, E1Tone,
                ' UserDTMF and PulseDetect all go to Number, and DetachCard shares DestroyAll.
                Select Case rm.Type
                    Case MsgType.OffHook
                        OffHook(rm, False)
                    Case MsgType.OnHook
                        OnHook(rm, False)
                    Case MsgType.Dialling
                        Number(rm)
                    Case MsgType.CidSave
                        Cid(rm, False, True)
                    Case MsgType.Cid
                        Cid(rm, False, False)
                    Case MsgType.E1Tone
                        Number(rm)
                    Case MsgType.Ringing
                        Ring(rm, False)
                    Case MsgType.RingSave
                        Ring(rm, True)
                    Case MsgType.StartSave
                        OffHook(rm, True)
                    Case MsgType.IgnoreSave
                        OnHook(rm, True)
                    Case MsgType.StopSaveReceived
                        OnHook(rm, True, True)
                    Case MsgType.StopSave
                        OnHook(rm, True)
                    Case MsgType.Hide
                        Close(rm)
                    Case MsgType.RefreshAll
                        RefreshAll(True)
                    Case MsgType.OpacityChanged
                        OpacityChange(rm.strlm)
                    Case MsgType.Destroy
                        Destroy(rm)
                    Case MsgType.AlarmSynchro
                        SyncAllAlarm()
                    Case MsgType.Show
                        ShowIconwindow(rm)
                    Case MsgType.TransparencyChanged
                        TransparentChanged(True)
                    Case MsgType.NoTransparency
                        TransparentChanged(False)
                    Case MsgType.Resize
                        frmIconWindowSizeChanged()
                    Case MsgType.DestroyAll
                        DestroyAll(rm)
                    Case MsgType.SubscriberDetect
                        SubscriberDetect(rm)
                    Case MsgType.DetachCard
                        DestroyAll(rm)
                    Case MsgType.AttachCard
                        CardAttached(rm)
                    Case MsgType.ChannelCountChanged
                    Case MsgType.CardNumChanged
                    Case MsgType.Modify
                        Modify(rm)
                    Case MsgType.UpdatePhoneBook
                        PrepareOfflieSearch(rm)
                    Case MsgType.ForceStopSave
                        ForceStopSave(rm)
                    Case MsgType.FindContact
                        FindContact(rm)
                    Case MsgType.StartOnlinePlay
                        StartOnlinePlay(rm)
                    Case MsgType.StopOnlinePlay
                        StopOnlinePlay(rm)
                    Case MsgType.UserDTMF
                        Number(rm, True)
                    Case MsgType.PulseDetect
                        ' Pulse digits arrive in strlr. Copying them into Obj lets Number treat
                        ' them like any other dialled digits.
                        rm.Obj = rm.strlr
                        Number(rm)
                    Case MsgType.ConnectionChanged
                        ' Only a status text containing DisConnected, compared case-sensitively,
                        ' releases that server's windows through DestroyAll; any other connection
                        ' state is ignored.
                        If (Not rm.Obj Is Nothing) AndAlso rm.Obj.ToString.Contains("DisConnected") Then
                            DestroyAll(rm)
                        Else
                        End If


                    Case MsgType.GetMassage
                        Try
                        Catch ex As Exception
                        End Try
                    Case MsgType.GetHookState
                        GetHookState(rm)
                    Case MsgType.GetSaveState

                        GetSaveState(rm)
                    Case MsgType.PicChanged
                        PicChanged()
                    Case MsgType.DisableAll
                        DisableAll()
                    Case MsgType.DestroyOneFixed
                        CloseOnFixed()
                    Case MsgType.DestroyAllFixed
                        CloseAllFixed()
                    Case MsgType.StartSaveSchedul
                    Case MsgType.StopSaveSchedul
                    Case MsgType.ResetSQLConnection
                End Select
                                         End Sub
                ' Invoke on the main form runs dispatch synchronously on its UI thread. On both
                ' paths the loop therefore finishes one message before taking the next.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then dispatch() Else g_main.Invoke(dispatch)
                rm = Nothing
            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message & " in Main Thread", enmLogState.Mediume)
            End Try
        End While
        ' Reached only after the loop ends. It clears the Tag and re-enables the timer that the
        ' start of this method disabled.
        timer.Tag = Nothing
        timer.Enabled = True
    End Sub
    ''' <summary>
    ''' Entry point for producers on any thread. A logged-in user whose bAccessToIconWindows is
    ''' False gets nothing queued; with no security manager or user info, access is not checked.
    ''' When icon windows are turned off in the settings, only StartOnlinePlay and StopOnlinePlay
    ''' still pass, so live listening keeps working without windows.
    ''' </summary>
    Public Sub GiveMassage(ByRef rm As clsRecMessage)
        Try
            If Not g_main.m_SimpleSecurityManager Is Nothing Then
                If Not g_main.m_SimpleSecurityManager.m_UserInfo Is Nothing Then
                    If g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToIconWindows = False Then
                        Exit Sub
                    End If
                End If
            End If
            If g_main.Setting.bEnableIconWindows = False AndAlso rm.Type <> MsgType.StartOnlinePlay AndAlso rm.Type <> MsgType.StopOnlinePlay Then
                Exit Sub
            End If
            ' Enqueue and Set happen under the same mutex the worker holds when it decides to
            ' Reset, so the wake-up cannot be missed.
            m_mutexMsg.WaitOne()
            m_qRecMessages.Enqueue(rm)
            m_mEvt.Set()
            m_mutexMsg.ReleaseMutex()
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in GiveMassage in MainManager", enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Must run before Enable. It sets the apartment state, which a Thread accepts only before
    ''' Start, and it reads the timer and screen size that the worker and the layout rely on.
    ''' m_LogMgr is assigned last, so earlier steps log through g_main.p_LogMgr.
    ''' </summary>
    Public Sub New(ByRef l As clsLogMgr)
        m_qRecMessages = Queue.Synchronized(m_qRecMessages)
        g_main.p_LogMgr.Addlog("Set Apatment state", enmLogState.high)
        ' STA is needed because the worker creates and owns forms; see the wait in tr_MsgManager.
        m_trMsg.SetApartmentState(System.Threading.ApartmentState.STA)
        m_ifrmIconWindowheigth = 232
        m_ifrmIconWindowwidth = 130

        m_sql = New clsSQLConnection
        m_com = New SqlClient.SqlCommand
        timer = g_main.TimerMsg
        m_clCIDBackColor = Color.FromArgb(170, 213, 255)
        m_clDIALBackColor = Color.FromArgb(179, 255, 179)
        m_clDarkCIDBackColor = Color.FromArgb(0, 124, 249)
        m_clDarkDIALBackColor = Color.FromArgb(0, 145, 0)
        m_clSchBackColor = Color.FromArgb(255, 255, 159)
        m_clDarkSchBackColor = Color.FromArgb(215, 215, 0)

        m_iNextID = 0
        m_iNextRank = 1

        ' Work area of the screen that holds point (0,0), which excludes the taskbar. Windows are
        ' stacked upward from its bottom right corner.
        Dim r As Rectangle = Windows.Forms.Screen.GetWorkingArea(New Point(0, 0))
        m_iscreenHeight = r.Height
        m_iscreenwidth = r.Width
        Dim f As New frmIconwindow
        ' Slots per column come from the designed height of a throwaway form. Worked example: a
        ' 1040-pixel work area and a 232-pixel form give 1040 / 232 ≈ 4.48, minus 2 is 2.48, which
        ' converts to 2. That gives columns of three windows.
        m_iNumIcon = (m_iscreenHeight / f.Height) - 2
        m_LogMgr = l
    End Sub
    ''' <summary>
    ''' Divides the packed channel number by 4096 and adds one. The division is floating point, and
    ''' the result is rounded when returned as Integer. Worked example: 8192 gives 2 + 1 = 3, and
    ''' 4101 gives about 2.001, returned as 2.
    ''' </summary>
    Public Function GetChannelCardID(ByVal nChannel As Integer) As Integer
        Return (nChannel / 4096) + 1
    End Function
    ''' <summary>
    ''' Keeps the low eight bits and adds one, so 4101 (4096 + 5) gives 6. Bits above the low byte
    ''' are ignored.
    ''' </summary>
    Public Function GetChannelChannelID(ByVal nChannel As Integer) As Integer
        Return (nChannel And &HFF) + 1
    End Function

    ''' <summary>
    ''' Maps a hook status word to a MsgType by bit tests. With bit 65536 set: bit 1 gives Unknown,
    ''' otherwise bit 2 gives Ringing, otherwise OnHook. Else, with bit 131072 set: bit 1 or bit 2
    ''' gives Unknown, otherwise OffHook. Anything else is Unknown. The 65536 test comes first, so
    ''' 65538 yields Ringing and 131072 alone yields OffHook.
    ''' </summary>
    Public Function GetHookStateInfo(ByVal nState As Long) As MsgType
        If (nState And 65536) <> 0 Then
            If (nState And 1) <> 0 Then
                Return MsgType.Unknown
            ElseIf (nState And 2) <> 0 Then
                Return MsgType.Ringing
            Else
                Return MsgType.OnHook
            End If
        ElseIf (nState And 131072) <> 0 Then
            If (nState And 1) <> 0 Then
                Return MsgType.Unknown
            ElseIf (nState And 2) <> 0 Then
                Return MsgType.Unknown
            Else
                Return MsgType.OffHook
            End If
        Else
            Return MsgType.Unknown
        End If
    End Function
    Private Function DecodeNumber(ByVal num As String) As String
        On Error GoTo L3
        Dim endp, p, buff
        p = 1
        buff = ""
again:
        endp = p
        p = InStr(p, num, "t", CompareMethod.Text)
        If p = 0 Then
            p = endp
            p = InStr(p, num, "p", CompareMethod.Text)
        End If
        If p <> 0 Then
ACall:
            If p >= Len(num) Then
                DecodeNumber = buff
                Exit Function
            End If
            endp = Mid(num, p + 1, 1)
            While Not (IsNumeric(endp))
                p = p + 1
                If InStr(1, endp, "p", CompareMethod.Text) Then
                    GoTo again
                ElseIf InStr(1, endp, "P", CompareMethod.Text) Then
                    GoTo again
                End If
                If p >= Len(num) Then
                    DecodeNumber = buff
                    Exit Function
                End If
                endp = Mid(num, p + 1, 1)
            End While
            While IsNumeric(endp)

                buff = buff & endp
                p = p + 1
                If p > Len(num) Then
                    DecodeNumber = buff
                    Exit Function
                End If

                endp = Mid(num, p + 1, 1)
            End While
            GoTo again

        Else
            If endp < Len(num) Then
                If InStr(endp + 1, num, "*", CompareMethod.Text) = endp + 1 Then
                    buff = buff & "*"
                    p = endp + 1
                    GoTo ACall
                ElseIf InStr(endp + 1, num, "#", CompareMethod.Text) = endp + 1 Then
                    buff = buff & "#"
                    p = endp + 1
                    GoTo ACall
                End If
            End If
            DecodeNumber = buff
        End If
        Exit Function
L3:
        DecodeNumber = buff
        m_LogMgr.Addlog("Error in Decnumber " & Err.Description, enmLogState.Mediume)
    End Function
    ''' <summary>
    ''' Strips an optional leading timestamp block from a caller ID string. When the text starts
    ''' with T in either case (the comparison is textual), an N must follow, or an empty string is
    ''' returned. The text after the first N is the number. Worked example: for T, ten digits, N and
    ''' then 5551234, N sits at 1-based position 12, and Substring(12, 19 - 12) returns 5551234.
    ''' Input that does not start with T comes back unchanged.
    ''' </summary>
    Shared Function Decodefsk(ByVal cid As String) As String
        On Error GoTo L0
        Dim oTPos As Object = InStr(1, cid, "T", CompareMethod.Text)
        Dim str As String = ""
        If oTPos = 1 Then
            Dim oNPos As Object = InStr(1, cid, "N", CompareMethod.Text)
            If oNPos = 0 Then
                g_main.m_MainMgr.m_LogMgr.Addlog(" the format 'TmmddhhmmssN'  dose not correct because N is'nt exist", enmLogState.Mediume)
                Return ""
            End If
            ' The first ten characters, T included, are passed on as the timestamp. The system
            ' clock is touched only when the bATClient setting is on.
            Dim oTimeStamp As Object = cid.Substring(0, 10)
            If g_main.Setting.bATClient Then
                g_main.m_MainMgr.SetLocalSyatemTime(oTimeStamp)
            End If

            ' InStr is 1-based and Substring is 0-based, so starting at oNPos skips the N itself.
            cid = cid.Substring(oNPos, Len(cid) - oNPos)
        End If
        Return cid
L0:
        g_main.m_MainMgr.m_LogMgr.Addlog("Error In Decode received FSK CID" & Err.Description, enmLogState.Mediume)
        Return str
    End Function
    ''' <summary>
    ''' Reads month, day, hour and minute from two-character fields at 1-based positions 2, 4, 6 and
    ''' 8, and combines them with the current year into a local time. It then converts that to UTC,
    ''' because SetSystemTime expects UTC. Text shorter than ten characters, out-of-range field
    ''' values and a failed SetSystemTime all end at the log line under L0.
    ''' </summary>
    Private Sub SetLocalSyatemTime(ByVal Str As String)
        On Error GoTo L0
        Dim iMinute As Integer
        Dim iHour As Integer
        If Str.Length < 10 Then GoTo L0
        Dim MO As Integer = Val(Mid(Str, 2, 2))
        Dim DaY As Integer = Val(Mid(Str, 4, 2))
        iHour = Val(Mid(Str, 6, 2))
        iMinute = Val(Mid(Str, 8, 2))
        Dim sec As Integer = Val(Mid(10, 2))
        Dim theTime As New DateTime(Now.Year, MO, DaY, iHour, iMinute, sec)
        theTime = theTime.ToUniversalTime()
        Dim ts As TimeSpan = DateTime.UtcNow - theTime
        ' The clock is reset only when it runs at least 60 seconds past the received time. A
        ' smaller gap, or a received time later than now, returns without change.
        If ts.TotalSeconds < 60 Then
            Exit Sub
        End If
        Dim st As mdlSetSystemTime.SYSTEMTIME = New mdlSetSystemTime.SYSTEMTIME()
        st.wYear = Year(Now)
        st.wMonth = theTime.Month
        st.wDay = theTime.Day
        st.wHour = theTime.Hour
        st.wMinute = theTime.Minute
        st.wSecond = theTime.Second
        st.wMilliseconds = 0
        ' SetSystemTime reports failure with 0, for example when the process lacks the right to
        ' change the clock. That failure is logged the same way as a parse failure.
        If mdlSetSystemTime.SetSystemTime(st) = 0 Then
            GoTo L0
        Else
            m_LogMgr.Addlog("set system time .", enmLogState.Mediume)
        End If
        Exit Sub
L0:
        m_LogMgr.Addlog("Error in setting time to : " & Str, enmLogState.Mediume)
    End Sub
    ''' <summary>
    ''' Finds a live window for a channel. Its name must equal "Card: x Channel: y" built from the
    ''' trimmed ids, its m_bEnableTimer must still be True, and the servers must match once dashes
    ''' are removed from both, so rec-1 matches rec1. The first match in collection order wins.
    ''' Windows whose flag was cleared by OnHook or DestroyAll are skipped, so the next event on
    ''' that channel opens a fresh window. Returns Nothing and logs when nothing matches.
    ''' </summary>
    Private Function FindIconWindow(ByVal sServer As String, ByVal strcardid As String, ByVal strchannelid As String) As frmIconwindow
        Try
            Dim f As frmIconwindow = Nothing
            Dim icw As frmIconwindow
            Dim sChannelName As String = "Card: " & Trim(strcardid) & " Channel: " & Trim(strchannelid)
            For Each icw In Me
                If icw.m_sChannelName = sChannelName And icw.m_bEnableTimer And icw.m_sServer.Replace("-", "") = sServer.Replace("-", "") Then
                    f = icw
                    Exit For
                End If
            Next
            If f Is Nothing Then
                m_LogMgr.Addlog("Can not find this channelid " & sChannelName, enmLogState.high)
            Else
                FindIconWindow = f
                Exit Function
            End If
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        End Try
        FindIconWindow = Nothing
    End Function
    ''' <summary>
    ''' Works like FindIconWindow but ignores m_bEnableTimer and compares the server text exactly,
    ''' dashes and case included. OnHook uses it so a hang-up still reaches a window whose flag is
    ''' already False.
    ''' </summary>
    Private Function FindExistingIconWindow(ByVal sServer As String, ByVal strcardid As String, ByVal strchannelid As String) As frmIconwindow
        Try
            Dim f As frmIconwindow = Nothing
            Dim icw As frmIconwindow
            Dim sChannelName As String = "Card: " & Trim(strcardid) & " Channel: " & Trim(strchannelid)

            For Each icw In Me
                If icw.m_sChannelName = sChannelName And icw.m_sServer = sServer Then
                    f = icw
                    Exit For
                End If
            Next
            If f Is Nothing Then
                m_LogMgr.Addlog("Can not find this channelid " & sChannelName, enmLogState.high)
            Else
                FindExistingIconWindow = f
                Exit Function
            End If
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
        End Try
        FindExistingIconWindow = Nothing
    End Function

    ''' <summary>
    ''' op is a percentage taken from the message's strlm. 80 becomes Opacity 0.8 on every window.
    ''' </summary>
    Private Sub OpacityChange(ByVal op As Integer)
        Try
            For Each i As frmIconwindow In Me

                i.Opacity = op / 100

            Next
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in OpacityChange", enmLogState.Mediume)
        End Try
    End Sub
    Private Function GetPercent(ByVal d As Double) As String
        Dim sPercent As String
        Try
            sPercent = (d * 100).ToString
            If sPercent.Length > 5 Then
                sPercent = sPercent.Remove(5, sPercent.Length - 5)
            End If
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in GetPercent", enmLogState.Mediume)
            sPercent = "0"
        End Try
        Return sPercent
    End Function
    Private Sub PicChanged()
        Try
            Dim F As frmIconwindow
            For i As Integer = 0 To Me.Count - 1
                F = Me.Item(i)
            Next
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in PicChanged", enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' strlm carries the window ID and Obj the phone book contact id. If a conversion fails, that
    ''' value and any after it stay -1. The window with that ID gets the new name and company and is
    ''' linked to the contact. Every other window already linked to the same contact only has its
    ''' labels refreshed. Worked example: windows with IDs 3 and 5, both linked to contact 12, and a
    ''' message with strlm 3 and Obj 12 update both.
    ''' </summary>
    Private Sub Modify(ByVal mr As clsRecMessage, Optional ByVal retry As Boolean = False)
        Try
            Dim F As frmIconwindow = Nothing
            Dim i As Integer
            Dim iContactId As Integer = -1
            Dim iWindowId As Integer = -1
            Try
                iWindowId = Integer.Parse(mr.strlm)
                iContactId = CType(mr.Obj, Integer)

            Catch ex As Exception
                m_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            End Try
            For i = 0 To Me.Count - 1
                F = Me.Item(i)
                If F.ID = iWindowId Then
                    F.lblName.Text = mr.strlp
                    F.lblCompany.Text = mr.strlr
                    F.iPhoneBookID = iContactId

                ElseIf F.iPhoneBookID = iContactId Then
                    F.lblName.Text = mr.strlp
                    F.lblCompany.Text = mr.strlr
                End If
            Next
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in modify", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Clears m_bEnableTimer on the first fixed window in collection order and stops; CloseAllFixed
    ''' below does the same for every fixed window. Neither closes a form here, but clearing the
    ''' flag takes the window out of FindIconWindow's matches.
    ''' </summary>
    Private Sub CloseOnFixed()
        On Error GoTo L0
        For i As Integer = 0 To Me.Count - 1
            Dim F As frmIconwindow
            F = Me.Item(i)
            If F.m_bFixed Then
                F.m_bEnableTimer = False
                Exit For
            End If
        Next
        Exit Sub
L0:
        m_LogMgr.Addlog("An Error Acoured After OnHook Event : " & Err.Description, enmLogState.Mediume)
    End Sub

    Private Sub CloseAllFixed()
        On Error GoTo L0
        For i As Integer = 0 To Me.Count - 1
            Dim F As frmIconwindow
            F = Me.Item(i)
            If F.m_bFixed Then
                F.m_bEnableTimer = False
            End If
        Next
        Exit Sub
L0:
        m_LogMgr.Addlog("An Error Acoured After OnHook Event : " & Err.Description, enmLogState.Mediume)
    End Sub

    Private Sub CardAttached(ByVal mr As clsRecMessage)

    End Sub
    ''' <summary>
    ''' Marks a channel as off hook. An existing live window shows the off-hook icon, plus the save
    ''' icon when SaveStateChange is set, as for StartSave. Otherwise a new window is created:
    ''' Scheduling when strlr contains ManualSave, Call otherwise. With sch set, a found window is
    ''' left as it is and a missing one is always created as Scheduling.
    ''' </summary>
    Private Sub OffHook(ByVal msg As clsRecMessage, ByVal SaveStateChange As Boolean, Optional ByVal sch As Boolean = False)
        On Error GoTo L0
        Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
        If Not sch Then
            If Not iwindow Is Nothing Then
                iwindow.picOffHook.Visible = True
                If SaveStateChange Then
                    iwindow.picSave.Visible = True
                End If
                m_LogMgr.Addlog("Iconwindow with this info was find :" & iwindow.m_sChannelName, enmLogState.high)
            Else
                If msg.strlr.Contains("ManualSave") Then
                    Call AddNewIconWindow(msg, enmIconType.Scheduling, SaveStateChange)
                Else
                    Call AddNewIconWindow(msg, enmIconType.Call, SaveStateChange)
                End If
                m_LogMgr.Addlog("Iconwindow with this info was Created :" & msg.strlm & " " & msg.strlp, enmLogState.high)
            End If
            Exit Sub
        Else
            If Not iwindow Is Nothing Then
                m_LogMgr.Addlog("Iconwindow with this info was find :" & iwindow.m_sChannelName, enmLogState.high)
            Else
                Call AddNewIconWindow(msg, enmIconType.Scheduling, SaveStateChange)
                m_LogMgr.Addlog("Iconwindow with this info was Created :" & msg.strlm & " " & msg.strlp, enmLogState.high)
            End If
        End If
        Exit Sub
L0:
        m_LogMgr.Addlog("An Error Acoured After OnHook Event : " & Err.Description, enmLogState.Mediume)
    End Sub
    ''' <summary>
    ''' Hide message. Frees one slot from the counter, floored at 1, then moves down every visible
    ''' window ranked above the number in strlm. A non-numeric strlm fails in the conversion to
    ''' Long, and the dispatch loop logs the error.
    ''' </summary>
    Private Sub Close(ByVal msg As clsRecMessage)
        m_iNextRank -= 1
        If m_iNextRank < 1 Then m_iNextRank = 1
        RefreshAll(False, msg.strlm)
    End Sub
    ''' <summary>
    ''' Obj carries the window itself. It is removed from the collection first, so the RefreshAll
    ''' below no longer sees it while moving higher-ranked visible windows down by one. A window
    ''' playing live also posts StopOnlinePlay. Worked example: removing rank 2 of ranks 1 to 4
    ''' moves ranks 3 and 4 to 2 and 3 and lowers m_iNextRank from 5 to 4. Windows ranked below 1
    ''' leave the counter alone.
    ''' </summary>
    Private Sub Destroy(ByVal msg As clsRecMessage)
        Try
            Dim iwindow As frmIconwindow = CType(msg.Obj, frmIconwindow)
            Try
                Remove(iwindow)
            Catch ex As Exception
                m_LogMgr.Addlog("Can Not Find the Specified IconWindow!", enmLogState.Mediume)
            End Try
            If iwindow.m_bOnline Then
                Try
                    Dim oEventMgr As clsEventManager = New clsEventManager
                    oEventMgr.AddMessage(MsgType.StopOnlinePlay, iwindow.m_sServer, iwindow.m_sCardId, iwindow.m_sChannelid, "", Nothing, "", "")
                Catch ex As Exception

                End Try
            End If
            If Not iwindow.m_iRank < 1 Then
                m_iNextRank -= 1
                If m_iNextRank <= 0 Then m_iNextRank = 1
                RefreshAll(False, iwindow.m_iRank)
            End If
            iwindow.Timer1.Enabled = False
            iwindow.Close()
            iwindow = Nothing

        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Destroy Window : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Ends the off-hook state on a channel's window and clears m_bEnableTimer, so later events on
    ''' the channel create a new window. With bPoll (StopSaveReceived), the save icon is swapped for
    ''' the poll icon; otherwise SaveStateChange hides the save icon. Nothing is created when no
    ''' window exists.
    ''' </summary>
    Private Sub OnHook(ByVal msg As clsRecMessage, ByVal SaveStateChange As Boolean, Optional ByVal bPoll As Boolean = False)
        Try
            Dim iwindow As frmIconwindow = FindExistingIconWindow(msg.Server, msg.strlm, msg.strlp)

            If Not iwindow Is Nothing Then
                iwindow.picOffHook.Visible = False
                iwindow.m_bEnableTimer = False

                If bPoll Then
                    iwindow.PicPoll.Visible = True
                    iwindow.picSave.Visible = False
                Else
                    If SaveStateChange Then
                        iwindow.picSave.Visible = False
                    Else
                        iwindow.picOffHook.Visible = False
                    End If
                End If

            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Accored in OnHook : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a caller ID. A 3- or 4-character value on a window that has no subscriber text is
    ''' handed to SubscriberDetect instead. Otherwise the number replaces the phone label and is
    ''' appended to m_sPhonenumber with ,Cid: between entries, so 123 followed by 5551234 gives
    ''' 123,Cid:5551234. With no live window, a Cid window is created from the message.
    ''' </summary>
    Private Sub Cid(ByVal msg As clsRecMessage, ByVal isFSK As Boolean, ByVal savestate As Boolean)
        Try
            Dim sNew As String = "Not Find!"
            Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
            Dim id As Integer = -1
            If isFSK Then
                m_LogMgr.Addlog("a fsk cid Received " & msg.strlp & " From " & msg.strlm, enmLogState.high)
                msg.Obj = Decodefsk(CType(msg.Obj, String))
                m_LogMgr.Addlog("a fsk cid Received Convarted to " & msg.strlp & " From " & msg.strlm, enmLogState.high)
            Else
                m_LogMgr.Addlog("a DTMF cid Received " & msg.strlp & " From " & msg.strlm, enmLogState.high)
            End If
            If Not iwindow Is Nothing Then
                If msg.Obj.ToString.Length = 3 OrElse msg.Obj.ToString.Length = 4 Then
                    If iwindow.lblSubscriber.Text.Length = 0 Then
                        SubscriberDetect(msg)
                        Exit Sub
                    End If
                End If
                iwindow.lblcNum.Text = "Cid:"
                iwindow.lblPhone.Text = CType(msg.Obj, String)
                If iwindow.m_sPhonenumber.Length > 0 Then iwindow.m_sPhonenumber &= ",Cid:"
                iwindow.m_sPhonenumber &= msg.Obj
                iwindow.m_enmCidType = IIf(isFSK, enmCidType.FSK, enmCidType.DTMF)


                If savestate Then
                    iwindow.picSave.Visible = True
                End If
            Else
                AddNewIconWindow(msg, enmIconType.Cid, savestate)
            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Cid : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    Private Sub GetHookState(ByVal msg As clsRecMessage)
        Try

            Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
            Dim oEventMgr As clsEventManager = New clsEventManager

            If Not iwindow Is Nothing Then

                If msg.strlr.Contains("UnKnown") Then

                ElseIf msg.strlr.Contains("OnHook") Then

                End If
            Else

            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Ring : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Only a NotSave reply for a live window has an effect. It plays the exclamation sound and
    ''' posts StopSaveReceived through clsEventManager; in the dispatch, that type goes to OnHook
    ''' with bPoll set.
    ''' </summary>
    Private Sub GetSaveState(ByVal msg As clsRecMessage)
        Try

            Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
            Dim oEventMgr As clsEventManager = New clsEventManager

            If Not iwindow Is Nothing Then

                If msg.strlr.Contains("UnKnown") Then

                ElseIf msg.strlr.Contains("NotSave") Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                    oEventMgr.AddMessage(MsgType.StopSaveReceived, msg.Server, msg.strlm, msg.strlp, msg.strlr, msg.Obj, msg.strChannelName, "")

                End If
            Else
                If msg.strlr.Contains("Saving") Then

                End If

            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Ring : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the ring counter of a live window when strlr is numeric, and shows the save icon for
    ''' RingSave. Without a window, a Ring window is created with the count from strlr and an
    ''' unknown caller.
    ''' </summary>
    Private Sub Ring(ByVal msg As clsRecMessage, ByVal SaveState As Boolean)
        Try
            Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
            If Not iwindow Is Nothing Then
                If IsNumeric(msg.strlr) Then
                    iwindow.lblRing.Text = msg.strlr
                End If
                If SaveState Then
                    iwindow.picSave.Visible = True
                End If
            Else
                AddNewIconWindow(msg, enmIconType.Ring, SaveState)
            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Ring : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Handles AlarmSynchro by painting every alarmed window from the same phase flag. Call and
    ''' Scheduling windows use their own pair, and every other kind uses the caller-ID pair. The
    ''' flag flips once per pass, and only when some window is alarmed, so all alarmed windows
    ''' change colour in step.
    ''' </summary>
    Private Sub SyncAllAlarm()
        Dim FindAlarmed As Boolean = False
        Try
            Dim i As Integer = 0
            Dim f As frmIconwindow
            For i = 0 To Me.Count - 1
                f = Me.Item(i)
                If f.m_bAlaram Then
                    FindAlarmed = True
                    If f.m_enmType = enmIconType.Call Then
                        If m_bInAlarmedColor Then
                            f.pnl.BackColor = m_clDarkDIALBackColor
                        Else
                            f.pnl.BackColor = m_clDIALBackColor
                        End If
                    ElseIf f.m_enmType = enmIconType.Scheduling Then
                        If m_bInAlarmedColor Then
                            f.pnl.BackColor = m_clDarkSchBackColor
                        Else
                            f.pnl.BackColor = m_clSchBackColor
                        End If
                    Else
                        If m_bInAlarmedColor Then
                            f.pnl.BackColor = m_clDarkCIDBackColor
                        Else
                            f.pnl.BackColor = m_clCIDBackColor
                        End If
                    End If

                End If

            Next
            If FindAlarmed Then m_bInAlarmedColor = Not m_bInAlarmedColor
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in ToggleAll : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Obj is the window. A visible window is left alone; a hidden one takes the next rank and is
    ''' placed, with the column layout starting for ranks above m_iNumIcon. Worked example with
    ''' m_iNumIcon 2, a 1040 by 1920 work area and a 232 by 130 window: rank 3 gives 3 Mod 3 = 0, so
    ''' Top is 808 - 2 × 232 = 344 and Left is 1920 - 1 × 130 = 1790.
    ''' </summary>
    Private Sub ShowIconwindow(ByVal msg As clsRecMessage)
        Try
            Dim icw As frmIconwindow = CType(msg.Obj, frmIconwindow)
            If icw.Visible Then
                Exit Sub
            End If
            icw.m_iRank = m_iNextRank
            m_iNextRank += 1
            Dim top As Integer
            If icw.m_iRank > m_iNumIcon Then
                If icw.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                    'second
                    top = m_iscreenHeight - icw.Height
                    icw.Top = top - ((icw.m_iRank - 1) Mod (m_iNumIcon + 1)) * icw.Height
                    icw.Left = m_iscreenwidth - Fix(icw.m_iRank / (m_iNumIcon + 1)) * icw.Width
                Else
                    'loop
                    top = m_iscreenHeight - icw.Height
                    icw.Top = top - ((icw.m_iRank - 1) Mod (m_iNumIcon + 1)) * icw.Height
                    icw.Left = m_iscreenwidth - (Fix(icw.m_iRank / (m_iNumIcon + 1)) + 1) * icw.Width
                End If
            Else
                icw.Top = m_iscreenHeight - (icw.m_iRank * icw.Height)
                icw.Left = m_iscreenwidth - icw.Width - 5
            End If
            icw.Show()
            icw.Visible = True
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in ShowIconWindow", enmLogState.Mediume)
        End Try

    End Sub

    Private Sub ForceStopSave(ByRef msg As clsRecMessage)
    End Sub
    ''' <summary>
    ''' Only messages from server ARCHIVESERVER are used. Obj is split on {; the first piece is
    ''' passed as it is, and the next two lose spaces and }. Worked example: abc{ 12 }{ 34 } gives
    ''' abc, 12 and 34, passed as OnlineSearchUpdate(abc, 34, 12), so the third piece goes second.
    ''' Fewer than three pieces, or empty text after CR and LF are removed, does nothing.
    ''' </summary>
    Private Overloads Sub PrepareOfflieSearch(ByRef msg As clsRecMessage)
        Dim s As String = CType(msg.Obj, String)
        If msg.Server = "ARCHIVESERVER" Then
            s = s.Replace(vbLf, "")
            s = s.Replace(vbCr, "")
            If s.Length <= 0 Then
                Exit Sub
            End If
            Dim Ch() As String = s.Split("{")
            If Ch.Length > 2 Then
                Ch(1) = Ch(1).Replace(" ", "")
                Ch(1) = Ch(1).Replace("}", "")
                Ch(2) = Ch(2).Replace(" ", "")
                Ch(2) = Ch(2).Replace("}", "")

                If Not g_main.m_mdi Is Nothing Then g_main.m_mdi.Records.OnlineSearchUpdate(Ch(0), Ch(2), Ch(1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reorders a compact value into three backslash-separated parts in reverse order. Backslashes
    ''' go in at index 4 and then index 7, commas are removed afterwards, and the parts are joined
    ''' last to first. ABCDEFGH becomes ABCD\EF\GH and then GH\EF\ABCD. Values shorter than six
    ''' characters are left unchanged.
    ''' </summary>
    Private Sub CorrectRighToLeft(ByRef m As String)
        If m.Length < 6 Then
            Exit Sub
        End If
        m = m.Insert(4, "\")
        m = m.Insert(7, "\")
        m = m.Replace(",", "")
        Dim arrParts As String() = m.Split("\")
        If arrParts.Length > 2 Then
            m = arrParts(2) & "\" & arrParts(1) & "\" & arrParts(0)
        End If

    End Sub

    ''' <summary>
    ''' Fills a channel's window from a phone book reply in Obj. Name, company and contact id come
    ''' from DecodeContactInfo. The info label shows quarantine details when sQuratin is longer than
    ''' one character. Otherwise it shows creator and date when the date has more than seven
    ''' characters and a creator is set, and is empty if not. Address and notes are then appended on
    ''' new lines when the settings ask for them. Without a live window, a Cid window with the save
    ''' icon is created and looked up again, then filled the same way.
    ''' </summary>
    Private Sub FindContact(ByVal msgr As clsRecMessage)
        Try

            Dim sNew As String = "Not Find!"
            m_LogMgr.Addlog("in Find Contact Server:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp, enmLogState.Mediume)
            Dim iwindow As frmIconwindow = FindIconWindow(msgr.Server, msgr.strlm, msgr.strlp)
            Dim msginfo As clsPhoneInfo
            If Not iwindow Is Nothing Then
                m_LogMgr.Addlog("Find IconWindow:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp, enmLogState.Mediume)
                If Not (msgr.Obj Is Nothing) Then
                    msginfo = DecodeContactInfo(CType(msgr.Obj, String))
                    iwindow.picWait.Visible = False
                    iwindow.lblName.Text = msginfo.sChName
                    iwindow.lblCompany.Text = msginfo.sCompany
                    iwindow.iPhoneBookID = msginfo.iId
                    ' Start and end values are reordered by CorrectRighToLeft before they are
                    ' placed into the right-to-left label text.
                    If msginfo.sQuratin.Length > 1 Then
                        CorrectRighToLeft(msginfo.sQStartTime)
                        CorrectRighToLeft(msginfo.sQEndTime)
                        iwindow.lblInfo.Text = "قرنطینه توسط: " & msginfo.sQuratin & vbLf & vbCr & "از " & msginfo.sQStartTime & " تا " & msginfo.sQEndTime

                    Else
                        If msginfo.sDate.Length > 7 AndAlso msginfo.sCauser.Length > 0 Then
                            CorrectRighToLeft(msginfo.sDate)
                            msginfo.sDate = msginfo.sDate.Insert(0, "در تاریخ              : ")
                            iwindow.lblInfo.Text = "ایجاد شده توسط: " & msginfo.sCauser & vbLf & vbCr & msginfo.sDate
                        Else
                            iwindow.lblInfo.Text = ""
                        End If
                    End If
                    iwindow.lblInfo.RightToLeft = RightToLeft.Yes
                    If g_main.Setting.bIconwindShowAddress Then
                        If Not msginfo.sAddress Is Nothing AndAlso msginfo.sAddress.Length > 0 Then
                            If iwindow.lblInfo.Text.Length > 0 Then
                                iwindow.lblInfo.Text &= vbCrLf
                            End If
                            iwindow.lblInfo.Text &= msginfo.sAddress
                        End If
                    End If
                    If g_main.Setting.bIconwindShowNote Then
                        If Not msginfo.sNotes Is Nothing AndAlso msginfo.sNotes.Length > 0 Then
                            If iwindow.lblInfo.Text.Length > 0 Then
                                iwindow.lblInfo.Text &= vbCrLf
                            End If
                            iwindow.lblInfo.Text &= msginfo.sNotes

                        End If
                    End If
                Else
                    m_LogMgr.Addlog("Find IconWindow:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp & " But msgObject Is Empty", enmLogState.Mediume)
                    iwindow.lblName.Text = ""
                    iwindow.lblCompany.Text = ""
                    iwindow.lblInfo.Text = ""
                End If
            Else
                m_LogMgr.Addlog("Not Find IconWindow:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp, enmLogState.Mediume)
                AddNewIconWindow(msgr, enmIconType.Cid, True)
                iwindow = FindIconWindow(msgr.Server, msgr.strlm, msgr.strlp)
                If Not (msgr.Obj Is Nothing) Then
                    msginfo = Me.DecodeContactInfo(CType(msgr.Obj, String))
                    m_LogMgr.Addlog("Not Find IconWindow:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp & "," & msginfo.sChName, enmLogState.Mediume)
                    iwindow.picWait.Visible = False
                    iwindow.lblName.Text = msginfo.sChName
                    iwindow.lblCompany.Text = msginfo.sCompany
                    iwindow.iPhoneBookID = msginfo.iId
                    If msginfo.sQuratin.Length > 1 Then
                        CorrectRighToLeft(msginfo.sQStartTime)
                        CorrectRighToLeft(msginfo.sQEndTime)
                        iwindow.lblInfo.Text = "قرنطینه توسط: " & msginfo.sQuratin & vbLf & vbCr & "از " & msginfo.sQStartTime & " تا " & msginfo.sQEndTime

                    Else
                        If msginfo.sDate.Length > 7 AndAlso msginfo.sCauser.Length > 0 Then
                            CorrectRighToLeft(msginfo.sDate)
                            msginfo.sDate = msginfo.sDate.Insert(0, "در تاریخ              : ")
                            iwindow.lblInfo.Text = "ایجاد شده توسط: " & msginfo.sCauser & vbLf & vbCr & msginfo.sDate
                        Else
                            iwindow.lblInfo.Text = ""
                        End If
                    End If
                    iwindow.lblInfo.RightToLeft = RightToLeft.Yes
                    If g_main.Setting.bIconwindShowAddress Then
                        If Not msginfo.sAddress Is Nothing AndAlso msginfo.sAddress.Length > 0 Then
                            If iwindow.lblInfo.Text.Length > 0 Then
                                iwindow.lblInfo.Text &= vbCrLf
                            End If
                            iwindow.lblInfo.Text &= msginfo.sAddress
                        End If
                    End If
                    If g_main.Setting.bIconwindShowNote Then
                        If Not msginfo.sNotes Is Nothing AndAlso msginfo.sNotes.Length > 0 Then
                            If iwindow.lblInfo.Text.Length > 0 Then
                                iwindow.lblInfo.Text &= vbCrLf
                            End If
                            iwindow.lblInfo.Text &= msginfo.sNotes
                        End If
                    End If
                Else
                    m_LogMgr.Addlog("Find IconWindow:" & msgr.Server & "," & "Card:" & msgr.strlm & ",channel:" & msgr.strlp & " But msgObject Is Empty", enmLogState.Mediume)
                    iwindow.lblName.Text = ""
                    iwindow.lblCompany.Text = ""
                    iwindow.lblInfo.Text = ""
                End If
            End If
            msgr = Nothing
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in FindContact : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Pauses playback. When Obj is empty, it then finds the channel's window and returns its
    ''' listen checkbox to the idle look. m_bOnline is True while Checked is set to False, and is
    ''' cleared afterwards.
    ''' </summary>
    Private Sub StopOnlinePlay(ByVal msg As clsRecMessage)
        Try
            g_main.m_Play.PausePlay()
            If msg.Obj Is Nothing Then
                Dim icw As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
                If Not icw Is Nothing Then
                    icw.m_bOnline = True
                    icw.chkOnlinePlay.Checked = False
                    icw.m_bOnline = False
                    icw.chkOnlinePlay.BackColor = SystemColors.Control
                    icw.chkOnlinePlay.BackgroundImage = My.Resources.NoAvtapiOffLine
                End If
            End If
        Catch ex As Exception

        End Try
        ' Placed after the Try, so the player form is hidden even when pausing or the window
        ' lookup failed. PlayerForm builds a new form first if the old one was disposed.
        PlayerForm.Hide()
    End Sub
    ''' <summary>
    ''' Asks the centralizer for live-stream details up to three times, 500 ms apart, and retries
    ''' only while the reply lacks the word Port. A reply with Port is parsed once: the eighth piece
    ''' of the split reply, split again on a colon, must hold a port number in its second part.
    ''' Success returns at once. Because this runs on the worker, the sleeps and message boxes hold
    ''' up every other message.
    ''' </summary>
    Private Sub StartOnlinePlay(ByVal msg As clsRecMessage)
        Try

            Dim i As Short = 0
            Dim sport As String
            Do
                sport = g_main.m_TCentralizer.OnlineInfo(msg.Server, msg.strlm, msg.strlp)
                If sport.Contains("Port") Then
                    Dim bff() As String = sport.Split(vbCrLf)
                    If bff.Length > 7 Then
                        Dim port As Integer = -1
                        bff = bff(7).Split(":")
                        If Integer.TryParse(bff(1), port) Then
                            ' The server name is resolved through DNS, and only the first address
                            ' returned is used to receive the voice data.
                            Dim ips As IPHostEntry = Dns.GetHostEntry(msg.Server)
                            Dim i2paddress As IPAddress = ips.AddressList(0)
                            g_main.m_GetVoice.StartGetData(msg.Server, port, i2paddress, True)
                            g_main.m_Play.StartPlay()
                            If Not msg.Obj Is Nothing Then
                                Dim icw As frmIconwindow = CType(msg.Obj, frmIconwindow)
                                icw.m_bOnline = True
                                icw.chkOnlinePlay.Checked = True
                            Else
                                Dim icw As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
                                If Not icw Is Nothing Then
                                    icw.m_bOnline = True
                                    icw.chkOnlinePlay.Checked = True
                                    icw.chkOnlinePlay.BackgroundImage = My.Resources.AvtapiOffLine
                                    icw.chkOnlinePlay.BackColor = Color.Red
                                End If
                            End If

                            Exit Sub
                        End If
                    End If
                    ' A Port reply that cannot be parsed leaves through Exit Try. That skips
                    ' MsgBox(sport), so only the closing message is shown.
                    Exit Try
                Else
                    i += 1
                End If
                If i >= 3 Then
                    Exit Do
                Else
                    Threading.Thread.Sleep(500)
                End If
            Loop
            ' Reached after three replies without Port. The last reply is shown, followed by the
            ' closing message below.
            MsgBox(sport)


        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in play", enmLogState.Mediume)

        End Try
        MsgBox("Server does not response please try a few seconds later!", MsgBoxStyle.Exclamation)
    End Sub
    ''' <summary>
    ''' Applies digits from Obj to a live window and does nothing without one. User DTMF is appended
    ''' to the info label. For Call and Subscriber windows, the phone number and label are replaced.
    ''' Scheduling windows are updated only when Obj is set. For other kinds, such as Ring and Cid,
    ''' the digits go to the Tag of the additional-info menu item and the shown caller ID stays.
    ''' </summary>
    Private Sub Number(ByVal msg As clsRecMessage, Optional ByVal bUserDTMF As Boolean = False)
        Try


            Dim id As Integer = -1
            Dim sNew As String = "Not Find!"

            Dim iwindow As frmIconwindow = FindIconWindow(msg.Server, msg.strlm, msg.strlp)
            If Not iwindow Is Nothing Then


                If bUserDTMF Then
                    iwindow.lblInfo.Text &= "User DTMF: " + msg.Obj
                    msg = Nothing
                    Exit Sub
                End If

                If iwindow.m_enmType = enmIconType.Call OrElse iwindow.m_enmType = enmIconType.Subscriber Then
                    iwindow.m_sPhonenumber = msg.Obj
                    iwindow.lblPhone.Text = msg.Obj
                ElseIf iwindow.m_enmType = enmIconType.Scheduling Then
                    If msg.Obj Is Nothing Then Exit Sub
                    iwindow.m_sPhonenumber = msg.Obj
                    iwindow.lblPhone.Text = iwindow.m_sPhonenumber
                Else
                    iwindow.AdditionalInfoToolStripMenuItem.Tag = msg.Obj
                End If
                msg = Nothing
            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Number : " & ex.Message, enmLogState.Mediume)
        End Try

    End Sub
    Private Function IsFindIconWindow(ByVal iwID As String) As Boolean
        On Error GoTo L0
        Dim i As Long
        For i = 0 To Me.Count - 1
            If i < Me.Count Then

                Dim Icw As frmIconwindow = Me.Item(i)

                If Icw.m_sChannelName = iwID Then
                    Return True
                End If
            Else
                Exit For
            End If
        Next
        Exit Function
L0:
        m_LogMgr.Addlog("An Error Acoured in FindIconWindow : " & Err.Description, enmLogState.Mediume)
    End Function

    ''' <summary>
    ''' Splits a comma-separated reply into fields at fixed positions: name, date, creator, company,
    ''' quarantine, quarantine start, quarantine end, address, notes and contact id. With ten or
    ''' more fields, the name also loses CR and LF. With fewer, only sChName is set, to the whole
    ''' text. A non-numeric id leaves iId at 0 through TryParse. A comma inside any field shifts
    ''' every later field.
    ''' </summary>
    Private Function DecodeContactInfo(ByVal s As String) As clsPhoneInfo
        Dim sResult As String = ""
        Dim Result As New clsPhoneInfo
        Result.sChName = s
        Try
            Dim Sp As String() = s.Split(",")
            If Sp.Length > 9 Then
                Result.sChName = Sp(0)
                Result.sChName = Result.sChName.Replace(vbLf, "")
                Result.sChName = Result.sChName.Replace(vbCr, "")
                Result.sDate = Sp(1)
                Result.sCauser = Sp(2)
                Result.sCompany = Sp(3)
                Result.sQuratin = Sp(4)
                Result.sQStartTime = Sp(5)
                Result.sQEndTime = Sp(6)
                Result.sAddress = Sp(7)
                Result.sNotes = Sp(8)
                Integer.TryParse(Sp(9), Result.iId)

            End If

        Catch ex As Exception
            Return Result
        End Try
        Return Result
    End Function


    ''' <summary>
    ''' The key has the form SERVER&amp;card&amp;channel, upper-cased with spaces removed, and is
    ''' matched against the logged-in user's channel list; a matching entry returns its m_bActive
    ''' flag. No security manager, no user, no channel list or no matching entry all grant access.
    ''' </summary>
    Private Function IsChannelActive(ByVal sChannel As String) As Boolean
        If g_main.m_SimpleSecurityManager IsNot Nothing AndAlso g_main.m_SimpleSecurityManager.m_UserInfo IsNot Nothing AndAlso Not g_main.m_SimpleSecurityManager.m_UserInfo.arChannels Is Nothing Then
            Dim Chn As TChannel
            For i As Integer = 0 To g_main.m_SimpleSecurityManager.m_UserInfo.arChannels.Count - 1
                Chn = g_main.m_SimpleSecurityManager.m_UserInfo.arChannels(i)
                If UCase(Chn.m_sServer & "&" & Chn.m_nCardNum & "&" & Chn.m_channelnum).Replace(" ", "") = sChannel Then
                    Return Chn.m_bActive
                End If
            Next
            Return True 'giveaccess
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Looks up the configured name of a channel by server name, card number and channel number
    ''' with a parameterized query. Returns chn unchanged when no connection can be had and Nothing
    ''' on any error. Otherwise it returns the scalar result, which is Nothing when no row matches.
    ''' The connection is closed after each call.
    ''' </summary>
    Private Function GetChannelName(ByVal card As String, ByVal channel As String, ByVal chn As String, ByVal sServer As String) As String
        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "NorvivexCo")
            If m_con Is Nothing Then
                Return chn
            End If
            m_com.Connection = m_con

            m_com.CommandText = "select ch.[name] from OfflineChannel ch " & _
            " inner join OfflineRecordServers rs  " & _
            " on rs.ServerId = ch.RecordServerId " & _
            " inner join OfflineCard c on c.cardid = ch.cardid " & _
            " where rs.ServerName = @ServerName and c.CardNum = @CardNum and ch.ChannelNum = @ChannelNum"
            m_com.Parameters.Clear()
            ' A null server becomes an empty string, because AddWithValue with Nothing would leave
            ' the parameter without a value.
            m_com.Parameters.AddWithValue("@ServerName", If(sServer, ""))
            m_com.Parameters.AddWithValue("@CardNum", card)
            m_com.Parameters.AddWithValue("@ChannelNum", channel)
            Dim sName As String = m_com.ExecuteScalar
            Try
                m_con.Close()
            Catch ex As Exception

            End Try
            Return sName
        Catch ex As Exception
            Try
                m_con.Close()
            Catch exx As Exception

            End Try
            Return Nothing
        End Try

    End Function

    Private Function CheckFSK(ByVal sPure As String) As String
        CheckFSK = sPure
        Try
            If g_main.Setting.bDecodeFSK Then
                If sPure.Contains("n") OrElse sPure.Contains("N") Then
                    Dim i As Integer = sPure.LastIndexOf("n")
                    If i >= 0 Then
                        CheckFSK = sPure.Substring(i + 1)
                    Else
                        i = sPure.LastIndexOf("N")
                        If i >= 0 Then
                            CheckFSK = sPure.Substring(i + 1)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Builds a window for a channel that has no live window yet and adds it to the collection. It
    ''' is shown and takes the next rank only if the icontypeShowIcon setting is All, equals the new
    ''' kind, or is Cid for a Ring window. Otherwise it is added hidden and unranked, to be placed
    ''' later by RefreshAll(True) or ShowIconwindow. Channels the user may not see are dropped
    ''' before anything is set.
    ''' </summary>
    Private Sub AddNewIconWindow(ByVal msg As clsRecMessage, ByVal niwtype As enmIconType, Optional ByVal SetSaveState As Boolean = False)

        Try



            ' Any channel id text containing 256 is ignored outright.
            If msg.strlp.Contains("256") Then
                Exit Sub
            End If
            Dim top As Long
            Dim iwindow As New frmIconwindow
            ' Key built from the channel name. Server rec1 with Card 2 Channel 5 becomes " 2 & 5"
            ' after the replacements, then 2&5 without spaces, then REC1&2&5 upper-cased. That is
            ' the same shape IsChannelActive builds from the user's list.
            If Not IsChannelActive(UCase(Trim(msg.Server) & "&" & msg.strChannelName.Replace("Card", "").Replace("Channel", "&").Replace(" ", ""))) Then
                Exit Sub
            End If

            m_LogMgr.Addlog("Add New IconWindow is calling...! (" & msg.strlm & "," & msg.strlp & "," & msg.strlr & ")", enmLogState.high)
            Try

                iwindow.SuspendLayout()
                iwindow.m_sCardId = Trim(msg.strlm)
                iwindow.m_sChannelid = Trim(msg.strlp)
                iwindow.ID = m_iNextID
                iwindow.m_sRefrence = msg.Refrence
                m_iNextID += 1
                ' Uses the database name when one is found. Otherwise the label shows
                ' server:channel text, or just the channel text when GetChannelName could not
                ' connect.
                iwindow.m_sSqlChannelName = GetChannelName(msg.strlm, msg.strlp, msg.strChannelName, msg.Server)
                If iwindow.m_sSqlChannelName Is Nothing Then
                    iwindow.lblServer.Text = msg.Server & ":" & msg.strChannelName
                Else
                    iwindow.lblServer.Text = iwindow.m_sSqlChannelName
                End If
                ' FindIconWindow and FindExistingIconWindow rebuild exactly this format from a
                ' message's card and channel ids to match the window.
                iwindow.m_sChannelName = "Card: " & iwindow.m_sCardId & " Channel: " & iwindow.m_sChannelid
                iwindow.m_sServer = msg.Server
                iwindow.m_enmType = niwtype
                If SetSaveState Then
                    iwindow.picSave.Visible = True
                End If

                ' The kind decides colours and icons. Ring and Cid use the caller-ID pair, Call
                ' and Subscriber the dialled pair, and Scheduling the scheduling pair; the dark
                ' colour of the pair is kept in m_clDarkBkColor for blinking. Answer sets nothing.
                Select Case niwtype
                    Case enmIconType.Ring
                        iwindow.lblRing.Visible = True
                        iwindow.lblRing.Text = msg.strlr
                        iwindow.lblcNum.Text = "Cid:"
                        iwindow.lblPhone.Text = "[UnKnown]"

                        iwindow.m_sPhonenumber = iwindow.lblPhone.Text
                        iwindow.pnl.BackColor = m_clCIDBackColor
                        iwindow.m_clDarkBkColor = m_clDarkCIDBackColor
                    Case enmIconType.Cid
                        iwindow.lblRing.Visible = True
                        iwindow.lblcNum.Text = "Cid:"
                        iwindow.lblPhone.Text = CType(msg.Obj, String)

                        iwindow.m_sPhonenumber = CType(msg.Obj, String)
                        iwindow.pnl.BackColor = m_clCIDBackColor
                        iwindow.m_clDarkBkColor = m_clDarkCIDBackColor
                    Case enmIconType.Call
                        iwindow.pnl.BackColor = m_clDIALBackColor
                        iwindow.m_clDarkBkColor = m_clDarkDIALBackColor
                        iwindow.picCID.Visible = False
                        iwindow.picDiall.Visible = True

                        iwindow.m_sPhonenumber = ""
                    Case enmIconType.Subscriber
                        iwindow.lblSubscriber.Text = msg.strlr.Replace("<", "")
                        iwindow.pnl.BackColor = m_clDIALBackColor
                        iwindow.m_clDarkBkColor = m_clDarkDIALBackColor
                        iwindow.picCID.Visible = False
                        iwindow.picDiall.Visible = True

                        iwindow.m_sPhonenumber = ""
                    Case enmIconType.Scheduling

                        iwindow.lblRing.Visible = True
                        iwindow.lblRing.Text = ""
                        iwindow.lblPhone.Text = ""
                        iwindow.m_sPhonenumber = ""
                        iwindow.Picsch.Visible = True
                        iwindow.picCID.Visible = False
                        iwindow.picDiall.Visible = False
                        iwindow.pnl.BackColor = m_clSchBackColor
                        iwindow.m_clDarkBkColor = m_clDarkSchBackColor
                    Case enmIconType.Answer
                End Select
                Debug.Print(m_iNextRank.ToString)
                If g_main.Setting.icontypeShowIcon = enmIconType.All Or g_main.Setting.icontypeShowIcon = iwindow.m_enmType Or (iwindow.m_enmType = enmIconType.Ring AndAlso g_main.Setting.icontypeShowIcon = enmIconType.Cid) Then
                    iwindow.m_iRank = m_iNextRank
                    m_LogMgr.Addlog("Detect the rank for  " & iwindow.m_sChannelName & " : " & iwindow.m_iRank.ToString, enmLogState.high)
                    ' Worked example with m_iNumIcon 2 (three per column), a 1040 by 1920 work
                    ' area and a 232 by 130 window. Rank 1 sits at Top 808, Left 1785, and rank 3
                    ' at Top 344. Rank 4 gives 4 Mod 3 = 1, Top 808 - (3 Mod 3) × 232 = 808 and
                    ' Left 1920 - (1 + 1) × 130 = 1660: the bottom of the second column. Rank 6
                    ' gives 6 Mod 3 = 0, Top 344 and Left 1920 - 2 × 130 = 1660.
                    If iwindow.m_iRank > m_iNumIcon + 1 Then

                        If iwindow.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                            'second
                            top = m_iscreenHeight - iwindow.Height
                            iwindow.Top = top - ((iwindow.m_iRank - 1) Mod (m_iNumIcon + 1)) * iwindow.Height
                            iwindow.Left = m_iscreenwidth - Fix(iwindow.m_iRank / (m_iNumIcon + 1)) * iwindow.Width
                        Else
                            'loop
                            top = m_iscreenHeight - iwindow.Height
                            iwindow.Top = top - ((iwindow.m_iRank - 1) Mod (m_iNumIcon + 1)) * iwindow.Height
                            iwindow.Left = m_iscreenwidth - (Fix(iwindow.m_iRank / (m_iNumIcon + 1)) + 1) * iwindow.Width
                        End If
                    Else
                        iwindow.Top = m_iscreenHeight - (iwindow.m_iRank * iwindow.Height)
                        iwindow.Left = m_iscreenwidth - iwindow.Width - 5
                    End If
                    iwindow.ResumeLayout(False)
                    iwindow.Show()

                    ' Only shown windows take a slot, so hidden ones leave no gaps in the stack.
                    m_iNextRank += 1
                Else
                    iwindow.Hide()

                End If
                ' Timer1 is started for every added window, shown or hidden. The worker start,
                ' Destroy and DisableAll are where this class stops it.
                iwindow.Timer1.Enabled = True
                iwindow.ID = m_iNextID
                If g_main.Setting.bTopmostIconWindow Then
                    iwindow.TopMost = True
                Else
                    iwindow.TopMost = False
                End If
                ' Added last, so a window whose setup threw earlier never enters the collection;
                ' the inner Catch logs such failures.
                Add(iwindow)
                iwindow = Nothing
                Exit Sub
            Catch ex As Exception
                m_LogMgr.Addlog("an error acoured in AddNewIconWindow : " & ex.Message, enmLogState.Mediume)
            End Try


        Catch ex As System.ComponentModel.Win32Exception
            m_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            Debug.Print(ex.Message & " in addnew")
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes ranks and positions in one of three modes. With all False and clid a rank, each
    ''' visible window ranked above clid moves down one rank, closing the gap a removed window left.
    ''' With all True, each hidden window takes the next rank, is placed and is made visible. With
    ''' OnlyVisible and all both True, as frmIconWindowSizeChanged calls it, every window keeps its
    ''' rank, is placed again and is made visible; bResize skips those still at rank 0. all False
    ''' with clid below 0 does nothing.
    ''' </summary>
    Private Sub RefreshAll(ByVal all As Boolean, Optional ByVal clid As Long = -1, Optional ByVal OnlyVisible As Boolean = False, Optional ByVal bResize As Boolean = False)
        On Error GoTo L0
        If clid < 0 And Not all Then
            Exit Sub
        End If
        Dim i As Long
        For i = 0 To Me.Count - 1
            ' For fixes its upper bound at the start, so this check ends the pass early if the
            ' collection shrank meanwhile.
            If i < Me.Count Then

                Dim Icw As frmIconwindow = Me.Item(i)
                If (((Icw.m_iRank >= 0 And Icw.m_iRank > clid) AndAlso Icw.Visible AndAlso Not all) Or (all AndAlso Not Icw.Visible) Or (OnlyVisible AndAlso Icw.Visible)) Then
                    If Not all AndAlso Not OnlyVisible Then
                        Icw.m_iRank -= 1
                    Else
                        If Not OnlyVisible Then
                            Icw.m_iRank = m_iNextRank
                            m_iNextRank += 1
                        End If
                    End If
                    If bResize AndAlso Icw.m_iRank = 0 Then Continue For
                    If Icw.m_iRank > m_iNumIcon + 1 Then
                        If Icw.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                            'second
                            Dim top As Long = m_iscreenHeight - Icw.Height
                            Icw.Top = top - ((Icw.m_iRank - 1) Mod (m_iNumIcon + 1)) * Icw.Height
                            Icw.Left = m_iscreenwidth - Fix(Icw.m_iRank / (m_iNumIcon + 1)) * Icw.Width
                        Else
                            'loop
                            Dim top As Long = m_iscreenHeight - Icw.Height
                            Icw.Top = top - ((Icw.m_iRank - 1) Mod (m_iNumIcon + 1)) * Icw.Height
                            Icw.Left = m_iscreenwidth - (Fix(Icw.m_iRank / (m_iNumIcon + 1)) + 1) * Icw.Width
                        End If
                    Else
                        Icw.Top = m_iscreenHeight - (Icw.m_iRank * Icw.Height)
                        Icw.Left = m_iscreenwidth - Icw.Width - 5
                    End If
                    If all Then
                        Icw.Visible = True
                    End If
                End If
            Else
                Exit For

            End If
        Next
        Exit Sub
L0:
        m_LogMgr.Addlog("An Error Acoured in Refresh All : " & Err.Description, enmLogState.Mediume)

    End Sub

    ''' <summary>
    ''' Sets the subscriber label from strlr with &lt; removed. On a live window that is neither
    ''' Ring nor Cid and already shows a subscriber, the message is treated as dialled digits
    ''' through Number instead. Without a window, a Call window is created and then looked up to
    ''' receive the label; the lookup gives Nothing when AddNewIconWindow dropped the channel.
    ''' </summary>
    Private Sub SubscriberDetect(ByVal msgr As clsRecMessage)
        Try

            Dim iwindow As frmIconwindow = FindIconWindow(msgr.Server, msgr.strlm, msgr.strlp)
            If Not iwindow Is Nothing Then
                If iwindow.m_enmType <> enmIconType.Ring AndAlso iwindow.m_enmType <> enmIconType.Cid Then
                    If iwindow.lblSubscriber.Text.Length <> 0 Then
                        Number(msgr)
                        Exit Sub
                    End If
                End If
                iwindow.lblSubscriber.Text = msgr.strlr.Replace("<", "")
            Else
                AddNewIconWindow(msgr, enmIconType.Call)
                iwindow = FindIconWindow(msgr.Server, msgr.strlm, msgr.strlp)
                If Not iwindow Is Nothing Then
                    iwindow.lblSubscriber.Text = msgr.strlr.Replace("<", "")
                End If
            End If
        Catch ex As Exception
            m_LogMgr.Addlog("An Error Acoured in Subscriber Detect : " & ex.Message, enmLogState.Mediume)
        End Try
    End Sub

    Private Sub onlineplay(ByVal msgr As clsRecMessage, ByVal online As Boolean)
        Try
            Dim id As Integer = -1
            Try
                id = Integer.Parse(msgr.strlm)

            Catch ex As Exception
                Exit Sub
            End Try
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in OnlinePlay", enmLogState.Mediume)
        End Try
    End Sub
    ''' <summary>
    ''' Removes and closes every window, always taking item 0 until the collection is empty. Each
    ''' window gets the same steps as in Destroy: StopOnlinePlay is posted for a window playing
    ''' live, ranks are shifted through RefreshAll, and its timer is stopped before Close.
    ''' </summary>
    Private Sub DisableAll()
        While Me.Count > 0
            Try
                Dim iwindow As frmIconwindow

                Try
                    iwindow = Me.Item(0)
                    Try
                        Remove(iwindow)
                    Catch ex As Exception
                        m_LogMgr.Addlog("Can Not Find the Specified IconWindow!", enmLogState.Mediume)
                    End Try
                    If iwindow.m_bOnline Then
                        Try
                            Dim oEventMgr As clsEventManager = New clsEventManager
                            oEventMgr.AddMessage(MsgType.StopOnlinePlay, iwindow.m_sServer, iwindow.m_sCardId, iwindow.m_sChannelid, "", Nothing, "", "")
                        Catch ex As Exception

                        End Try
                    End If
                    If Not iwindow.m_iRank < 1 Then
                        m_iNextRank -= 1
                        If m_iNextRank <= 0 Then m_iNextRank = 1
                        RefreshAll(False, iwindow.m_iRank)
                    End If
                    iwindow.Timer1.Enabled = False
                    iwindow.Close()
                    iwindow = Nothing

                Catch ex As Exception
                    m_LogMgr.Addlog("An Error Acoured in Destroy Window : " & ex.Message, enmLogState.Mediume)
                End Try

            Catch ex As Exception

            End Try
        End While
    End Sub

    ''' <summary>
    ''' Closes nothing itself. It clears m_bEnableTimer on every window of the named server,
    ''' compared case-insensitively, or on all windows when the server is missing or at most two
    ''' characters long. msg is ByRef, so the caller's message keeps the upper-cased server.
    ''' </summary>
    Private Sub DestroyAll(ByRef msg As clsRecMessage)
        Try

            If msg.Server IsNot Nothing AndAlso msg.Server.Length > 2 Then
                msg.Server = UCase(msg.Server)
                Dim i As Integer
                Dim ic As frmIconwindow
                For i = 0 To Me.Count - 1
                    ic = Me.Item(i)
                    If UCase(ic.m_sServer) = msg.Server Then
                        ic.m_bEnableTimer = False
                    End If
                Next
            Else
                Dim i As Integer
                Dim ic As frmIconwindow
                For i = 0 To Me.Count - 1
                    ic = Me.Item(i)
                    ic.m_bEnableTimer = False
                Next
            End If

        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in Destroy All", enmLogState.Mediume)
        End Try

    End Sub
    ''' <summary>
    ''' Takes the size from the settings, applies it to each window, and then places every window
    ''' again at its current rank through RefreshAll's OnlyVisible mode, because positions depend on
    ''' window height and width.
    ''' </summary>
    Private Sub frmIconWindowSizeChanged()
        Try
            m_ifrmIconWindowwidth = g_main.Setting.iIconWindowWidth
            m_ifrmIconWindowheigth = g_main.Setting.iIconWindowHeight
            Dim i As Integer
            Dim ic As frmIconwindow
            For i = 0 To Me.Count - 1
                ic = Me.Item(i)
                ic.Height = m_ifrmIconWindowheigth
                ic.Width = m_ifrmIconWindowwidth
            Next
            RefreshAll(True, , True, True)
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in frmIconWindowSizeChanged", enmLogState.Mediume)
        End Try
    End Sub
    Private Sub TransparentChanged(ByVal bl As Boolean)
        Try


        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & " in TransparentChanged", enmLogState.Mediume)
        End Try

    End Sub

    ''' <summary>
    ''' Posts AlarmSynchro through clsEventManager while at least one window exists; the dispatch
    ''' routes that type to SyncAllAlarm.
    ''' </summary>
    Public Sub ChecksyncAlarm()
        Try
            Dim oEventMgr As clsEventManager = New clsEventManager

            If Me.Count > 0 Then
                oEventMgr.AddMessage(MsgType.AlarmSynchro, "", "", "", "", Nothing, "", "")
            End If
        Catch ex As Exception
            m_LogMgr.Addlog(ex.Message & "ChecksyncAlarm", enmLogState.high)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the cartable request. The reference loses CR and LF and is cut to its first 8
    ''' characters. The DTMF codes are joined with an underscore after each, so 12 and 34 become
    ''' 12_34_. A reference shorter than 8 characters makes Remove throw, and the empty Catch then
    ''' sends nothing.
    ''' </summary>
    Private Sub m_AddToCartables_OnOk(ByVal sDtmfs() As Object, ByVal sIds() As Object, ByVal sRef As String, ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String) Handles m_AddToCartables.OnOk
        Try
            sRef = sRef.Replace(vbCr, "").Replace(vbLf, "")
            sRef = sRef.Remove(8, sRef.Length - 8)
            Dim s As String = ""
            Dim sDtmf As String = ""
            For Each i As String In sDtmfs
                sDtmf &= i & "_"
            Next

            s = g_main.m_TCentralizer.AddToCartable(sRecorder, sCard, sChannel, sDtmf, sRef)
            Threading.Thread.Sleep(50)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Sends a single DTMF code for a channel through the same AddToCartable call, with an empty
    ''' reference; failures are swallowed.
    ''' </summary>
    Private Sub m_SetDTMFCode_OnSet(ByVal sRecordServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String) Handles m_SetDTMFCode.OnSet
        Try
            Dim s As String = g_main.m_TCentralizer.AddToCartable(sRecordServer, sCard, sChannel, sDTMF, "")
            Threading.Thread.Sleep(50)

        Catch
        End Try
    End Sub


End Class
