Imports System.Runtime.InteropServices
''' <summary>
''' Waits on an event while keeping this thread's window messages flowing, so the UI stays
''' responsive during the wait.
''' </summary>
Public Class clsMsgLoopDangerous

    Public Declare Function VarI8FromR8 Lib "OLEAUT32" (ByVal dblIn As Double, ByRef pi64Out As LARGE_INTEGER) As Integer
    Public Const QS_KEY = &H1
    Public Const QS_MOUSEMOVE = &H2
    Public Const QS_MOUSEBUTTON = &H4
    Public Const QS_POSTMESSAGE = &H8
    Public Const QS_TIMER = &H10
    Public Const QS_PAINT = &H20
    Public Const QS_SENDMESSAGE = &H40
    Public Const QS_HOTKEY = &H80
    Public Const QS_MOUSE = (QS_MOUSEMOVE Or QS_MOUSEBUTTON)
    Public Const QS_INPUT = (QS_MOUSE Or QS_KEY)
    Public Const QS_ALLEVENTS = (QS_INPUT Or QS_POSTMESSAGE Or QS_TIMER Or QS_PAINT Or QS_HOTKEY)
    Public Const QS_ALLINPUT = (QS_SENDMESSAGE Or QS_PAINT Or QS_TIMER Or QS_POSTMESSAGE Or QS_MOUSEBUTTON Or QS_MOUSEMOVE Or QS_HOTKEY Or QS_KEY)
    Public Const INFINITE = -1 'Infinite timeout
    Declare Function MsgWaitForMultipleObjects Lib "USER32" (ByVal nCount As Integer, ByRef pHandles As WAITEVENTS_2, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
    Declare Function CreateEvent Lib "KERNEL32" Alias "CreateEventA" (ByVal lpEventAttributes As Integer, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
    Declare Function SetEvent Lib "KERNEL32" (ByVal hEvent As Integer) As Integer
    Declare Function ResetEvent Lib "KERNEL32" (ByVal hEvent As Integer) As Integer
    Declare Function CreateWaitableTimer Lib "KERNEL32" Alias "CreateWaitableTimerA" (ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, ByVal lpTimerName As Integer) As Integer
    Declare Function SetWaitableTimer Lib "KERNEL32" (ByVal hTimer As Integer, ByRef pDueTime As LARGE_INTEGER, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
    Declare Function CloseHandle Lib "KERNEL32" (ByVal hHandle As Integer) As Integer
    Public Structure LARGE_INTEGER
        Dim lowpart As Integer
        Dim highpart As Integer
    End Structure
    Public Structure WAITEVENTS_2
        Dim hObject1 As Integer
        Dim hObject2 As Integer
    End Structure


    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    Public Structure MSG
        Dim hwnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure
    Public Const PM_NOREMOVE = &H0
    Public Const PM_REMOVE = &H1
    Public Const PM_NOYIELD = &H2
    Public Const WM_USER = &H400    'WM_USER = 1024
    Public Const WM_QUIT = &H12
    Public Declare Function GetMessage Lib "USER32" Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer) As Integer
    Public Declare Function PeekMessage Lib "USER32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal nFlags As Integer) As Integer
    Public Declare Function TranslateMessage Lib "USER32" (ByRef lpMsg As MSG) As Integer
    Public Declare Function DispatchMessage Lib "USER32" Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer
    Public Declare Sub PostQuitMessage Lib "USER32" (ByVal nExitCode As Integer)
    ''' <summary>
    ''' Waits for hEvent or for timeout milliseconds. Returns True only when hEvent is signalled,
    ''' and False on timeout or WM_QUIT. The timer handle is closed on every return path.
    ''' </summary>
    Public Function WaitWithMsgLoop(ByVal hEvent As Integer, ByVal timeout As Integer) As Boolean

        Dim dblMilliSec As Double
        Dim wfsoMultiple As WAITEVENTS_2
        Dim liTimeout As LARGE_INTEGER
        Dim curMsg As MSG
        Dim result As Boolean
        Dim retVal As Integer
        Dim hTimer As Integer
        Dim ex As Exception
        dblMilliSec = timeout
        ' A negative due time in 100-nanosecond units makes the timer relative, so 5000 ms becomes
        ' -50,000,000.
        dblMilliSec = dblMilliSec * -10000

        ' Splits the 64-bit value into the low and high halves that SetWaitableTimer expects.
        retVal = VarI8FromR8(dblMilliSec, liTimeout)
        hTimer = CreateWaitableTimer(0, 0, 0)
        Debug.Assert(hTimer)
        ' With INFINITE the timer is created but never set, so it never signals and only the event
        ' or WM_QUIT ends the wait.
        If timeout <> INFINITE Then
            retVal = SetWaitableTimer(hTimer, liTimeout, 0, 0, 0, 1)
            Debug.Assert(retVal)
        End If

        'Add the event and timer handles to the array.
        wfsoMultiple.hObject1 = hEvent
        wfsoMultiple.hObject2 = hTimer

        While True

            'QS_ALLINPUT says any message that comes in should activate the event.
            retVal = MsgWaitForMultipleObjects(2, wfsoMultiple, 0, INFINITE, QS_ALLINPUT)

            ' 0 and 1 are the positions of the event and the timer in wfsoMultiple. If both are
            ' signalled, the event wins as the lower index.
            Select Case retVal
                Case 0
                    'Return true indicating that this active handle was the event
                    result = True
                    CloseHandle(hTimer)
                    Return result
                Case 1
                    'Return false indicating that this active handle was the timer.
                    result = False
                    CloseHandle(hTimer)
                    Return result
                ' Any other value, normally 2 (one past the handles), means input arrived. The
                ' whole queue is drained because the wait only wakes for input that is new since
                ' the last check.
                Case Else

                    'When we get here, something has occured that needs to be handled. (WAIT_OBJECT_0 + 0 or n)

                    'Retrieve/Dispatch messages until the queue is empty.
                    'THIS BLOCK IS WHERE YOU SHOULD **VERY CAREFULLY** HANDLE ANY WINDOWS MESSAGES.
                    'WHEN YIELDING TIME, BE SURE FLAGS THAT LAY DORMANT FOR THE EVENT WAIT ARE NOT DISTURBED.
                    'DETERMINE WHICH MESSAGES SHOULD BE REMOVED FROM YOUR QUEUE, AND FILTER WITH PeekMessage DECLARATION!)
                    'IF YOU ARE NOT PROPERLY PUMPING WINDOWS MESSAGES, SOME CODE WILL NOT EXECUTE - PAY AVID ATTENTION HERE!
                    Do While PeekMessage(curMsg, 0, 0, 0, PM_REMOVE Or PM_NOYIELD) <> 0

                        ' WM_QUIT is posted again so the outer message loop still sees it and
                        ' ends, and the wait counts as not signalled.
                        If curMsg.message = WM_QUIT Then
                            PostQuitMessage(curMsg.wParam)
                            result = False
                            CloseHandle(hTimer)
                            Return result
                        Else

                            'Process the message in the default way
                            Try
                                TranslateMessage(curMsg)
                                DispatchMessage(curMsg)

                            Catch ex
                                ucIconWindows.AddLog(ex.Message, "WaitWithMsgLoop")
                            End Try
                        End If
                    Loop
            End Select
        End While

        Return result
    End Function

End Class
