' Reads the text header of a recorded call file and fills a CCallInfo.CValue from it. ProcessFile
' is the entry point and calls GetRecordInfo. GetRecordInfo opens the file and copies up to 1050
' bytes from offset 52 into the shared buffer. It then finds where the header starts, splits it
' into CR-separated lines and passes fixed line indexes to the small Get* parsers; most of these
' take the text after the first colon of a KEY:value line. The parsed start and stop times produce
' the Gregorian and Persian date numbers, the duration and the weekday. After that, two rules swap
' caller id, subscriber and dialled number for outgoing calls, and a result code reports an open
' failure, a bad format or success.
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports SynoVio.CNorvivexCo

Namespace NORDAREX
Public Class CTHW

    ''' <summary>
    ''' The buffer is reused for every file and cleared before each read, so bytes past what Read
    ''' returns are zero. Only the first 1050 of its 8001 bytes are ever filled.
    ''' </summary>
    Private m_Buffer(8000) As Byte
    ''' <summary>
    ''' Holds the stream only while GetRecordInfo reads the header; it is closed right after the
    ''' single Read.
    ''' </summary>
    Dim m_File As FileStream = Nothing
    ''' <summary>
    ''' Shared by the Persian helpers, which convert the same Gregorian start time into a Persian
    ''' year, month and day.
    ''' </summary>
    Private m_PersianCalendar As New PersianCalendar()

#Region "Properties"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Any exception that escapes GetRecordInfo becomes UnKnown; fields already written to v keep
    ''' their new values.
    ''' </summary>
    Public Function ProcessFile(ByVal swavFilePath As String, ByRef v As CCallInfo.CValue) As TProcessFileResult
        Dim nResult As TProcessFileResult
        Try

            nResult = GetRecordInfo(swavFilePath, v)

        Catch ex As Exception
            nResult = TProcessFileResult.UnKnown
        End Try

        Return nResult
    End Function

#End Region

#Region "Private Methods: NORDAREX FORMAT"
    ''' <summary>
    ''' Matches the text after the first colon, with CR and LF removed, exactly and
    ''' case-sensitively, so "KEY:BYCID" gives CID. A missing colon or an unknown word gives the
    ''' enum's zero value.
    ''' </summary>
    Private Function GetSaveMode(ByVal sSaveMode As String) As TSaveMode
        Dim s() As String = sSaveMode.Split(":")
        If s.Length > 1 Then
            s(1) = s(1).Replace(vbCr, "").Replace(vbLf, "")
            Select Case s(1)
                Case "BYHOOK"
                    Return TSaveMode.Signalling
                Case "BYCID"
                    Return TSaveMode.CID
                Case "BYRING"
                    Return TSaveMode.Ring
                Case "BYUSER"
                    Return TSaveMode.ManualSave
                Case "BYTIME"
                    Return TSaveMode.Time
                Case Else
                    Return 0
            End Select
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Uses the same pattern as GetSaveMode. INCOMMING must match the header text exactly; anything
    ''' else, or a missing colon, gives Manual.
    ''' </summary>
    Private Function GetCallType(ByVal sCallType As String) As TCallType
        Dim s() As String = sCallType.Split(":")
        If s.Length > 1 Then
            s(1) = s(1).Replace(vbCr, "").Replace(vbLf, "")
            Select Case s(1)
                Case "OUTGOING"
                    Return TCallType.Outgoing
                Case "MISSED"
                    Return TCallType.MissedCall
                Case "INCOMMING"
                    Return TCallType.Incoming
                Case Else
                    Return TCallType.Manual
            End Select
        Else
            Return TCallType.Manual
        End If

    End Function

    ''' <summary>
    ''' Concatenates the Persian year, two-digit month and day, and two-digit hour, minute and
    ''' second of d into one number. The year is not padded, so its digit count sets the length.
    ''' </summary>
    Private Function GetPersianStartSaveDateTime(ByVal d As Date) As Long
        Dim nYear, nMonth, nDay, nHour, nMin, nSec As Integer

        Dim s(5) As String
        s(0) = m_PersianCalendar.GetYear(d).ToString
        s(1) = m_PersianCalendar.GetMonth(d).ToString("00")
        s(2) = m_PersianCalendar.GetDayOfMonth(d).ToString("00")
        s(3) = d.Hour.ToString("00")
        s(4) = d.Minute.ToString("00")
        s(5) = d.Second.ToString("00")

        Return Long.Parse(String.Concat(s))

    End Function

    ''' <summary>
    ''' Expects KEY:yyyyMMddHHmmss. The fields are cut out by dividing by 10^10, 10^8, 10^6, 10^4
    ''' and 100 in turn. A missing colon, a non-numeric value or an impossible date sets bValid to
    ''' False and returns Nothing.
    ''' </summary>
    Private Function GetSaveDateTime(ByVal sDateTime As String, ByRef bValid As Boolean) As Date
        Dim s() As String = sDateTime.Split(":")
        Dim li As Long = 0
        If s.Length < 2 Then
            bValid = False
            Return Nothing
        End If

        If Not Int64.TryParse(s(1), li) Then
            bValid = False
            Return Nothing
        End If

        Try
            ' A 12-digit yyMMddHHmmss value still passes with a two-digit year, because New Date
            ' accepts any year from 1. Only the part between the first and second colon is parsed.
            Dim lYear As Integer = CInt(li \ 10000000000)
            li = li - lYear * 10000000000
            Dim lMonth As Integer = CInt(li \ 100000000)
            li = li - lMonth * 100000000
            Dim lDay As Integer = CInt(li \ 1000000)
            li = li - lDay * 1000000

            Dim lHour As Integer = CInt(li \ 10000)
            li = li - lHour * 10000
            Dim lMin As Integer = CInt(li \ 100)
            li = li - lMin * 100
            Dim lSec As Integer = CInt(li)
            Dim d = New Date(lYear, lMonth, lDay, lHour, lMin, lSec)
            bValid = True
            Return d
        Catch ex As Exception
            bValid = False
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns -1 when there is no colon or the value is not an integer; 0 is a valid count.
    ''' </summary>
    Private Function GetRingCount(ByVal sRingCount As String) As Integer
        Dim s() As String = sRingCount.Split(":")
        If s.Length > 1 Then
            Dim i As Integer = 0
            s(1) = s(1).Replace(vbCr, "").Replace(vbLf, "")
            If Integer.TryParse(s(1), i) Then
                Return i
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Month and day are zero-padded, so the number always ends in MMdd after the unpadded year.
    ''' </summary>
    Private Function GetStartSaveDateGregurian(ByVal d As Date) As Long
        Dim sSaveDate As String = ""
        Try
            sSaveDate = d.Year.ToString & d.Month.ToString("00") & d.Day.ToString("00")

            Return Long.Parse(sSaveDate)

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Same yyyyMMdd layout, built from the Persian year, month and day of d.
    ''' </summary>
    Private Function GetStartSaveDatePersian(ByVal d As Date) As Long
        Dim sSaveDate As String = ""
        Try
            sSaveDate = m_PersianCalendar.GetYear(d).ToString & m_PersianCalendar.GetMonth(d).ToString("00") & m_PersianCalendar.GetDayOfMonth(d).ToString("00")

            Return Long.Parse(sSaveDate)

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Packs the time as HHmmss arithmetically: 9:05:07 gives 90507 and 23:59:59 gives 235959.
    ''' </summary>
    Private Function GetSaveTime(ByVal d As DateTime) As Long
        Try
            Return d.Hour * 10000 + d.Minute * 100 + d.Second
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Splits a yyyyMMdd number back into a date and returns .NET DayOfWeek (Sunday 0 to Saturday
    ''' 6). An impossible date makes New Date throw, and -1 is returned.
    ''' </summary>
    Private Function GetWeekDay(ByVal ld As Long) As Integer
        Try
            Dim nYear, nmonth, nday As Integer
            nYear = CInt(ld \ 10000)
            ld = ld - nYear * 10000
            nmonth = CInt(ld \ 100)
            ld = ld - nmonth * 100
            nday = CInt(ld)

            Dim d As Date = New Date(nYear, nmonth, nday)
            Return d.DayOfWeek
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Takes the text after the last \ or / and cuts it at the first dot, so "D:\rec\a.b.wav" gives
    ''' "a". A name with no dot comes back whole.
    ''' </summary>
    Private Function GetFileName(ByVal sPath As String) As String
        Dim arrSegments() As String = sPath.Split("\"c, "/"c)
        Dim arrNameParts() As String = arrSegments(arrSegments.Length - 1).Split(".")
        Return arrNameParts(0)
    End Function

    ''' <summary>
    ''' Returns the integer after the first colon, or -1 when it is missing or not an integer.
    ''' </summary>
    Private Function GetCardId(ByVal nRecordServerId As Integer, ByVal sCardName As String) As Integer
        Dim s() As String = sCardName.Split(":")
        If s.Length > 1 Then
            Dim i As Integer = 0
            If Integer.TryParse(s(1), i) Then
                Return i
            End If
        End If
        Return -1
    End Function

    Private Function GetRecordServerId(ByVal sRecordServer As String) As Integer
    End Function

    ''' <summary>
    ''' Parses like GetCardId: the integer after the first colon, otherwise -1.
    ''' </summary>
    Private Function GetChannelId(ByVal nRecordServerId As Integer, ByVal nCardId As Integer, ByVal SchannelId As String) As Integer
        Dim s() As String = SchannelId.Split(":")
        If s.Length > 1 Then
            Dim i As Integer = 0
            If Integer.TryParse(s(1), i) Then
                Return i
            End If
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Returns only the text between the first and second colon, so "KEY:12:34" gives "12". CR is
    ''' not removed here, but the lines built in GetRecordInfo never contain one.
    ''' </summary>
    Private Function GetCallerId(ByVal sCallerId As String) As String
        Dim s() As String = sCallerId.Replace(vbLf, "").Split(":")
        If s.Length > 1 Then
            Return s(1)
        End If
        Return ""
    End Function

    Private Function GetSubscriber(ByVal sSubscriber As String) As String
        Dim s() As String = sSubscriber.Replace(vbLf, "").Split(":")
        If s.Length > 1 Then
            Return s(1)
        End If
        Return ""
    End Function

    Private Function GetDTMFCode(ByVal sDTMFCode As String) As String
        Dim s() As String = sDTMFCode.Replace(vbLf, "").Split(":")
        If s.Length > 1 Then
            Return s(1)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' For Tone, every t, T, p and P is removed. For Pulse, the result is always empty. Any other
    ''' target keeps only the text before the first such letter, so "123p45" gives "12345" for Tone
    ''' and "123" otherwise.
    ''' </summary>
    Private Function GetNumber(ByVal sNumber As String, ByVal target As enmDiallingTarget) As String
        Dim arrParts() As String
        Dim s As String = ""
        arrParts = sNumber.Split(":")
        If arrParts.Length < 2 Then Return ""
        s = arrParts(1)

        If target = enmDiallingTarget.Tone Then
            s = s.Replace("t", "").Replace("T", "").Replace("p", "").Replace("P", "")
            Return s
        ElseIf target = enmDiallingTarget.Pulse Then
            Return ""
        End If

        Dim i As Integer = 0

        For i = 0 To s.Length - 1
            If s(i) = "p" Or s(i) = "P" Or s(i) = "t" Or s(i) = "T" Then
                Exit For
            End If
        Next

        ' When no marker letter is found, the loop leaves i at s.Length and Remove takes nothing,
        ' so the whole value is kept; an empty value gives i = 0 and an empty result.
        s = s.Remove(i, s.Length - i)
        Return s
    End Function

    ''' <summary>
    ''' Returns the stop time minus the start in seconds, rounded by CLng, or -1 when the stop line
    ''' does not parse. A stop earlier than the start gives a negative value.
    ''' </summary>
    Private Function GetDuration(ByVal dStartDate As Date, ByVal Stopsave As String) As Long
        Dim bValid As Boolean = False
        Dim d As Date = GetSaveDateTime(Stopsave, bValid)
        If bValid = False Then Return -1

        Return CLng(d.Subtract(dStartDate).TotalSeconds)
    End Function

    ''' <summary>
    ''' FSK and DTMF are matched exactly; everything else, including a missing colon, gives
    ''' Signaling.
    ''' </summary>
    Private Function GetCallerIdType(ByVal sCallerIdType As String) As TCallerIDType
        Dim s() As String = sCallerIdType.Split(":")
        If s.Length > 1 Then
            s(1) = s(1).Replace(vbCr, "").Replace(vbLf, "")
            Select Case s(1)
                Case "FSK"
                    Return TCallerIDType.Fsk
                Case "DTMF"
                    Return TCallerIDType.Dtmf
                Case Else
                    Return TCallerIDType.Signaling
            End Select
        Else
            Return TCallerIDType.Signaling
        End If
    End Function

    ''' <summary>
    ''' The date part is computed as year*10000+month*100+day, and the zero-padded HHmmss is then
    ''' appended as text, giving yyyyMMddHHmmss.
    ''' </summary>
    Private Function GetDateTimeLong(ByVal d As DateTime) As Long
        Dim l As Long = d.Year * 10000 + d.Month * 100 + d.Day
        Dim s As String = l.ToString() & d.Hour.ToString("00") & d.Minute.ToString("00") & d.Second.ToString("00")
        Return Long.Parse(s)
    End Function

    Private Function GetRecordInfo(ByVal sPath As String, ByRef V As CCallInfo.CValue) As TProcessFileResult
        Try
            ' Any failure to open the file, not only a locked file, is reported as InUsed, and V
            ' is left untouched.
            m_File = File.OpenRead(sPath)
        Catch ex As Exception
            Return TProcessFileResult.InUsed
        End Try
        Try
            ' The header is read from byte 52 on. A file shorter than 52+1050 bytes leaves the
            ' rest of the cleared buffer as zeros.
            m_File.Seek(52, SeekOrigin.Begin)

            Array.Clear(m_Buffer, 0, m_Buffer.Length)
            m_File.Read(m_Buffer, 0, 1050)

            m_File.Close()
            m_File.Dispose()

            Dim n As Integer = 6
            Dim i As Integer = 0

            ' The header starts at the first 'T' in bytes 0 to 10. If there is none, n stays 6 and
            ' decoding starts at offset 6; only a 'T' first seen at index 10 gives BadFormat.
            For i = 0 To 10
                If m_Buffer(i) = Asc("T"c) Then
                    n = i
                    Exit For
                End If
            Next
            If n >= 10 Then Return TProcessFileResult.BadFormat

            ' Because n is at most 9, 1000 characters from n always fit inside the 1050 bytes
            ' read. LF is dropped and the text is split on CR, so no line contains either
            ' character.
            Dim sHeader As String = Encoding.ASCII.GetString(m_Buffer, n, 1000)
            sHeader = sHeader.Replace(Chr(10), "")

            Dim arrLines(), arrServerParts() As String
            arrLines = sHeader.Split(Chr(13))

            ' Exactly 10 lines passes this check but skips the block below, so Success is returned
            ' with V unchanged. With 11 to 13 lines, indexing arrLines(13) throws and the file ends as
            ' BadFormat.
            If arrLines.Length < 10 Then Return TProcessFileResult.BadFormat

            Dim d As Date = Nothing
            Dim bValid As Boolean = False

            If arrLines.Length > 10 Then
                ' A new GUID is drawn on each call, so processing the same file twice gives two
                ' different ids.
                V.guidCallID = Guid.NewGuid
                V.nCallType = GetCallType(arrLines(13))
                ' Spaces are removed and the text is upper-cased, then every part after the first
                ' colon is joined without colons: "Server: rec:01" becomes "REC01".
                V.sServer = arrLines(3).Replace(" ", "").ToUpper
                arrServerParts = V.sServer.Split(":")
                V.sServer = ""
                For i = 1 To arrServerParts.Length - 1
                    V.sServer &= arrServerParts(i)
                Next
                V.nCardID = GetCardId(V.nRecordServerID, arrLines(4))
                V.nChannelID = GetChannelId(V.nRecordServerID, V.nCardID, arrLines(5))
                V.nCartablID = 0
                V.nEndSaveMode = GetSaveMode(arrLines(12))

                V.nFilesCount = 0
                ' Every date-derived field depends on a valid start line. If it fails to parse,
                ' they are all set to -1 and the weekday to unknown.
                d = GetSaveDateTime(arrLines(1), bValid)
                If bValid Then
                    V.nGregorianStartSaveDateTime = GetDateTimeLong(d)
                    V.nPersianStartSaveDateTime = GetPersianStartSaveDateTime(d)
                    V.nStartSaveDataGregorian = GetStartSaveDateGregurian(d)
                    V.nStartSaveDatePersian = GetStartSaveDatePersian(d)
                    V.nDuration = CInt(GetDuration(d, arrLines(2)))
                    V.nStartSaveTime = GetSaveTime(d)
                    ' Shifts .NET's Sunday=0 numbering so that Saturday is 0: Saturday (6) gives 7
                    ' Mod 7 = 0, Sunday (0) gives 1 and Friday gives 6.
                    V.nWeekDay = (CInt(d.DayOfWeek) + 1) Mod 7
                Else
                    V.nGregorianStartSaveDateTime = -1
                    V.nPersianStartSaveDateTime = -1
                    V.nStartSaveDataGregorian = -1
                    V.nStartSaveDatePersian = -1
                    V.nDuration = -1
                    V.nStartSaveTime = -1
                    V.nWeekDay = TWeekDay.unknown
                End If

                V.nIsArchived = 0
                V.nIsDeleted = 0
                V.nIsProcessed = TIsProcessedVaue.BeforeProcess
                V.nPhoneBookID = -1
                V.nPhoneBookPercent = 0
                V.nRingCount = GetRingCount(arrLines(9))

                ' The save type comes from the path's extension, compared in lower case; any
                ' extension other than .mp3 or .tls counts as 8 kHz A-law wav.
                If sPath.ToLower().EndsWith(".mp3") Then
                    V.nSaveType = TFileType.mp3
                ElseIf sPath.ToLower.EndsWith(".tls") Then
                    V.nSaveType = TFileType.tls
                Else
                    V.nSaveType = TFileType.wavAlaw_8000HZ
                End If

                V.nStartSaveMode = GetSaveMode(arrLines(11))

                V.strCallCenterCid = ""
                V.strCallCenterSubscriber = ""
                V.strCallCenterTone = ""
                V.strCallerID = GetCallerId(arrLines(7))
                ' The number line arrLines(6) is parsed three times. The tone form goes to
                ' strCallNumbers, the pulse form (always empty) to strPalsNumber, and the prefix
                ' before the first p or t to strPRINumber.
                V.strCallNumbers = GetNumber(arrLines(6), enmDiallingTarget.Tone)
                V.strPRISubscriber = GetSubscriber(arrLines(10))
                V.strChannelName = ""
                V.strComment = ""
                V.nCallerIDType = GetCallerIdType(arrLines(8))
                V.strFileName = GetFileName(sPath)
                V.strMdc = ""
                V.strOfflineCid = ""
                V.strOfflineTone = ""
                V.strPalsNumber = GetNumber(arrLines(6), enmDiallingTarget.Pulse)
                V.strPRINumber = GetNumber(arrLines(6), enmDiallingTarget.All)
                V.strPath = ""
                V.strPhoneBookName = ""
                V.strPRICallerID = ""
                V.strSecuritySecurityCartablID = ""
                If V.strPRINumber.Length > 0 AndAlso V.strCallNumbers.Length = 0 Then
                    V.strCallNumbers = V.strPRINumber
                End If

                Try
                    ' Index 14 is read only when there are at least 16 lines, and its first four
                    ' characters are dropped. A shorter line throws inside this Try, so
                    ' strRefrence keeps its previous value.
                    If (arrLines.Length > 15) Then
                        V.strRefrence = arrLines(14)
                        V.strRefrence = V.strRefrence.Remove(0, 4)
                    End If
                Catch ex As Exception
                End Try

                V.strDTMFCode = ""
                Try
                    ' With at least 17 lines, a non-empty DTMF value from arrLines(15) is appended
                    ' after a space; for example, "123" and "45" give "123 User DTMF: 45".
                    If (arrLines.Length > 16) Then
                        V.strDTMFCode = GetDTMFCode(arrLines(15))
                        If (V.strDTMFCode.Length > 0) Then
                            If V.strCallNumbers Is Nothing Then
                                V.strCallNumbers = ""
                            Else
                                V.strCallNumbers &= " "
                            End If
                            V.strCallNumbers &= "User DTMF: " & V.strDTMFCode
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' A 3-character caller id with a longer subscriber turns the call into an outgoing
                ' one: caller "201" and subscriber "4455667" give strCallNumbers "4455667" and
                ' strPRISubscriber "201". This replaces strCallNumbers, so any DTMF text appended
                ' above is lost.
                If V.strCallerID.Length = 3 AndAlso V.strPRISubscriber.Length > 3 Then
                    V.strCallNumbers = V.strPRISubscriber
                    V.strPRISubscriber = V.strCallerID
                    V.strCallerID = ""
                    V.nCallType = TCallType.Outgoing
                    V.nStartSaveMode = TSaveMode.Signalling
                End If

                ' When no number has been dialled yet, a subscriber longer than a non-empty caller
                ' id is swapped the same way, without touching the save mode. This rule cannot
                ' fire after the previous swap, because that swap empties strCallerID.
                If V.strPRISubscriber IsNot Nothing AndAlso V.strCallerID IsNot Nothing Then
                    If V.strCallNumbers Is Nothing OrElse V.strCallNumbers.Length = 0 Then
                        If V.strPRISubscriber.Length > V.strCallerID.Length AndAlso V.strCallerID.Length > 0 Then
                            Dim sSubscriber = V.strPRISubscriber
                            V.strPRISubscriber = V.strCallerID
                            V.strCallerID = ""
                            V.strCallNumbers = sSubscriber
                            V.nCallType = TCallType.Outgoing
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            Return TProcessFileResult.BadFormat
        End Try

        Return TProcessFileResult.Success
    End Function


#End Region

End Class
End Namespace
