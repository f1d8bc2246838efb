Option Strict Off
Option Explicit On

''' <summary>
''' Blocking waits on native handles that keep dispatching window messages so the UI stays
''' responsive.
''' </summary>
Module MdlMsgLoop
	Public Structure LARGE_INTEGER
		Dim lowpart As Integer
		Dim highpart As Integer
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
	''' <summary>
	''' Passed ByRef as the handle array. The order of the two fields fixes the index
	''' MsgWaitForMultipleObjects returns, so they must not be swapped.
	''' </summary>
	Public Structure WAITEVENTS_2
		Dim hObject1 As Integer
		Dim hObject2 As Integer
	End Structure
	
	Public Const QS_KEY As Integer = &H1
	Public Const QS_MOUSEMOVE As Integer = &H2
	Public Const QS_MOUSEBUTTON As Integer = &H4
	Public Const QS_POSTMESSAGE As Integer = &H8
	Public Const QS_TIMER As Integer = &H10
	Public Const QS_PAINT As Integer = &H20
	Public Const QS_SENDMESSAGE As Integer = &H40
	Public Const QS_HOTKEY As Integer = &H80
	
	Public Const QS_MOUSE As Integer = (QS_MOUSEMOVE Or QS_MOUSEBUTTON)
	Public Const QS_INPUT As Integer = (QS_MOUSE Or QS_KEY)
	Public Const QS_ALLEVENTS As Integer = (QS_INPUT Or QS_POSTMESSAGE Or QS_TIMER Or QS_PAINT Or QS_HOTKEY)
	Public Const QS_ALLINPUT As Integer = (QS_SENDMESSAGE Or QS_PAINT Or QS_TIMER Or QS_POSTMESSAGE Or QS_MOUSEBUTTON Or QS_MOUSEMOVE Or QS_HOTKEY Or QS_KEY)


	Public Const INFINITE As Integer = -1
    Public Const PM_NOREMOVE As Integer = &H0
    Public Const PM_REMOVE As Integer = &H1
    Public Const PM_NOYIELD As Integer = &H2

	Public Const WM_USER As Integer = &H400
    Public Const WM_QUIT As Integer = &H12
	
	Declare Function VarI8FromR8 Lib "OLEAUT32" (ByVal dblIn As Double, ByRef pi64Out As LARGE_INTEGER) As Integer
	
    Declare Function MsgWaitForMultipleObjects Lib "USER32" (ByVal nCount As Integer, ByRef pHandles As WAITEVENTS_2, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
    Declare Function CreateEvent Lib "KERNEL32" Alias "CreateEventA" (ByVal lpEventAttributes As Integer, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
    Declare Function SetEvent Lib "KERNEL32" (ByVal hEvent As Integer) As Integer
    Declare Function ResetEvent Lib "KERNEL32" (ByVal hEvent As Integer) As Integer
    Declare Function CreateWaitableTimer Lib "KERNEL32" Alias "CreateWaitableTimerA" (ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, ByVal lpTimerName As Integer) As Integer
    Declare Function SetWaitableTimer Lib "KERNEL32" (ByVal hTimer As Integer, ByRef pDueTime As LARGE_INTEGER, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
    Declare Function CloseHandle Lib "KERNEL32" (ByVal hHandle As Integer) As Integer

	Declare Function GetMessage Lib "USER32"  Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer) As Integer
	Declare Function PeekMessage Lib "USER32"  Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hwnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal nFlags As Integer) As Integer
	Declare Function TranslateMessage Lib "USER32"  (ByRef lpMsg As MSG) As Integer
	Declare Function DispatchMessage Lib "USER32"  Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer

	Declare Sub PostQuitMessage Lib "USER32" (ByVal nExitCode As Integer)
	
	''' <summary>
	''' The same wait for a managed event: on Windows the native loop below, elsewhere (Mono, where
	''' USER32 and KERNEL32 are not had) a managed wait that pumps only a thread that runs a message
	''' loop: Mono's pump takes every thread's window events, also those the UI thread waits for.
	''' </summary>
	Public Function WaitWithMsgLoop(ByVal evt As System.Threading.WaitHandle, ByVal timeout As Integer) As Boolean
		If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return WaitWithMsgLoop(evt.SafeWaitHandle.DangerousGetHandle(), timeout)
		Dim t0 As Integer = Environment.TickCount
		Do
			If System.Windows.Forms.Application.MessageLoop Then System.Windows.Forms.Application.DoEvents()
			If evt.WaitOne(20) Then Return True
			If timeout <> INFINITE AndAlso Environment.TickCount - t0 >= timeout Then Return False
		Loop
	End Function

	''' <summary>
	''' Waits until hEvent is signalled or timeout ms have passed. Returns True only when the event
	''' fires, and False on timeout or WM_QUIT. The timer handle is closed on every exit.
	''' </summary>
	Public Function WaitWithMsgLoop(ByVal hEvent As Integer, ByVal timeout As Integer) As Boolean
		Dim liDueTime As LARGE_INTEGER
		Dim msg As MSG
		Dim RetVal As Integer
		Dim hTimer As Integer
		Dim WE As WAITEVENTS_2
        Dim due_time_ms As Double

		' Setup the timeout.
        due_time_ms = timeout
		' A negative due time counts from now. The sum is done in Double so large timeouts do not
		' overflow Integer. For example, 500 ms gives -5,000,000.
		due_time_ms = due_time_ms * -10000 ' In 100 ns units.
		' Splits the value into the 64-bit low/high pair that SetWaitableTimer expects.
		RetVal = VarI8FromR8(due_time_ms, liDueTime)
		hTimer = CreateWaitableTimer(0, 0, 0)
		Debug.Assert(hTimer)
		' With INFINITE the timer is never set, so only the event or WM_QUIT can end the wait.
		If (timeout <> INFINITE) Then
			' A period of 0 makes the timer fire only once.
			RetVal = SetWaitableTimer(hTimer, liDueTime, 0, 0, 0, 1)
			Debug.Assert(RetVal)
		End If

		' Setting up pHandles
		WE.hObject1 = hEvent
		WE.hObject2 = hTimer

		' Do the message loop with msg waits.
		Do While (True)
			
			' 0 means hEvent, 1 means the timer, and any other value is handled as queued input.
			RetVal = MsgWaitForMultipleObjects(2, WE, False, INFINITE, QS_ALLINPUT)
			
			Select Case RetVal
				Case 0
					'  Event signaled.
					WaitWithMsgLoop = True
					CloseHandle(hTimer)
					Exit Function
				Case 1
					' Timeout.
					WaitWithMsgLoop = False
					CloseHandle(hTimer)
					Exit Function
				Case Else
					' Message waiting.
					Do While (PeekMessage(msg, 0, 0, 0, PM_REMOVE Or PM_NOYIELD))
						If (msg.message = WM_QUIT) Then
							' Repost WM_QUIT so the outer message loop also sees it and exits.
							PostQuitMessage((msg.wParam))
							WaitWithMsgLoop = False
							CloseHandle(hTimer)
							Exit Function
						End If
						Try
							TranslateMessage(msg)
							DispatchMessage(msg)
						Catch ex As Exception
							ucIconWindows.AddLog(ex.Message, "WaitWithMsgLoop")
						End Try
					Loop 
			End Select
		Loop 
		
	End Function
End Module
