Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module mdlSetSystemTime

    Public Declare Function SetLocalTime Lib "kernel32" (ByVal lpSystemTime As SYSTEMTIME) As Boolean
    Public Declare Sub GetSystemTime Lib "kernel32" (ByVal lpSystemTime As SYSTEMTIME)
    Public Declare Function SetTimeZoneInformation Lib "kernel32" (ByVal lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Long
    Public Declare Function GetTimeZoneInformation Lib "kernel32" (ByVal lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Long
    Public Declare Function SetSystemTime Lib "kernel32" (ByVal lpSystemTime As SYSTEMTIME) As Long


    ''' <summary>
    ''' Declared as classes so that passing them ByVal gives the native call a pointer. Sequential
    ''' layout keeps the native field order.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential)> _
        Public Class SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Class
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Class TIME_ZONE_INFORMATION
        Public Bias As Long
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=64)> Public StandardName() As Byte
        Public StandardDate As SYSTEMTIME
        Public StandardBias As Long
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=64)> Public DaylightName() As Byte
        Public DaylightDate As SYSTEMTIME
        Public DaylightBias As Long
        ''' <summary>
        ''' Both arrays are created with 64 elements to match SizeConst before any marshalling.
        ''' </summary>
        Public Sub New()
            ReDim StandardName(63)
            ReDim DaylightName(63)
        End Sub
    End Class
End Module
