Imports System.Runtime.InteropServices

''' <summary>
''' Sets the computer clock from the time a caller-id (FSK) message carries: "MMddHHmm" (month, day, hour, minute of
''' this year). On Windows through kernel32 SetLocalTime; elsewhere the clock is not the service's to set, and the time
''' is only kept in LastTime.
''' </summary>
Public Class clsSetTime
    <StructLayout(LayoutKind.Sequential)>
    Private Structure SYSTEMTIME
        Public wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds As Short
    End Structure

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function SetLocalTime(ByRef t As SYSTEMTIME) As Boolean
    End Function

    Public Shared LastTime As Date = Date.MinValue

    Public Function SetSystemTime(ByVal sTime As String) As Boolean
        Try
            If sTime Is Nothing OrElse sTime.Length < 8 Then Return False
            Dim d As New Date(Now.Year, CInt(sTime.Substring(0, 2)), CInt(sTime.Substring(2, 2)), CInt(sTime.Substring(4, 2)), CInt(sTime.Substring(6, 2)), 0)
            LastTime = d
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
            Dim t As New SYSTEMTIME With {.wYear = d.Year, .wMonth = d.Month, .wDay = d.Day, .wHour = d.Hour, .wMinute = d.Minute}
            Return SetLocalTime(t)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
