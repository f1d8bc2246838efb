' Shows and maintains small desktop icon windows for telephone channel activity (calls, caller ID,
' rings, scheduled recordings, subscriber detection), driven by a queue of received event
' messages. Producers call GiveMassage, which filters by user access and the enable flag, queues
' the message under m_mutexMsg and sets m_mEvt. One STA worker thread in tr_MsgManager drains the
' queue and passes each message, by its Type, to a handler that finds, creates, updates or removes
' windows. A window is matched by its server and a "CARD:<card>CHANNEL:<channel>" key. Shown
' windows are stacked upward from the bottom-right of the screen's working area by a rank taken
' from m_iNextRank, and wrap into columns further left. Enable must be set True to start the
' worker; setting it False stops the worker at its next check.
Imports System.Threading
Imports SolsaBex
Imports NorvivexOnlinePlayer.clsOnlinePlayerManager
Imports System.Data.SqlClient
Imports enmEventType = ObneTorClient.EventType

''' <summary>
''' The class is itself the list of windows: handlers add each new window with Me.Add and take it
''' out with Remove, and lookups scan it in insertion order. Handlers run on the worker thread on
''' Windows and on the control's thread elsewhere.
''' </summary>
Public Class clsMainManager
    Inherits ObjectModel.Collection(Of frmIconwindow)
    ''' <summary>
    ''' Worker thread that runs tr_MsgManager. It is STA because the icon windows it creates are
    ''' forms.
    ''' </summary>
    Dim m_trMsg As Thread
    ''' <summary>
    ''' Manual-reset event that wakes the worker. It is set on each enqueue and on each Enable
    ''' change, and only the worker resets it, while holding m_mutexMsg and seeing an empty queue.
    ''' </summary>
    Public m_mEvt As ManualResetEvent
    Public timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Pairs "queue is empty, reset the event" in the worker with "enqueue, set the event" in
    ''' producers. A message queued between the worker's check and its Reset therefore cannot leave
    ''' the worker asleep with work waiting.
    ''' </summary>
    Dim m_mutexMsg As Mutex
    ''' <summary>
    ''' Queue of clsRecMessage objects, wrapped by Queue.Synchronized in New so that single Enqueue,
    ''' Dequeue and Count calls are thread-safe.
    ''' </summary>
    Dim m_qRecMessages As Queue
    Dim m_ifrmIconWindowwidth As Integer
    Dim m_ifrmIconWindowheigth As Integer
    ''' <summary>
    ''' Light and dark background pairs for each window kind. The light colour is the normal one,
    ''' and the dark one appears on alternate SyncAllAlarm passes; SyncAllAlarm uses the CID pair
    ''' for every kind other than Call and Scheduling.
    ''' </summary>
    Dim m_clCIDBackColor As Color
    Dim m_clDIALBackColor As Color
    Dim m_clDarkCIDBackColor As Color
    Dim m_clDarkDIALBackColor As Color
    Dim m_clSchBackColor As Color
    Dim m_clDarkSchBackColor As Color
    ''' <summary>
    ''' Flips after each SyncAllAlarm pass that found an alarmed window, so all alarmed windows
    ''' blink in step; it stays put while no window is alarmed.
    ''' </summary>
    Dim m_bInAlarmedColor As Boolean
    ''' <summary>
    ''' Number of windows that fit in one column, computed once in New from the working-area height
    ''' and a sample window's height; the layout code wraps to a new column beyond it.
    ''' </summary>
    Dim m_iNumIcon As Integer
    Dim m_iscreenHeight As Long
    Dim m_iscreenwidth As Long
    ''' <summary>
    ''' Set by Enable(False); the worker checks it at the head of its loop and after each wake.
    ''' </summary>
    Dim m_bStop As Boolean
    Dim m_LogMgr As Object
    ''' <summary>
    ''' Connection and command reused by every GetChannelName call; the command's parameters are
    ''' cleared before each query.
    ''' </summary>
    Dim m_con As SqlConnection
    Dim m_sql As NorvivexSecurityManager.clsSQLConnection
    Dim m_com As SqlCommand
    Private WithEvents m_SetDTMFCode As frmSetDTMF
    ''' <summary>
    ''' Counter handed out as window IDs by AddNewIconWindow; it only grows.
    ''' </summary>
    Dim m_iNextID As Long
    ''' <summary>
    ''' Rank (stacking slot, 1 = bottom of the first column) that the next shown window gets.
    ''' Showing a window increments it; closing or destroying a ranked window decrements it, never
    ''' below 1.
    ''' </summary>
    Dim m_iNextRank As Long

    ''' <summary>
    ''' Returns a live settings form, creating a new one when none exists or the last one was
    ''' disposed. Because the field is WithEvents, whichever form it holds, including one assigned
    ''' through the setter, has its OnSet event routed to m_SetDTMFCode_OnSet.
    ''' </summary>
    Property SetDTMFCodeForm As frmSetDTMF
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
    Property Enable() As Boolean
        Get
            ' Reports True whatever the worker's state, so it cannot be used to test whether the
            ' worker is running.
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Try
                If Value Then
                    ' A thread can be started only once, so a thread that has ended is replaced by
                    ' a new one; while it is alive, True just signals the event.
                    ' False sets m_bStop before signalling so the woken loop sees it and returns.
                    m_bStop = False
                    ' Only the thread built in New is Unstarted, so the first True starts that
                    ' one.
                    If m_trMsg.ThreadState = ThreadState.Unstarted Then
                        m_trMsg.Start()
                    ElseIf Not m_trMsg.IsAlive Then
                        m_trMsg = New Thread(AddressOf tr_MsgManager)
                        m_trMsg.SetApartmentState(ApartmentState.STA)
                        m_trMsg.Start()
                    Else
                        ' With the worker alive, the signal only makes it rescan the queue; an
                        ' empty queue sends it straight back to waiting.
                        m_mutexMsg.WaitOne()
                        m_mEvt.Set()
                        m_mutexMsg.ReleaseMutex()
                    End If
                Else
                    m_bStop = True
                    m_mutexMsg.WaitOne()
                    m_mEvt.Set()
                    m_mutexMsg.ReleaseMutex()
                End If
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Builds the synchronisation objects and the worker thread without starting it, copies the
    ''' window size and colours, and sizes a column from the primary working area.
    ''' </summary>
    Sub New()
        m_mutexMsg = New Mutex()
        m_mEvt = New ManualResetEvent(False)
        m_trMsg = New Thread(AddressOf tr_MsgManager)
        m_qRecMessages = New Queue
        m_qRecMessages = Queue.Synchronized(m_qRecMessages)
        m_trMsg.SetApartmentState(ApartmentState.STA)
        m_ifrmIconWindowheigth = ucIconWindows.m_iIconWindowHeight
        m_ifrmIconWindowwidth = ucIconWindows.m_iIconWindowWidth
        m_sql = New NorvivexSecurityManager.clsSQLConnection
        m_com = New SqlCommand
        m_clCIDBackColor = Color.FromArgb(170, 213, 255)
        m_clDIALBackColor = Color.FromArgb(179, 255, 179)
        m_clDarkCIDBackColor = Color.FromArgb(0, 124, 249)
        m_clDarkDIALBackColor = Color.FromArgb(0, 145, 0)
        m_clSchBackColor = Color.FromArgb(255, 255, 159)
        m_clDarkSchBackColor = Color.FromArgb(215, 215, 0)
        m_iNextID = 0
        m_iNextRank = 1
        ' GetWorkingArea for the point (0,0) gives the area of the screen holding that point minus
        ' the taskbar, so stacking starts just above the taskbar.
        Dim screenRectangle As Rectangle = Windows.Forms.Screen.GetWorkingArea(New Point(0, 0))
        m_iscreenHeight = screenRectangle.Height
        m_iscreenwidth = screenRectangle.Width
        Dim frmSample As New frmIconwindow
        ' A throwaway window supplies the height. Example: a working area 1040 high and a window
        ' 100 high give 10.4 - 2 = 8.4, which CInt rounds to 8 windows per column.
        m_iNumIcon = CInt(m_iscreenHeight / frmSample.Height - 2)
    End Sub
    ''' <summary>
    ''' Worker body. It prepares a Windows message queue and clears leftover messages and windows.
    ''' It then loops, taking one message at a time and dispatching it, until ucIconWindows.m_bExit
    ''' or m_bStop is set. Every exception inside the loop is swallowed, so one bad message does not
    ''' end the thread.
    ''' </summary>
    Sub tr_MsgManager()
        ' Taking and releasing the mutex makes the start wait until any producer or Enable call
        ' holding it has finished.
        m_mutexMsg.WaitOne()
        m_mutexMsg.ReleaseMutex()
        Dim winMsg As New MSG
        Dim msgr As clsRecMessage
        Dim cpfMsgLoop As New clsMsgLoopDangerous
        Dim frmframe As frmIconwindow
        ' PeekMessage with PM_NOREMOVE is the usual Win32 way to make the system create this
        ' thread's message queue before any window is made here; it removes nothing.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then PeekMessage(winMsg, 0, WM_USER, WM_USER, PM_NOREMOVE)
        ' A restarted worker discards messages queued while it was stopped and closes the windows
        ' left from its previous run.
        m_qRecMessages.Clear()
        Try
            If Me.Count > 0 Then
                For Each frmframe In Me
                    frmframe.Close()
                    frmframe.Dispose()
                Next
            End If
        Catch ex As Exception

        End Try

        While (Not ucIconWindows.m_bExit) And Not m_bStop
            Try
                m_mutexMsg.WaitOne()
                ' When messages remain, the event is left set and the loop goes straight on to the
                ' next message.
                If m_qRecMessages.Count <= 0 Then
                    m_mEvt.Reset()
                    m_mutexMsg.ReleaseMutex()
                    ' This waits with no timeout; on Windows it keeps pumping window messages. Every icon
                    ' window is created on this thread and would freeze during a plain WaitOne.
                    WaitWithMsgLoop(m_mEvt, INFINITE)
                Else

                    m_mutexMsg.ReleaseMutex()

                End If
                ' Enable(False) and shutdown only set flags and signal, so the flags are checked
                ' after every wake and the loop exits before touching the queue.
                If ucIconWindows.m_bExit Or m_bStop Then Exit Sub
                ' A wake from Enable(True) with nothing queued goes straight back to waiting.
                If m_qRecMessages.Count <= 0 Then Continue While
                msgr = m_qRecMessages.Dequeue
                ' Elsewhere than Windows this thread pumps nothing (see WaitWithMsgLoop), so the
                ' icon windows are made and changed on the control's thread.
                Dim dispatch As Action = Sub()
                ' Several types share a handler. DoorBell is Ring with the save flag, the AlarmIw
                ' variants and SaveStateChange are the hook handlers with the save flag, and Ident
                ' is Cid without it. ControlPanelExit and RecordServer_StateChange go to
                ' DestroyAll, as DestoryAllSwich does, while the DestroyAll type itself runs
                ' RefreshAll(True).
                Select Case msgr.Type
                    Case enmEventType.OffHook
                        Me.OffHook(msgr, False)
                    Case enmEventType.OnHook
                        Me.OnHook(msgr, False)
                    Case enmEventType.NUMBER
                        Me.Number(msgr)
                    Case enmEventType.CID
                        Me.Cid(msgr, False, True)
                    Case enmEventType.Ident
                        Me.Cid(msgr, False, False)
                    Case enmEventType.Cid_Display
                        Me.Number(msgr)
                    Case enmEventType.RING
                        Me.Ring(msgr, False)
                    Case enmEventType.DoorBell
                        Me.Ring(msgr, True)
                    Case enmEventType.AlarmIw_Offhook
                        Me.OffHook(msgr, True)
                    Case enmEventType.AlarmIw_OnHook
                        Me.OnHook(msgr, True)
                    Case enmEventType.AlarmIw_OnHook_sch
                        Me.OnHook(msgr, True, True)

                    Case enmEventType.SaveStateChange
                        Me.OnHook(msgr, True)
                    Case enmEventType.CloseIconWindows
                        Me.Close(msgr)
                    Case enmEventType.DestroyICONWINDOW
                        Me.Destroy(msgr)
                    Case enmEventType.DestroyAll
                        Me.RefreshAll(True)
                    Case enmEventType.SyncAllAlarm
                        Me.SyncAllAlarm()
                    Case enmEventType.ShowIconwindow
                        Me.ShowIconwindow(msgr)
                    Case enmEventType.FrmIconWindowResHeigthChanged
                        frmIconWindowSizeChanged()
                    Case enmEventType.DestoryAllSwich
                        Me.DestroyAll(msgr)

                    Case enmEventType.SubDetect
                        Me.SubscriberDetect(msgr)
                    Case enmEventType.ControlPanelExit, enmEventType.RecordServer_StateChange
                        Me.DestroyAll(msgr)
                    Case enmEventType.ModifyInfoIconWindows
                        Me.Modify(msgr)
                    Case enmEventType.PrepareOfflieSearch
                        Me.PrepareOfflieSearch(msgr)
                    Case enmEventType.ForceStopSave
                        Me.ForceStopSave(msgr)
                    Case enmEventType.ExchgeInfoWithArchive
                        Me.FindContact(msgr)
                    Case enmEventType.WantOnlinePlay
                        Me.StartOnlinePlay(msgr)
                    Case enmEventType.StopOnlinePlay
                        Me.StopOnlinePlay(msgr)
                    Case enmEventType.UserDTMF
                        Me.Number(msgr, True)
                    Case enmEventType.NULL
                        ' NULL events carry the number in sNumberOrIconIdOrSaveType; copying it
                        ' into Obj lets Number use it in the branches that read Obj.
                        msgr.Obj = msgr.sNumberOrIconIdOrSaveType
                        Me.Number(msgr)
                    Case enmEventType.RecordServer_DisConnect

                        ' Only a disconnect whose Obj text contains "DisConnected" deactivates
                        ' that server's windows; any other text is ignored.
                        If Not msgr.Obj Is Nothing AndAlso msgr.Obj.ToString.Contains("DisConnected") Then
                            Me.DestroyAll(msgr)
                        Else
                        End If
                    Case enmEventType.Disable

                        Me.DisableAll()
                End Select
                                         End Sub
                ' Control.Invoke blocks until the control's thread has run the dispatch, so
                ' messages are still handled one at a time and in queue order.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then dispatch() Else ucIconWindows.this.Invoke(dispatch)

                msgr = Nothing
            Catch ex As Exception

            End Try
        End While
    End Sub
    ''' <summary>
    ''' Public entry point for producers on any thread. It drops the message when the logged-in user
    ''' lacks bAccessToIconWindows, and when icon windows are disabled unless the message starts or
    ''' stops online play. Otherwise it queues the message and wakes the worker.
    ''' </summary>
    Sub GiveMassage(ByRef rm As clsRecMessage)

        Try
            ' Each level is checked for Nothing, so a missing control or missing user info lets
            ' the message through.
            If Not ucIconWindows.m_uc Is Nothing Then
                If Not ucIconWindows.m_uc.m_UserInfo Is Nothing Then
                    If Not ucIconWindows.m_uc.m_UserInfo.bAccessToIconWindows Then
                        Exit Sub

                    End If
                End If
            End If
            If Not ucIconWindows.m_bEnableIconWindow AndAlso Not rm.Type = enmEventType.WantOnlinePlay AndAlso _
                Not rm.Type = enmEventType.StopOnlinePlay Then Exit Sub
            m_mutexMsg.WaitOne()
            m_qRecMessages.Enqueue(rm)
            m_mEvt.Set()
            m_mutexMsg.ReleaseMutex()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Collects digits that follow a "t" marker, or a "p" marker when no further "t" exists,
    ''' skipping non-digits before each run. The result builds up in the function name, and any
    ''' runtime error ends the function through E1 while keeping what was collected. For "t123" the
    ''' collected text is "123".
    ''' </summary>
    Private Function DecodeNumber(ByVal num As String) As String
        On Error GoTo E1
        Dim st, lst, a1
        DecodeNumber = ""
        st = 1
        While st <> 0
            lst = st
            st = InStr(st, num, "t", vbTextCompare)
            If st = 0 Then
                st = lst
                st = InStr(st, num, "p", vbTextCompare)
            End If
            If st <> 0 Then
R1:
                ' Reaching the end of the text returns what has been collected so far.
                If st >= Len(num) Then Exit Function
                a1 = Mid(num, st + 1, 1)
                While Not IsNumeric(a1)
                    st = st + 1
                    If InStr(1, a1, "p", vbTextCompare) Then GoTo R1
                    If InStr(1, a1, "P", vbTextCompare) Then GoTo R1
                    If st >= Len(num) Then Exit Function
                    a1 = Mid(num, st + 1, 1)
                End While
                While IsNumeric(a1)
                    DecodeNumber = DecodeNumber + a1
                    st = st + 1
                    If st > Len(num) Then Exit Function
                    a1 = Mid(num, st + 1, 1)
                End While
            End If
        End While
        If a1 < Len(num) Then
            If InStr(a1 + 1, num, "*", vbTextCompare) = a1 + 1 Then
                DecodeNumber = DecodeNumber + "*"
                st = a1 + 1
                GoTo R1
            ElseIf InStr(a1 + 1, num, "#", vbTextCompare) = a1 + 1 Then
                DecodeNumber = DecodeNumber + "#"
                st = a1 + 1
                GoTo R1
            End If
        End If
        Exit Function
E1:
    End Function
    ''' <summary>
    ''' Splits a caller-ID string of the form T, time fields, N, number, with the letters matched in
    ''' either case. It returns the text after the first N and, when m_bAutoAdjustTime is on, passes
    ''' the first ten characters to SetLocalSyatemTime. A string not starting with T is returned
    ''' unchanged, and T without N gives "". Example: "T0102030405N5551234" has N at position 12, so
    ''' Substring(12, 7) returns "5551234".
    ''' </summary>
    Private Function Decodefsk(ByVal cid As String) As String
        On Error GoTo E1
        Dim st
        Dim c1 As Object
        Dim dt As Object
        st = InStr(1, cid, "T", vbTextCompare)
        Decodefsk = ""
        If st = 1 Then
            c1 = InStr(1, cid, "N", vbTextCompare)
            If c1 = 0 Then
                ' Suspicious
                Return ""
            End If
            dt = cid.Substring(0, 10) ' Date and Time
            If ucIconWindows.m_bAutoAdjustTime Then
                SetLocalSyatemTime(dt)
            End If

            ' c1 is the 1-based position of N, which is also the 0-based index of the character
            ' after it, so the N itself is dropped.
            cid = cid.Substring(c1, Len(cid) - c1)
        End If
        Return cid
E1:

    End Function
    ''' <summary>
    ''' Sets the system clock from time fields at fixed positions in a caller-ID string of at least
    ''' ten characters. The parsed local time is converted to UTC because SetSystemTime takes UTC. A
    ''' parse or range error, or SetSystemTime returning 0 (for example without the right to change
    ''' the clock), ends silently at E1.
    ''' </summary>
    Private Sub SetLocalSyatemTime(ByVal Str As String)
        On Error GoTo E1

        If Str.Length < 10 Then GoTo E1

        Dim ss As SYSTEMTIME


        Dim iyear, imonth, iday, ihour, imin, isec, imilli As Integer


        iyear = Val(Mid(Str, 2, 2))

        imonth = Val(Mid(Str, 4, 2))
        iday = Val(Mid(Str, 6, 2))
        If iday <= 0 Then iday = 1
        ihour = Val(Mid(Str, 8, 2))
        If ihour <= 0 Then ihour = 0
        imin = Val(Mid(Str, 10, 2))
        isec = Val(Mid(10, 2))
        Dim ArchiveDateTime As Date
        Dim ArchiveDateTimeUtc As Date
        Dim timeDif As TimeSpan
        ArchiveDateTime = New Date(Now.Year, iyear, imonth, ihour, imin, isec)
        ArchiveDateTimeUtc = ArchiveDateTime.ToUniversalTime()
        timeDif = DateTime.UtcNow - ArchiveDateTimeUtc

        ' The clock is changed only when the received time is at least 60 seconds behind the
        ' current time. Times less than a minute behind, or ahead of now, leave the clock alone.
        If timeDif.TotalSeconds < 60 Then Exit Sub

        ss = New SYSTEMTIME

        ' The year comes from the local clock, not from the received string.
        ss.wYear = Year(Now)
        ss.wMonth = ArchiveDateTimeUtc.Month
        ss.wDay = ArchiveDateTimeUtc.Day
        ss.wHour = ArchiveDateTimeUtc.Hour
        ss.wMinute = ArchiveDateTimeUtc.Minute
        ss.wSecond = ArchiveDateTimeUtc.Second

        ss.wMilliseconds = 0

        If SetSystemTime(ss) = 0 Then GoTo E1
        Exit Sub
E1:
    End Sub
    Private Function FindIconWindow(ByVal sServer As String, ByVal strcardid As String, ByVal strchannelid As String) As frmIconwindow
        Dim framevr As frmIconwindow
        Dim iwID As String
        Try
            FindIconWindow = Nothing
            sServer = UCase(sServer)
            ' Trim removes spaces around the card and channel, so card " 2 " and channel "5" give
            ' "CARD:2CHANNEL:5", the same key AddNewIconWindow stores in m_sChannelName.
            iwID = "CARD:" & Trim(strcardid) & "CHANNEL:" & Trim(strchannelid)
            For Each framevr In Me
                ' Only windows whose m_bEnableTimer is still True match. Once OnHook or DestroyAll
                ' clears it, the next event on that channel opens a new window. Server names are
                ' compared upper-cased with hyphens removed. The first match wins.
                If framevr.m_sChannelName = iwID And framevr.m_bEnableTimer And UCase(framevr.m_sServer).Replace("-", "") = sServer.Replace("-", "") Then
                    Return framevr
                End If
            Next

        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same key as FindIconWindow but skips the m_bEnableTimer test and compares the
    ''' server exactly, case-sensitively. OnHook therefore still reaches a window that an earlier
    ''' OnHook or DestroyAll already deactivated.
    ''' </summary>
    Private Function FindExistingIconWindow(ByVal sServer As String, ByVal strcardid As String, ByVal strchannelid As String) As frmIconwindow
        Dim framevr As frmIconwindow
        Dim iwID As String
        Try
            FindExistingIconWindow = Nothing

            iwID = "CARD:" & Trim(strcardid) & "CHANNEL:" & Trim(strchannelid)
            For Each framevr In Me
                If framevr.m_sChannelName = iwID And framevr.m_sServer = sServer Then
                    Return framevr
                End If
            Next

        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Applies an edited name and company to the window whose ID is the number in
    ''' sNumberOrIconIdOrSaveType and links that window to the phone-book ID in Obj. Any other
    ''' window already linked to that phone-book ID gets the same labels. Example: text "4" and Obj
    ''' 17 update window 4, set its iPhoneBookID to 17, and relabel every window already linked to
    ''' 17.
    ''' </summary>
    Private Sub Modify(ByVal mr As clsRecMessage, Optional ByVal retry As Boolean = False)
        Dim frmicomwin As frmIconwindow = Nothing
        Try
            Dim iPhoneBookId As Integer = -1
            Dim id As Integer = -1
            Try
                ' A parse failure also skips the conversion of Obj, so both id and iPhoneBookId stay -1.
                id = Integer.Parse(mr.sNumberOrIconIdOrSaveType)
                iPhoneBookId = CInt(mr.Obj)
            Catch ex As Exception
            End Try

            For i = 0 To Me.Count - 1
                frmicomwin = Me.Item(i)
                ' If parsing failed, both comparisons are against -1.
                If frmicomwin.ID = id Then
                    frmicomwin.lblname.Text = mr.sCardNumOrName
                    frmicomwin.lblCompany.Text = mr.sChannelNumOrCompany
                    frmicomwin.iPhoneBookID = iPhoneBookId

                ElseIf frmicomwin.iPhoneBookID = iPhoneBookId Then
                    frmicomwin.lblname.Text = mr.sCardNumOrName
                    frmicomwin.lblCompany.Text = mr.sChannelNumOrCompany

                End If

            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Marks the active window's line as off hook, adding the save picture for a save change. With
    ''' no active window it creates one: a Scheduling window when the number field contains
    ''' "ManualSave", otherwise a Call window. With sch set it only creates a Scheduling window, and
    ''' leaves an existing window untouched.
    ''' </summary>
    Private Sub OffHook(ByVal msg As clsRecMessage, ByVal SaveStateChange As Boolean, Optional ByVal sch As Boolean = False)
        On Error GoTo EE
        Dim frmicomwin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, msg.sChannelNumOrCompany)
        If Not sch Then
            If Not frmicomwin Is Nothing Then
                frmicomwin.PicOffHook.Visible = True
                If SaveStateChange Then frmicomwin.picSave.Visible = True
            Else
                If msg.sNumberOrIconIdOrSaveType.Contains("ManualSave") Then
                    AddNewIconWindow(msg, enmIconType.Scheduling, SaveStateChange)
                Else
                    AddNewIconWindow(msg, enmIconType.Call, SaveStateChange)

                End If
            End If
        Else
            If Not frmicomwin Is Nothing Then Return
            AddNewIconWindow(msg, enmIconType.Scheduling, SaveStateChange)
        End If
        Exit Sub
EE:
    End Sub
    ''' <summary>
    ''' Frees one rank and passes the card field as the rank threshold, so RefreshAll moves each
    ''' visible window ranked above it down one slot. A card field that cannot convert to the Long
    ''' parameter raises an exception that ends in the worker loop's catch.
    ''' </summary>
    Private Sub Close(ByVal msg As clsRecMessage)

        m_iNextRank = m_iNextRank - 1
        If m_iNextRank < 1 Then m_iNextRank = 1
        RefreshAll(False, msg.sCardNumOrName)
    End Sub
    ''' <summary>
    ''' Fully removes the window carried in Obj. It takes the window out of the collection, asks for
    ''' its online playback to stop, closes its rank gap and closes the form.
    ''' </summary>
    Private Sub Destroy(ByVal msg As clsRecMessage)
        Dim frmicomwin As frmIconwindow
        Dim evnt As clsEventManager
        Try

            frmicomwin = msg.Obj
            Try
                ' Removing the window first keeps RefreshAll below from moving the window being
                ' destroyed.
                Remove(frmicomwin)
            Catch
            End Try
            If frmicomwin.m_bOnline Then
                Try
                    evnt = New clsEventManager()
                    ' Playback still running for this channel is asked to stop through a
                    ' StopOnlinePlay event posted with clsEventManager.
                    evnt.AddMessage(enmEventType.StopOnlinePlay, frmicomwin.m_sServer, frmicomwin.m_sCardId, frmicomwin.m_sChannelid, "", Nothing, "", "")
                Catch ex As Exception

                End Try
            End If
            ' Only a window that was shown here holds a rank of 1 or more; a window added hidden
            ' was never given a rank by this class. Example: with ranks 1, 2 and 3, destroying
            ' rank 2 drops m_iNextRank from 4 to 3, and the rank-3 window moves to slot 2.
            If frmicomwin.m_iRank >= 1 Then
                m_iNextRank = m_iNextRank - 1
                If m_iNextRank <= 0 Then m_iNextRank = 1
                RefreshAll(False, frmicomwin.m_iRank)
            End If
            frmicomwin.Timer1.Enabled = False
            frmicomwin.Close()
            frmicomwin = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Ends activity on a channel by hiding the off-hook picture and clearing m_bEnableTimer. bPoll
    ''' shows the poll picture and hides the save picture, while a plain save change hides only the
    ''' save picture. For a save change on a window with online playback, it raises
    ''' RaiseOnWantOnlinePlay for the channel.
    ''' </summary>
    Private Sub OnHook(ByVal msg As clsRecMessage, ByVal SaveStatechange As Boolean, Optional ByVal bPoll As Boolean = False)
        Dim frmicomwin As frmIconwindow
        Try
            frmicomwin = FindExistingIconWindow(msg.Server, msg.sCardNumOrName, msg.sChannelNumOrCompany)
            If Not frmicomwin Is Nothing Then
                frmicomwin.PicOffHook.Visible = False
                frmicomwin.m_bEnableTimer = False
                If bPoll Then
                    frmicomwin.PicPoll.Visible = True
                    frmicomwin.picSave.Visible = False
                ElseIf SaveStatechange Then
                    frmicomwin.picSave.Visible = False
                Else
                    frmicomwin.PicOffHook.Visible = False

                End If


                If SaveStatechange Then
                    If frmicomwin.m_bOnline Then
                        ucIconWindows.This.RaiseOnWantOnlinePlay(msg.Server, _
                         msg.sCardNumOrName, msg.sChannelNumOrCompany, 1, False)
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows a caller ID on the channel's active window, or creates a Cid window when there is
    ''' none. The dispatch always passes isFSK False, so on that path the ID text is used as
    ''' received.
    ''' </summary>
    Private Sub Cid(ByVal msg As clsRecMessage, ByVal isFSK As Boolean, ByVal savestate As Boolean)
        Try
            Dim frmicomwin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, msg.sChannelNumOrCompany)

            If isFSK Then
                msg.sChannelNumOrCompany = Decodefsk(msg.sChannelNumOrCompany)
            Else
            End If

            If Not frmicomwin Is Nothing Then

                ' A three-character ID that arrives before any subscriber is known is handled as a
                ' subscriber detection instead of a caller ID.
                If msg.Obj.ToString.Length = 3 Then
                    If frmicomwin.lblSubscriber.Text.Length = 0 Then
                        SubscriberDetect(msg)
                        Exit Sub
                    End If
                End If
                frmicomwin.lblcNum.Text = "Cid:"
                frmicomwin.lblphone.Text = msg.Obj
                ' IDs accumulate. A window holding "123" that receives "456" ends with
                ' m_sPhonenumber "123,Cid:456", while lblphone shows only "456".
                If frmicomwin.m_sPhonenumber.Length > 0 Then
                    frmicomwin.m_sPhonenumber &= ",Cid:"
                End If
                frmicomwin.m_sPhonenumber &= msg.Obj
                frmicomwin.m_enmCidType = IIf(isFSK, enmCidType.FSK, enmCidType.DTMF)
                ' savestate is True for CID events and False for Ident events.
                If savestate Then
                    frmicomwin.picSave.Visible = True
                End If

            Else
                AddNewIconWindow(msg, enmIconType.Cid, savestate)
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Updates the ring count on the channel's active window, or creates a Ring window when there
    ''' is none. A non-numeric count leaves the label as it is. DoorBell events arrive with
    ''' SaveState True and show the save picture.
    ''' </summary>
    Private Sub Ring(ByVal msg As clsRecMessage, ByVal SaveState As Boolean)
        Try
            Dim frmicomwin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, msg.sChannelNumOrCompany)
            If Not frmicomwin Is Nothing Then
                If IsNumeric(msg.sNumberOrIconIdOrSaveType) Then frmicomwin.lblRing.Text = msg.sNumberOrIconIdOrSaveType
                If SaveState Then frmicomwin.picSave.Visible = True


            Else
                AddNewIconWindow(msg, enmIconType.Ring, SaveState)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One blink step for alarmed windows. Each window with m_bAlaram gets the dark or light colour
    ''' of its kind, depending on m_bInAlarmedColor, and then the flag flips. Example: with the flag
    ''' False, all alarmed windows turn light and the flag becomes True, so the next pass turns them
    ''' dark. Windows without an alarm are not touched.
    ''' </summary>
    Private Sub SyncAllAlarm()
        Dim bAlarmed As Boolean = False
        Try
            Dim i As Integer = 0
            For i = 0 To Me.Count - 1
                Dim frmIconWin = Me.Item(i)
                If frmIconWin.m_bAlaram Then
                    bAlarmed = True
                    If frmIconWin.m_enmType = enmIconType.Call Then
                        If m_bInAlarmedColor Then
                            frmIconWin.pnl.BackColor = m_clDarkDIALBackColor
                        Else
                            frmIconWin.pnl.BackColor = m_clDIALBackColor
                        End If
                    ElseIf frmIconWin.m_enmType = enmIconType.Scheduling Then
                        If m_bInAlarmedColor Then
                            frmIconWin.pnl.BackColor = m_clDarkSchBackColor
                        Else
                            frmIconWin.pnl.BackColor = m_clSchBackColor
                        End If
                    Else
                        If m_bInAlarmedColor Then
                            frmIconWin.pnl.BackColor = m_clDarkCIDBackColor
                        Else
                            frmIconWin.pnl.BackColor = m_clCIDBackColor
                        End If
                    End If
                End If
            Next
            If bAlarmed Then m_bInAlarmedColor = Not m_bInAlarmedColor
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows a window that AddNewIconWindow created hidden, giving it the next rank and placing it
    ''' with column arithmetic; a window that is already visible keeps its rank.
    ''' </summary>
    Private Sub ShowIconwindow(ByVal msg As clsRecMessage)
        Dim utp As Integer
        Try
            Dim frmicomwin As frmIconwindow = msg.Obj
            If frmicomwin.Visible Then Exit Sub
            frmicomwin.m_iRank = m_iNextRank
            m_iNextRank = m_iNextRank + 1

            If frmicomwin.m_iRank > m_iNumIcon Then

                ' Each column holds m_iNumIcon + 1 windows. Example with m_iNumIcon 8: rank 9
                ' gives 9 Mod 9 = 0, so Top is the screen height minus 9 window heights and Left
                ' is one width from the right, the top of the first column. Rank 10 gives
                ' remainder 1, so it sits at the bottom of the second column, two widths from the
                ' right.
                If frmicomwin.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                    utp = m_iscreenHeight - frmicomwin.Height
                    frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                    frmicomwin.Left = m_iscreenwidth - (Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) * frmicomwin.Width)
                Else
                    utp = m_iscreenHeight - frmicomwin.Height
                    frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                    frmicomwin.Left = m_iscreenwidth - ((Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) + 1) * frmicomwin.Width)
                End If

            Else
                frmicomwin.Top = m_iscreenHeight - (frmicomwin.m_iRank * frmicomwin.Height)
                frmicomwin.Left = m_iscreenwidth - frmicomwin.Width - 5
            End If
            frmicomwin.Show()
            frmicomwin.Visible = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ForceStopSave(ByRef msg As clsRecMessage)
    End Sub

    ''' <summary>
    ''' For messages from the server named ARCHIVESERVER, removes line breaks from the Obj text and
    ''' splits it on "{". With three or more pieces, the second and third lose their spaces and "}".
    ''' Example: "a{ 1 }{ 2 }" gives the pieces "a", "1" and "2". Messages from other servers are
    ''' ignored.
    ''' </summary>
    Private Sub PrepareOfflieSearch(ByRef msg As clsRecMessage)
        Dim bkp As String
        Dim p() As String = Nothing
        bkp = msg.Obj
        If msg.Server <> "ARCHIVESERVER" Then
        Else
            bkp = bkp.Replace(vbLf, "")
            bkp = bkp.Replace(vbCr, "")
            If bkp.Length <= 0 Then Exit Sub
            p = bkp.Split("{")

            If p.Length > 2 Then
                p(1) = p(1).Replace(" ", "")
                p(1) = p(1).Replace("}", "")
                p(2) = p(2).Replace(" ", "")
                p(2) = p(2).Replace("}", "")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reverses the order of three groups in a string. Backslashes are inserted after the fourth
    ''' and sixth characters, commas are removed, and the groups are joined in reverse order.
    ''' Example: "12345678" becomes "1234\56\78" and then "78\56\1234". The positions count any
    ''' commas, because commas are removed after the insertions, and strings shorter than six
    ''' characters are left unchanged.
    ''' </summary>
    Private Sub CorrectRighToLeft(ByRef m As String)

        Dim b() As String

        If m.Length < 6 Then Exit Sub
        m = m.Insert(4, "\")
        m = m.Insert(7, "\")
        m = m.Replace(",", "")

        b = m.Split("\")
        If b.Length > 2 Then

            m = b(2) & "\" & b(1) & "\" & b(0)

        End If

    End Sub
    ''' <summary>
    ''' Fills the channel's active window with contact details returned by a lookup. Text containing
    ''' a comma is decoded by DecodeContactInfo into the window's phone info, name, company and
    ''' phone-book ID, and the wait picture is hidden. Text without a comma clears the name, company
    ''' and info labels.
    ''' </summary>
    Private Sub FindContact(ByVal msgr As clsRecMessage)
        Try
            Dim frmicomwin As frmIconwindow = FindIconWindow(msgr.Server, msgr.sCardNumOrName, msgr.sChannelNumOrCompany)
            If Not frmicomwin Is Nothing Then
                Dim info As clsPhoneInfo
                If msgr.sNumberOrIconIdOrSaveType.Contains(",") Then

                    info = DecodeContactInfo(msgr.sNumberOrIconIdOrSaveType)
                    frmicomwin.m_PhoneInfo = info
                    frmicomwin.picWait.Visible = False
                    frmicomwin.lblname.Text = info.sChName
                    frmicomwin.lblCompany.Text = info.sCompany
                    frmicomwin.iPhoneBookID = info.iId
                    ' When sQuratin has more than one character, lblInfo shows it with sQStartTime
                    ' and sQEndTime, each regrouped by CorrectRighToLeft. Otherwise lblInfo shows
                    ' sCauser and the regrouped sDate, provided the date is longer than seven
                    ' characters and sCauser is not empty. The label prefixes are fixed text.
                    If info.sQuratin.Length > 1 Then

                        CorrectRighToLeft(info.sQStartTime)
                        CorrectRighToLeft(info.sQEndTime)

                        frmicomwin.lblInfo.Text = "قرنطینه توسط: " & _
                         info.sQuratin & vbLf & vbCr & "از " & info.sQStartTime & " تا " & info.sQEndTime

                    Else
                        If (info.sDate.Length > 7) AndAlso info.sCauser.Length > 0 Then
                            CorrectRighToLeft(info.sDate)
                            info.sDate = info.sDate.Insert(0, "در تاریخ              : ")
                            frmicomwin.lblInfo.Text = "ایجاد شده توسط: " & info.sCauser & vbLf & vbCr & info.sDate
                        Else
                            frmicomwin.lblInfo.Text = ""

                        End If
                    End If

                Else
                    frmicomwin.lblname.Text = ""
                    frmicomwin.lblCompany.Text = ""
                    frmicomwin.lblInfo.Text = ""


                End If
            End If
            msgr = Nothing

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Marks online playback as off on the channel's active window and restores the button image
    ''' and flat border; StartOnlinePlay does the reverse. Destroy, DisableAll and OnHook test
    ''' m_bOnline to decide whether playback must be stopped.
    ''' </summary>
    Private Sub StopOnlinePlay(ByVal msg As clsRecMessage)

        Try
            Dim frmIconWin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, _
                msg.sChannelNumOrCompany)
            If Not frmIconWin Is Nothing Then
                frmIconWin.m_bOnline = False
                frmIconWin.PicOnlinePlay.Image = My.Resources.Voise_On
                frmIconWin.PicOnlinePlay.BorderStyle = BorderStyle.None
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub StartOnlinePlay(ByVal msg As clsRecMessage)

        Try
            Dim frmIconWin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, _
                msg.sChannelNumOrCompany)
            If Not frmIconWin Is Nothing Then
                frmIconWin.m_bOnline = True
                frmIconWin.PicOnlinePlay.Image = My.Resources.Voise_Off
                frmIconWin.PicOnlinePlay.BorderStyle = BorderStyle.FixedSingle
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies a dialled number, user DTMF digits or extra data to the channel's active window;
    ''' with no active window the message is dropped.
    ''' </summary>
    Private Sub Number(ByVal msg As clsRecMessage, Optional ByVal bUserDTMF As Boolean = False)

        Try
            Dim frmicomwin As frmIconwindow = FindIconWindow(msg.Server, msg.sCardNumOrName, msg.sChannelNumOrCompany)

            If Not frmicomwin Is Nothing Then
                If bUserDTMF Then
                    ' User DTMF text is appended to lblInfo, so repeated events build up a longer
                    ' text.
                    frmicomwin.lblInfo.Text += "User DTMF: " + msg.Obj
                    msg = Nothing
                    Exit Sub
                End If
                ' Call and Subscriber windows replace the number with each event instead of
                ' appending to it, unlike Cid.
                If frmicomwin.m_enmType = enmIconType.Call OrElse _
                    frmicomwin.m_enmType = enmIconType.Subscriber Then

                    frmicomwin.m_sPhonenumber = msg.sNumberOrIconIdOrSaveType

                    frmicomwin.lblphone.Text = msg.sNumberOrIconIdOrSaveType

                ElseIf frmicomwin.m_enmType = enmIconType.Scheduling Then
                    If msg.Obj Is Nothing Then Exit Sub
                    frmicomwin.m_sPhonenumber = msg.sNumberOrIconIdOrSaveType
                    frmicomwin.lblphone.Text = frmicomwin.m_sPhonenumber
                Else
                    frmicomwin.AdditionalInfoToolStripMenuItem.Tag = msg.Obj
                End If
                msg = Nothing
            Else
            End If

        Catch ex As Exception


        End Try

    End Sub
    ''' <summary>
    ''' Reports whether any window holds the given channel key, ignoring the server and
    ''' m_bEnableTimer. The i &lt; Count test stops the scan if the collection shrinks during it,
    ''' and an error returns False through E1.
    ''' </summary>
    Private Function IsFindIconWindow(ByVal iwID As String) As Boolean
        On Error GoTo E1
        Dim frmicomwin As frmIconwindow

        For i = 0 To Me.Count - 1
            If i < Me.Count Then
                frmicomwin = Me.Item(i)
                If frmicomwin.m_sChannelName = iwID Then Return True
            Else
                Exit For
            End If
        Next
        Return False
E1:
    End Function
    ''' <summary>
    ''' Splits a comma-separated record of at least ten fields, in the order name, sDate, sCauser,
    ''' company, sQuratin, sQStartTime, sQEndTime, address, notes and phone-book ID. With fewer
    ''' fields the whole text stays as the name. Line breaks are removed from the name only, and a
    ''' non-numeric tenth field leaves iId at 0 because TryParse writes 0 on failure. A comma inside
    ''' a value shifts every later field.
    ''' </summary>
    Private Function DecodeContactInfo(ByVal s As String) As clsPhoneInfo
        Dim p() As String
        Dim info As clsPhoneInfo
        info = New clsPhoneInfo
        info.sChName = s

        Try

            p = s.Split(",")
            If p.Length > 9 Then


                info.sChName = p(0)
                info.sChName = info.sChName.Replace(vbLf, "")
                info.sChName = info.sChName.Replace(vbCr, "")
                info.sDate = p(1)
                info.sCauser = p(2)
                info.sCompany = p(3)
                info.sQuratin = p(4)
                info.sQStartTime = p(5)
                info.sQEndTime = p(6)
                info.sAddress = p(7)
                info.sNotes = p(8)
                Integer.TryParse(p(9), info.iId)
            End If
            Return info

        Catch ex As Exception
            Return info

        End Try
        Return info

    End Function
    ''' <summary>
    ''' Decides from the user's channel table whether a channel may get an icon window. The key is
    ''' SERVER&amp;CARD&amp;CHANNEL, upper-cased with spaces removed, for example
    ''' "REC1&amp;2&amp;5". The first row whose key matches decides, and the channel is allowed only
    ''' when that row's iAccessLevel is 1. A channel with no row, or no table at all, is allowed.
    ''' </summary>
    Private Function IsChannelActive(ByVal sChannel As String) As Boolean
        Dim drv As DataRow

        If Not ucIconWindows.m_uc.m_UserInfo.tbChannels Is Nothing Then

            For i As Integer = 0 To ucIconWindows.m_uc.m_UserInfo.tbChannels.Rows.Count - 1
                drv = ucIconWindows.m_uc.m_UserInfo.tbChannels.Rows(i)
                If UCase(drv("ServerName") + "&" + drv("CardNum").ToString + "&" + drv("ChannelNum").ToString).Replace(" ", "") = sChannel Then
                    If drv("iAccessLevel") = 1 Then
                        Return True

                    Else
                        Return False

                    End If
                End If
            Next
            Return True
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Looks up the configured name of a channel by server name, card number and channel number
    ''' with a parameterised query. It returns chn when no connection is obtained and Nothing on any
    ''' failure. ExecuteScalar gives Nothing when no row matches, and AddNewIconWindow then builds
    ''' the label from the server and the message's channel name. The connection is closed after
    ''' each query.
    ''' </summary>
    Private Function GetChannelName(ByVal card As String, ByVal channel As String, ByVal chn As String, ByVal sServer As String) As String

        Dim sfname As String
        Try
            m_con = m_sql.SimpleConnectToDB(m_con)
            If m_con Is Nothing Then GetChannelName = chn : Exit Function
            m_com.Connection = m_con
            m_com.CommandText = "select ch.[name] from OfflineChannel ch  " & _
                    "inner join OfflineRecordServers rs   on rs.ServerId = ch.RecordServerId  inner join OfflineCard c on c.cardid = ch.cardid " & _
          "where rs.ServerName = @ServerName and c.CardNum = @CardNum and ch.ChannelNum = @ChannelNum"
            m_com.Parameters.Clear()
            m_com.Parameters.AddWithValue("@ServerName", sServer)
            m_com.Parameters.AddWithValue("@CardNum", card)
            m_com.Parameters.AddWithValue("@ChannelNum", channel)
            sfname = m_com.ExecuteScalar
            Try
                m_con.Close()
            Catch ex As Exception

            End Try
            Return sfname
        Catch ex As Exception
            Try
                m_con.Close()
            Catch ex1 As Exception

            End Try
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' When m_bDecodeFSK is on and the text contains an n in either case, returns what follows the
    ''' last lowercase "n", or the last uppercase "N" when there is no lowercase one. Otherwise the
    ''' text is returned unchanged. Example: "T0101N5551234" gives "5551234", and "a n12 N34" gives
    ''' "12 N34" because lowercase is searched first.
    ''' </summary>
    Private Function CheckFSK(ByVal sPure As String) As String
        CheckFSK = sPure
        Dim LastIndexOfN As Integer
        Try


            If ucIconWindows.m_bDecodeFSK AndAlso (sPure.Contains("n") OrElse sPure.Contains("N")) Then

                LastIndexOfN = sPure.LastIndexOf("n")
                If LastIndexOfN >= 0 Then
                    CheckFSK = sPure.Substring(LastIndexOfN + 1)
                Else
                    LastIndexOfN = sPure.LastIndexOf("N")
                    If LastIndexOfN >= 0 Then CheckFSK = sPure.Substring(LastIndexOfN + 1)

                End If


            End If

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Creates, sets up and registers a window for a channel with no active window. Messages whose
    ''' card or channel text contains "256" anywhere get no window, and neither do channels refused
    ''' by IsChannelActive. Each kind sets its own labels, pictures and light and dark colours
    ''' before the window is placed and added.
    ''' </summary>
    Private Sub AddNewIconWindow(ByVal msg As clsRecMessage, ByVal niwtype As enmIconType, Optional ByVal SetSaveState As Boolean = False)
        Dim utp As Long
        Dim frmicomwin As frmIconwindow
        Try
            If msg.sCardNumOrName.Contains("256") Then Exit Sub
            If msg.sChannelNumOrCompany.Contains("256") Then Exit Sub

            frmicomwin = New frmIconwindow
            If Not IsChannelActive(UCase(Trim(msg.Server) & "&" & msg.sCardNumOrName & "&" & msg.sChannelNumOrCompany).Replace(" ", "")) Then Exit Sub
            Try

                frmicomwin.SuspendLayout()

                frmicomwin.m_sCardId = Trim(msg.sCardNumOrName)
                frmicomwin.m_sChannelid = Trim(msg.sChannelNumOrCompany)

                ' Each new window takes the current m_iNextID, and the counter then moves on.
                frmicomwin.ID = m_iNextID
                frmicomwin.m_sRefrence = msg.Refrence
                m_iNextID = m_iNextID + 1
                ' The name from the database is preferred for the label.
                frmicomwin.m_sSqlChannelName = GetChannelName(msg.sCardNumOrName, msg.sChannelNumOrCompany, msg.strChannelName, msg.Server)
                If frmicomwin.m_sSqlChannelName Is Nothing Then
                    frmicomwin.lblServer.Text = msg.Server & ":" & msg.strChannelName
                Else
                    frmicomwin.lblServer.Text = frmicomwin.m_sSqlChannelName
                End If
                frmicomwin.m_sChannelName = "CARD:" & frmicomwin.m_sCardId & "CHANNEL:" & frmicomwin.m_sChannelid
                frmicomwin.m_sServer = msg.Server
                frmicomwin.m_enmType = niwtype
                If SetSaveState Then frmicomwin.picSave.Visible = True
                Select Case niwtype
                    Case enmIconType.Ring
                        frmicomwin.lblRing.Visible = True
                        frmicomwin.lblRing.Text = msg.sNumberOrIconIdOrSaveType
                        frmicomwin.lblcNum.Text = "Cid:"
                        frmicomwin.lblphone.Text = "[UnKnown]"
                        frmicomwin.m_sPhonenumber = frmicomwin.lblphone.Text
                        frmicomwin.pnl.BackColor = m_clCIDBackColor
                        frmicomwin.m_clDarkBkColor = m_clDarkCIDBackColor
                    Case enmIconType.Cid
                        frmicomwin.lblRing.Visible = True
                        frmicomwin.lblcNum.Text = "Cid:"
                        frmicomwin.lblphone.Text = msg.sNumberOrIconIdOrSaveType
                        frmicomwin.m_sPhonenumber = msg.sNumberOrIconIdOrSaveType
                        frmicomwin.pnl.BackColor = m_clCIDBackColor
                        frmicomwin.m_clDarkBkColor = m_clDarkCIDBackColor

                    Case enmIconType.Call
                        frmicomwin.pnl.BackColor = m_clDIALBackColor
                        frmicomwin.m_clDarkBkColor = m_clDarkDIALBackColor
                        frmicomwin.picCID.Visible = False
                        frmicomwin.picDiall.Visible = True
                        frmicomwin.m_sPhonenumber = ""

                    Case enmIconType.Subscriber
                        frmicomwin.lblSubscriber.Text = msg.sNumberOrIconIdOrSaveType.Replace("<", "")
                        frmicomwin.pnl.BackColor = m_clDIALBackColor
                        frmicomwin.m_clDarkBkColor = m_clDarkDIALBackColor
                        frmicomwin.picCID.Visible = False
                        frmicomwin.picDiall.Visible = True
                        frmicomwin.m_sPhonenumber = ""

                    Case enmIconType.Scheduling
                        frmicomwin.lblRing.Visible = True
                        frmicomwin.lblRing.Text = ""
                        frmicomwin.lblphone.Text = ""
                        frmicomwin.m_sPhonenumber = ""
                        frmicomwin.Picsch.Visible = True
                        frmicomwin.picCID.Visible = False
                        frmicomwin.picDiall.Visible = False
                        frmicomwin.pnl.BackColor = m_clSchBackColor
                        frmicomwin.m_clDarkBkColor = m_clDarkSchBackColor
                End Select

                ' The window is shown only when the display filter is All, equals the window's
                ' kind, or is Cid for a Ring window. Otherwise it is added hidden and without a
                ' rank, and a later ShowIconwindow can show it.
                If ucIconWindows.m_icontypeShowIcon = enmIconType.All Or ucIconWindows.m_icontypeShowIcon = frmicomwin.m_enmType _
                     Or (frmicomwin.m_enmType = enmIconType.Ring AndAlso ucIconWindows.m_icontypeShowIcon = enmIconType.Cid) Then

                    frmicomwin.m_iRank = m_iNextRank

                    ' Ranks up to m_iNumIcon + 1 stack up the rightmost column, 5 pixels from the
                    ' edge. Example with screen height 1040, window height 100 and rank 3: Top is
                    ' 1040 - 300 = 740.
                    If frmicomwin.m_iRank > m_iNumIcon + 1 Then
                        If frmicomwin.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                            utp = m_iscreenHeight - frmicomwin.Height
                            frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                            frmicomwin.Left = m_iscreenwidth - (Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) * frmicomwin.Width)
                        Else
                            utp = m_iscreenHeight - frmicomwin.Height
                            frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                            frmicomwin.Left = m_iscreenwidth - ((Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) + 1) * frmicomwin.Width)
                        End If

                    Else
                        frmicomwin.Top = m_iscreenHeight - (frmicomwin.m_iRank * frmicomwin.Height)
                        frmicomwin.Left = m_iscreenwidth - frmicomwin.Width - 5
                    End If
                    frmicomwin.ResumeLayout(False)
                    frmicomwin.Show()
                    ' The rank counter moves only when a window is actually shown.
                    m_iNextRank = m_iNextRank + 1
                Else
                    frmicomwin.Hide()
                End If


                frmicomwin.Timer1.Enabled = True
                frmicomwin.ID = m_iNextID
                If ucIconWindows.m_bTopmostIconWindow Then
                    frmicomwin.TopMost = True
                Else
                    frmicomwin.TopMost = False
                End If
                ' The window joins the collection last, after its key and server are set, so
                ' FindIconWindow finds it from the next message onward.
                Me.Add(frmicomwin)
                frmicomwin = Nothing
                Exit Sub
            Catch ex As Exception
            End Try
        Catch exbad As System.ComponentModel.Win32Exception
            Debug.Print(exbad.Message + " in addnew")
        End Try

    End Sub

    ''' <summary>
    ''' Repositions windows in one of three modes. With all False, every visible window ranked above
    ''' clid moves down one rank, closing the gap left by a removed window. With all True, every
    ''' hidden window gets the next rank and is made visible. With OnlyVisible, visible windows keep
    ''' their rank and are only re-placed. Errors end silently through E1.
    ''' </summary>
    Private Sub RefreshAll(ByVal all As Boolean, Optional ByVal clid As Long = -1,
                           Optional ByVal OnlyVisible As Boolean = False, Optional ByVal bResize As Boolean = False)
        On Error GoTo E1
        Dim utp As Long
        Dim frmicomwin As frmIconwindow
        Dim i As Long
        ' A partial refresh needs a rank threshold, so a clid below 0 without all does nothing.
        If clid < 0 And Not all Then Exit Sub
        For i = 0 To Me.Count - 1
            ' Guards against the collection shrinking during the loop.
            If i < Me.Count Then
                frmicomwin = Me.Item(i)
                If (frmicomwin.m_iRank >= 0 And frmicomwin.m_iRank > clid And frmicomwin.Visible And Not all) _
                Or (all And Not frmicomwin.Visible) Or (OnlyVisible AndAlso frmicomwin.Visible) Then

                    If Not all And Not OnlyVisible Then
                        frmicomwin.m_iRank = frmicomwin.m_iRank - 1
                    Else
                        If Not OnlyVisible Then
                            frmicomwin.m_iRank = m_iNextRank
                            m_iNextRank = m_iNextRank + 1
                        End If
                    End If

                    ' In a resize, a window with rank 0 is left where it is and stays hidden.
                    If bResize AndAlso frmicomwin.m_iRank = 0 Then Continue For

                    ' Uses the same column arithmetic as AddNewIconWindow.
                    If frmicomwin.m_iRank > m_iNumIcon + 1 Then

                        If frmicomwin.m_iRank Mod (m_iNumIcon + 1) = 0 Then
                            utp = m_iscreenHeight - frmicomwin.Height
                            frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                            frmicomwin.Left = m_iscreenwidth - (Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) * frmicomwin.Width)
                        Else
                            utp = m_iscreenHeight - frmicomwin.Height
                            frmicomwin.Top = utp - (((frmicomwin.m_iRank - 1) Mod (m_iNumIcon + 1)) * frmicomwin.Height)
                            frmicomwin.Left = m_iscreenwidth - ((Fix((frmicomwin.m_iRank / (m_iNumIcon + 1))) + 1) * frmicomwin.Width)
                        End If

                    Else
                        frmicomwin.Top = m_iscreenHeight - (frmicomwin.m_iRank * frmicomwin.Height)
                        frmicomwin.Left = m_iscreenwidth - frmicomwin.Width - 5
                    End If

                    If all Then frmicomwin.Visible = True


                End If
            Else
                Exit For
            End If
        Next
        Exit Sub
E1:
    End Sub

    ''' <summary>
    ''' Records a detected subscriber on the channel's active window, or creates a Call window when
    ''' there is none. If the window is not a Ring or Cid window and already shows a subscriber, the
    ''' message is handled as a number instead. Any "&lt;" characters are removed from the text
    ''' shown.
    ''' </summary>
    Private Sub SubscriberDetect(ByVal msgr As clsRecMessage)
        Try

            Dim frmicomwin As frmIconwindow = FindIconWindow(msgr.Server, msgr.sCardNumOrName, msgr.sChannelNumOrCompany)
            If Not frmicomwin Is Nothing Then
                If frmicomwin.m_enmType <> enmIconType.Ring AndAlso _
                  frmicomwin.m_enmType <> enmIconType.Cid AndAlso frmicomwin.lblSubscriber.Text.Length > 0 Then

                    Number(msgr)
                    Exit Sub

                End If

                frmicomwin.lblSubscriber.Text = msgr.sNumberOrIconIdOrSaveType.Replace("<", "")
            Else
                AddNewIconWindow(msgr, enmIconType.Call, False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Closes and removes every window, taking item 0 each time because Remove shrinks the
    ''' collection. Each window gets the same teardown as in Destroy, including a StopOnlinePlay
    ''' request and rank compaction.
    ''' </summary>
    Private Sub DisableAll()

        While Me.Count > 0


            Dim frmicomwin As frmIconwindow
            Try
                frmicomwin = Me.Item(0)
                Try
                    Remove(frmicomwin)
                Catch
                End Try
                If frmicomwin.m_bOnline Then
                    Try
                        Dim evnt = New clsEventManager()
                        evnt.AddMessage(enmEventType.StopOnlinePlay, frmicomwin.m_sServer, frmicomwin.m_sCardId, frmicomwin.m_sChannelid, "", Nothing, "", "")
                    Catch ex As Exception

                    End Try
                End If
                If frmicomwin.m_iRank >= 1 Then
                    m_iNextRank = m_iNextRank - 1
                    If m_iNextRank <= 0 Then m_iNextRank = 1
                    RefreshAll(False, frmicomwin.m_iRank)
                End If
                frmicomwin.Timer1.Enabled = False
                frmicomwin.Close()
                frmicomwin = Nothing
            Catch ex As Exception
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Does not close windows. It clears m_bEnableTimer on the windows of the named server,
    ''' compared case-insensitively, or on every window when the server is missing or no longer than
    ''' two characters. FindIconWindow then skips those windows, and new events open new ones. msg
    ''' is ByRef, so the upper-cased server name stays in the caller's message.
    ''' </summary>
    Private Sub DestroyAll(ByRef msg As clsRecMessage)
        Dim frmicomwin As frmIconwindow
        Try
            If Not msg.Server Is Nothing AndAlso msg.Server.Length > 2 Then
                msg.Server = UCase(msg.Server)
                Dim i As Integer = 0
                For i = 0 To Me.Count - 1
                    frmicomwin = Me.Item(i)
                    If UCase(frmicomwin.m_sServer) = msg.Server Then frmicomwin.m_bEnableTimer = False
                Next
            Else
                For i As Integer = 0 To Me.Count - 1
                    frmicomwin = Me.Item(i)
                    frmicomwin.m_bEnableTimer = False

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Applies the window size from ucIconWindows to every window and then re-places them.
    ''' RefreshAll with all, OnlyVisible and bResize set matches every window and keeps each rank;
    ''' windows with a rank of 1 or more are re-placed and made visible.
    ''' </summary>
    Private Sub frmIconWindowSizeChanged()
        Dim i As Integer
        Dim frmicomwin As frmIconwindow
        Try
            m_ifrmIconWindowwidth = ucIconWindows.m_iIconWindowWidth
            m_ifrmIconWindowheigth = ucIconWindows.m_iIconWindowHeight
            For i = 0 To Me.Count - 1
                frmicomwin = Me.Item(i)
                frmicomwin.Height = m_ifrmIconWindowheigth
                frmicomwin.Width = m_ifrmIconWindowwidth
            Next
            RefreshAll(True, -1, True, True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Public trigger for one blink step. When any window exists, it posts a SyncAllAlarm event
    ''' through clsEventManager, and the dispatch maps that event to SyncAllAlarm.
    ''' </summary>
    Sub ChecksyncAlarm()
        Try
            Dim evnt As New clsEventManager
            If Me.Count > 0 Then evnt.AddMessage(enmEventType.SyncAllAlarm, "", "", "", "", Nothing, "", "")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Handles OnSet from the settings form held in m_SetDTMFCode. It sends the entered DTMF code
    ''' for that server, card and channel through UcObneTorClient1.UserDTMF, and any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub m_SetDTMFCode_OnSet(ByVal sRecordServer As String,
                                    ByVal sCard As String,
                                    ByVal sChannel As String,
                                    ByVal sDTMF As String) Handles m_SetDTMFCode.OnSet

        Try
            Dim sRetVal As String = ucIconWindows.This.UcObneTorClient1.UserDTMF(sRecordServer,
                                                                                            sCard, sChannel,
                                                                                            sDTMF, "")
            Threading.Thread.Sleep(50)
        Catch ex As Exception

        End Try
    End Sub

End Class
