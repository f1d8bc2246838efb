''' <remarks>
''' Unsafe and DangerousMessage Manager
''' </remarks>
Public Class clsMsgLoopDangerous
    '---- constants for use in MsgWaitForMultipleObjects
    Public Const QS_KEY As Integer = &H1
    Public Const QS_MOUSEMOVE As Integer = &H2
    Public Const QS_MOUSEBUTTON As Integer = &H4
    Public Const QS_POSTMESSAGE As Integer = &H8
    Public Const QS_TIMER As Integer = &H10
    Public Const QS_PAINT As Integer = &H20
    Public Const QS_SENDMESSAGE As Integer = &H40
    Public Const QS_HOTKEY As Integer = &H80
    ''' <summary>
    ''' Composite wake masks are ORs of the single bits above.
    ''' </summary>
    Public Const QS_MOUSE As Integer = (QS_MOUSEMOVE Or QS_MOUSEBUTTON)
    Public Const QS_INPUT As Integer = (QS_MOUSE Or QS_KEY)
    Public Const QS_ALLEVENTS As Integer = (QS_INPUT Or QS_POSTMESSAGE Or _
       QS_TIMER Or QS_PAINT Or QS_HOTKEY)
    ''' <summary>
    ''' QS_ALLINPUT is the mask WaitWithMsgLoop passes; besides the input bits it includes
    ''' QS_SENDMESSAGE, so messages sent from other threads also wake the wait.
    ''' </summary>
    Public Const QS_ALLINPUT As Integer = (QS_SENDMESSAGE Or _
       QS_PAINT Or QS_TIMER Or QS_POSTMESSAGE Or QS_MOUSEBUTTON Or _
       QS_MOUSEMOVE Or QS_HOTKEY Or QS_KEY)
    ''' <summary>
    ''' -1 is the all-bits-set 32-bit value that the wait APIs treat as no timeout; WaitWithMsgLoop
    ''' also uses it to decide not to arm the timer.
    ''' </summary>
    Public Const INFINITE As Integer = -1
    Public Const PM_NOREMOVE As Integer = &H0
    ''' <summary>
    ''' PM_REMOVE takes each message off the queue as it is peeked; the pump combines it with
    ''' PM_NOYIELD.
    ''' </summary>
    Public Const PM_REMOVE As Integer = &H1
    Public Const PM_NOYIELD As Integer = &H2
    Public Const WM_USER As Integer = &H400
    Public Const WM_QUIT As Integer = &H12

    ''' <summary>
    ''' Converts a Double to a 64-bit integer written into the two 32-bit halves of LARGE_INTEGER;
    ''' this is how the timer due time is built.
    ''' </summary>
    Public Declare Function VarI8FromR8 Lib "oleaut32" (ByVal dblIn As Double, _
       ByRef pi64Out As LARGE_INTEGER) As Integer

    ''' <summary>
    ''' pHandles is passed ByRef as a WAITEVENTS_2, so its two consecutive fields serve as the
    ''' native two-handle array that nCount describes.
    ''' </summary>
    Public Declare Function MsgWaitForMultipleObjects Lib "user32" ( _
        ByVal nCount As Integer, ByRef pHandles As WAITEVENTS_2, ByVal fWaitAll As Integer, _
        ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
    Public Declare Function CreateEvent Lib "kernel32" Alias "CreateEventA" ( _
          ByVal lpEventAttributes As Integer, _
          ByVal bManualReset As Integer, _
          ByVal bInitialState As Integer, _
          ByVal lpName As String) As Integer


    Public Declare Function SetEvent Lib "kernel32" ( _
          ByVal hEvent As Integer) As Integer


    Public Declare Function ResetEvent Lib "kernel32" ( _
          ByVal hEvent As Integer) As Integer

    'create a handle to a waitable timer
    Public Declare Function CreateWaitableTimer Lib "kernel32" _
       Alias "CreateWaitableTimerA" ( _
       ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, _
       ByVal lpTimerName As Integer) As Integer

    '--- set the time for the timer to trigger

    Public Declare Function SetWaitableTimer Lib "kernel32" ( _
       ByVal hTimer As Integer, ByRef pDueTime As LARGE_INTEGER, _
       ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, _
       ByVal lpArgToCompletionRoutine As Integer, _
       ByVal fResume As Integer) As Integer

    Public Declare Function CloseHandle Lib "kernel32" ( _
          ByVal hHandle As Integer) As Integer


    '---- GetMessage will retrieve messages associated with the 
    '       window identified by the hwnd

    Public Declare Function GetMessage Lib "user32" Alias "GetMessageA" _
       (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As _
       Integer, ByVal wMsgFilterMax As Integer) As Integer

    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" _
       (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As _
       Integer, ByVal wMsgFilterMax As Integer, ByVal nFlags As Integer) _
       As Integer

    Public Declare Function TranslateMessage Lib "user32" _
       (ByRef lpMsg As MSG) As Integer

    Public Declare Function DispatchMessage Lib "user32" Alias _
       "DispatchMessageA" (ByRef lpMsg As MSG) As Integer

    Public Declare Sub PostQuitMessage Lib "user32" (ByVal nExitCode As Integer)

    ''' <summary>
    ''' Field order fixes the wait's return values: return 0 means hObject1 (the caller's event) was
    ''' signaled, and return 1 means hObject2 (the timer) was.
    ''' </summary>
    Public Structure WAITEVENTS_2
        Dim hObject1 As Integer
        Dim hObject2 As Integer

    End Structure

    ''' <summary>
    ''' Low 32 bits come first and high 32 bits second, which is the little-endian layout of a
    ''' signed 64-bit value.
    ''' </summary>
    Public Structure LARGE_INTEGER
        Dim lowpart As Integer
        Dim highpart As Integer
    End Structure

    'Create the structures needed for the GetMessage/PeekMessage function

    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Fields follow the native message layout in order: window, message id, the two parameters,
    ''' time and cursor position.
    ''' </summary>
    Public Structure MSG
        Dim hwnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure

    ''' <summary>
    ''' Blocks until hEvent is signaled (returns True), the timeout in milliseconds elapses (False),
    ''' WM_QUIT arrives (False) or the watchdog trips (False). While waiting it dispatches window
    ''' messages so the calling thread keeps handling its windows.
    ''' </summary>
    Public Function WaitWithMsgLoop(ByVal hEvent As Integer, _
       ByVal timeout As Integer) As Boolean
        Dim lowDueTime As Double
        Dim createEventResult As Integer
        Dim dueTime As LARGE_INTEGER
        Dim bailOut As Integer


        Dim hMsg As MSG


        ' A negative due time is relative and counted in 100-ns units; for example, a timeout of
        ' 2000 ms gives -20,000,000, which means two seconds from now.
        lowDueTime = timeout * -10000.0
        createEventResult = VarI8FromR8(lowDueTime, dueTime)

        'assert this creates the handle as desired
        Dim hTimer As Integer
        ' Creates an unnamed auto-reset timer with default security; every exit path below closes
        ' it.
        hTimer = CreateWaitableTimer(0, 0, 0)

        System.Diagnostics.Debug.Assert(hTimer <> 0)

        'unless we're supposed to wait forever, setup the waitabletimer
        If timeout <> INFINITE Then


            ' A period of 0 makes the timer fire once, with no completion routine. With INFINITE
            ' the timer is never set, so it never signals, and only the event, WM_QUIT or the
            ' watchdog can end the wait.
            createEventResult = SetWaitableTimer(hTimer, dueTime, 0, 0, 0, 1)
            'assert there was the expected happenstance
            System.Diagnostics.Debug.Assert(createEventResult <> 0)
        End If

        Dim [Handles] As WAITEVENTS_2
        [Handles].hObject1 = hEvent
        [Handles].hObject2 = hTimer

        bailOut = 0
        ' bailOut counts both wait rounds and pumped messages. Once it passes 500 the loop ends
        ' and the function returns its default of False, even though neither the event nor the
        ' timeout happened.
        Do While (True)

            'increment watchdog counter
            bailOut = bailOut + 1

            'watchdog
            If bailOut > 500 Then
                Exit Do
            End If

            'MsgWaitForMultipleObjects is the only call we make in the loop that
            'can lead to stalling.

            Select Case MsgWaitForMultipleObjects(2, [Handles], 0, INFINITE, _
               QS_ALLINPUT)
                ' 0 is the first handle, hEvent.
                Case 0          ' happy day, our event 
                    WaitWithMsgLoop = True
                    CloseHandle(hTimer)
                    Exit Function
                Case 1          ' the waitable Timer fired
                    WaitWithMsgLoop = False
                    CloseHandle(hTimer)
                    Exit Function
                ' Any other return value, normally 2 when new input is queued, leads to draining
                ' the message queue.
                Case Else       ' message available 
                    'process all the messages before returning to the wait loop
                    'watchdog counter for Peek/Translate/Dispatch loop
                    Do While PeekMessage(hMsg, 0, 0, 0, PM_REMOVE Or PM_NOYIELD) <> 0
                        ' Each pumped message also counts toward the watchdog; leaving this inner
                        ' loop early sends control back to the outer check, which then exits.
                        bailOut = bailOut + 1
                        'watchdog
                        If bailOut > 500 Then
                            Exit Do
                        End If

                        If hMsg.message = WM_QUIT Then
                            ' WM_QUIT is posted again so the application's own message loop still
                            ' sees it after this wait returns.
                            PostQuitMessage(hMsg.wParam)
                            WaitWithMsgLoop = False
                            CloseHandle(hTimer)
                            Exit Function

                        Else

                            ' Exceptions thrown by window procedures are swallowed so that one
                            ' failing handler doesn't end the wait.
                            Try
                                TranslateMessage(hMsg)
                                DispatchMessage(hMsg)


                            Catch ex As Exception
                                ' an unhandled exception has crash this module
                            End Try
                        End If
                    Loop

            End Select

        Loop

        ' Reached only when the watchdog ends the loop.
        CloseHandle(hTimer)

    End Function

End Class
