''' <summary>
''' Writes event rows through a CNorvivexCo connection. StartWork must run first to create and
''' connect it, AddLog adds a row stamped with the date and time, and StopWork disconnects. AddLog
''' does nothing when g_SettingMng reports no logging, and it swallows every exception.
''' </summary>
Public Class CLogEvent
    Private m_NorvivexCo As CNorvivexCo

    Public Sub StartWork()
        m_NorvivexCo = New CNorvivexCo
        m_NorvivexCo.Connect()
    End Sub
    Public Sub StopWork()
        m_NorvivexCo.Disconnect()
    End Sub
    Public Sub AddLog(ByVal strEvent As String, ByVal nLogOption As TLogType)
        Try
            If g_SettingMng.GetHasLog() = TValidation.No Then
                Exit Sub
            End If
            Dim value As New CNorvivexCo.CLog.CValue
            value.strLogDate = getDate()
            value.strLogTime = getTime()
            value.nLogOption = nLogOption
            value.strLogEvent = strEvent
            m_NorvivexCo.AddRowInLog(value)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Parts are not zero-padded, so month 4, day 3 gives "…/4/3".
    ''' </summary>
    Private Function getDate() As String
        Return Now.Year.ToString + "/" + Now.Month.ToString + "/" + Now.Day.ToString
    End Function
    Private Function getTime() As String
        Return Now.Hour.ToString + ":" + Now.Minute.ToString + ":" + Now.Second.ToString
    End Function
End Class
