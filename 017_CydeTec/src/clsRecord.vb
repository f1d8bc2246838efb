' Turns stored call-record fields into display text for a call-log grid: weekday names, durations,
' dates, file extensions and merged caller, called and subscriber numbers. The Check* methods read
' the DataRow array at the grid's row index. Caller IDs pass through CheckFSK and, when enabled,
' ChecRepPhone before duplicates are dropped and the remaining values are joined with " or ".
' Behaviour depends on the shared g_main.Setting flags for language, FSK decoding and
' repeated-phone removal. Option Compare Text makes every = and <> string comparison here
' case-insensitive, including the duplicate checks.
Option Compare Text
Option Explicit On
Imports FarsiLibrary.Utils
Imports System.Data.SqlClient
Imports Norvivex4SCallCenterInfo.clsmdlFunctions
Imports Norvivex4SCallCenterInfo.clsmdlFunctions.enmHWDataBase
Imports Norvivex4SCallCenterInfo.EnumMdl
Imports System.Configuration
Imports clsMdlDecs.ConvertTime
Imports MSITHWTools.CTFConst

Imports Microsoft.DirectX.DirectSound
Public Class clsRecord

    Private Shared colInComBkc As System.Drawing.Color = System.Drawing.Color.FromArgb(170, 213, 255)

    Private Shared colMissedBkc As System.Drawing.Color = System.Drawing.Color.Salmon

    Private Shared colOutComBkc As System.Drawing.Color = System.Drawing.Color.FromArgb(179, 255, 179)
    Private Shared colInComFaxBkc As System.Drawing.Color = System.Drawing.Color.FromArgb(251, 204, 255)
    Private Shared colOutComFaxBkc As System.Drawing.Color = System.Drawing.Color.FromArgb(254, 203, 156)

    ''' <summary>
    ''' Holds 31 record column names, kept exactly as written, including the trailing spaces in
    ''' "ChannelNum    " and "CallerIDType ".
    ''' </summary>
    Public Shared TConstRecords() As String = New String() { _
                                        "CallId", _
                                        "Played", _
                                        "PhoneBookName", _
                                        "ServerName", _
                                        "CardNum", _
                                        "ChannelNum    ", _
                                        "name", _
                                        "CallerID", _
                                        "CallerIDType ", _
                                        "CallType", _
                                        "CallNumbers", _
                                        "Duration", _
                                        "CallCenterSubscriber", _
                                        "RingCount", _
                                        "StartSaveMode", _
                                        "EndSaveMode", _
                                        "OfflineTone", _
                                        "OfflineCid", _
                                        "CallCenterTone", _
                                        "CallCenterCid", _
                                        "StartSaveDataGregorian", _
                                        "StartSaveDatePersian", _
                                        "StartSaveTime", _
                                        "WeekDay", _
                                        "Comment" _
                                        , "Mdc" _
                                        , "PRICallerId" _
                                        , "PlayLock" _
                                        , "IsDeleted" _
                                        , "PalsNumber" _
                                        , "PhoneBookID"
                                        }

    ''' <summary>
    ''' The index i is zero-based from Saturday in English, so i = 0 gives Saturday and i = 6 gives
    ''' WeekdayName(7, False, vbSaturday), which is Friday. The Persian branch uses i directly into
    ''' PersianWeekDayNames.Default. No return type is declared, so the result is an Object.
    ''' </summary>
    Public Function GetdayOfWeek(ByVal lg As enmLanguage, ByVal i As Int16)

        If lg = enmLanguage.English_US Then
            Return WeekdayName(i + 1, False, vbSaturday)
        Else
            Return FarsiLibrary.Utils.PersianDate.PersianWeekDayNames.Default.Item(i)
        End If
    End Function

    ''' <summary>
    ''' Returns False, after logging, if building or running the update throws.
    ''' PhoneBookName is always written as an empty string.
    ''' </summary>
    Public Shared Function UpdatePhoneBookIdPercent(ByVal gCallId As Guid, ByVal iPhoneBookId As Integer, ByVal sPercent As String, Optional ByVal con As EnumMdl.enmConnectionType = EnumMdl.enmConnectionType.CP, Optional ByVal bArchive As Boolean = True) As Boolean
        Try
            Dim cpcmd As New SqlCommand
            Dim PhoneBookName As String = ""

            If iPhoneBookId = 0 Then
                PhoneBookName = ""
            End If

            ' The archive branch targets the table named in the settings and ignores sPercent. The
            ' other branch targets the Records table and also writes PhoneBookPercent, sending
            ' DBNull when sPercent is Nothing.
            If bArchive Then
                cpcmd.CommandText = _
                               " Update " & g_main.Setting.strCallInfoTable & " Set PhoneBookId = " & iPhoneBookId.ToString & " , PhoneBookName = '" & PhoneBookName & "' Where CallId = '" & gCallId.ToString & "'"
            Else
                cpcmd.CommandText = _
                                " Update NorvivexDataBaseuser.Records Set PhoneBookId = " & iPhoneBookId.ToString & ", PhoneBookPercent = @PhoneBookPercent , PhoneBookName = '" & PhoneBookName & "' Where CallId = '" & gCallId.ToString & "'"
                cpcmd.Parameters.AddWithValue("@PhoneBookPercent", If(sPercent, CType(DBNull.Value, Object)))
            End If
            ' Each call opens its own connection and closes it after the update.
            cpcmd.Connection = New clsSQLConnection().SimpleConnectToDB(Nothing, "NorvivexCo")
            cpcmd.ExecuteNonQuery()
            cpcmd.Connection.Close()
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Maps a file-type code to an extension with a leading dot. AuCodeC3GPP, G711Wave, PhilipWave
    ''' and any unlisted code all give ".WAV".
    ''' </summary>
    Public Shared Function GetFileType(ByVal ft As Int16) As String
        Select Case ft
            Case g_main.enmGravAudioFileType.Bin
                Return ".Bin"
            Case g_main.enmGravAudioFileType.AuCodeC3GPP
                Return ".WAV"
            Case g_main.enmGravAudioFileType.G711Wave
                Return ".WAV"
            Case g_main.enmGravAudioFileType.PhilipWave
                Return ".WAV"
            Case g_main.enmGravAudioFileType.TIFFImage
                Return ".TIFF"
            Case g_main.enmGravAudioFileType.Norvivex
                Return ".tls"
            Case g_main.enmGravAudioFileType.MP3
                Return ".MP3"
            Case Else
                Return ".WAV"
        End Select

    End Function
    ''' <summary>
    ''' Trims the call type and passes it to CCall_Type.GetColor. There is no Try, so a Nothing
    ''' argument throws to the caller.
    ''' </summary>
    Public Function GetColor(ByVal strCallType As String) As Color
        Return CDataNameOfSubject.CCallWindow.CCall_Type.GetColor(strCallType.Trim)
    End Function
    Public Function formatTime(ByVal t As Integer) As String
        Dim sTime As String = ""
        Try
            ' The colons in this custom numeric format are literal, so the digits are only grouped
            ' in pairs: 12345 gives "01:23:45", but 90 gives "00:00:90", not a minute and a half.
            sTime = t.ToString("00:00:00")
        Catch ex As Exception

        End Try


        Return sTime
    End Function
    Public Function FormatDate(ByVal st As String) As String
        Try
            ' The second insert uses index 7 of the already lengthened string, so "14020315"
            ' becomes "1402\03\15". If the second insert throws, the first one is kept, so "14020"
            ' returns "1402\0". Input shorter than four characters comes back unchanged.
            st = st.Insert(4, "\")
            st = st.Insert(7, "\")
        Catch ex As Exception

        End Try
        Return st
    End Function

    Public Function Getduration(ByVal d As ULong, Optional ByVal bEng As Boolean = False) As String
        Try
            ' d is read as seconds; 3725 gives "01:02:05". TimeSpan.Hours drops whole days, so
            ' 90000 gives "01:00:00". A d above Integer.MaxValue throws here and goes to the
            ' fallback.
            Dim duration As Integer = CType(d, Integer)
            Dim durationInfo As New TimeSpan(0, 0, duration)
            ' In Farsi mode, unless bEng is set, the digits are converted with the Persian culture
            ' of the main form's month view.
            If g_main.Setting.iLanguage = EnumMdl.enmLanguage.Farsi_Iran And Not bEng Then
                Return FarsiLibrary.Utils.toFarsi.Convert(durationInfo.Hours.ToString("00") + ":" + _
                durationInfo.Minutes.ToString("00") + ":" + durationInfo.Seconds.ToString("00"), g_main.FaMonthView1.PersianCulture)
            Else
                Return durationInfo.Hours.ToString("00") & ":" & durationInfo.Minutes.ToString("00") & ":" & durationInfo.Seconds.ToString("00")
            End If
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            Try
                ' After logging, the fallback treats d as milliseconds and shows only minutes and
                ' seconds. For d = 3000000000 that is 34 days 17:20:00, shown as "20:00". If this
                ' also fails, the result is "Error".
                Dim durationInfo As New TimeSpan(0, 0, CType(d / 1000, Integer))
                Return durationInfo.Minutes.ToString("00") & ":" & durationInfo.Seconds.ToString("00")
            Catch ex1 As Exception
                Return "Error"
            End Try
        End Try
    End Function
    Public Shared Function Setduration(ByVal d As ULong) As String
        ' Scales by 1000 through Decimal, so 5 gives "5000".
        Return (CType(d, Decimal) * 1000).ToString
    End Function
    Public Function CheckFSK(ByVal sPure As String) As String
        Dim sCheck As String

        sCheck = sPure
        Try
            ' String.Contains and LastIndexOf are ordinal and not affected by Option Compare Text.
            ' The code cuts after the last lowercase 'n' and looks at 'N' only when there is no
            ' lowercase 'n': "12n345N678" gives "345N678". A trailing 'n' leaves an empty string.
            If g_main.Setting.bDecodeFSK AndAlso (sPure.Contains("n") OrElse sPure.Contains("N")) Then
                Dim index As Integer = sPure.LastIndexOf("n")
                If index >= 0 Then
                    sCheck = sPure.Substring(index + 1)
                Else
                    index = sPure.LastIndexOf("N")
                    If index >= 0 Then
                        sCheck = sPure.Substring(index + 1)
                    End If
                End If
            End If
        Catch
        End Try

        Return sCheck
    End Function

    Public Function CheckHWCall(ByRef e As DataGridViewCellValueEventArgs, ByRef ar() As DataRow) As String
        Dim sHW As String = ""
        Try
            ' Returns an empty string when the grid asks for a row past the end of the array, or
            ' for a row that is Nothing.
            If ar.Length <= e.RowIndex OrElse ar(e.RowIndex) Is Nothing Then
                Return sHW
            End If
            Dim sHWCall As String = IIf(IsDBNull(ar(e.RowIndex).Item("HWCAll")), "", ar(e.RowIndex).Item("HWCAll"))
            Dim sSWCall As String = IIf(IsDBNull(ar(e.RowIndex).Item("SWCAll")), "", ar(e.RowIndex).Item("SWCAll"))
            Dim sPBXCall As String = IIf(IsDBNull(ar(e.RowIndex).Item("PBXCAll")), "", ar(e.RowIndex).Item("PBXCAll"))
            Dim sPalsnum As String = IIf(IsDBNull(ar(e.RowIndex).Item("PalsNumber")), "", ar(e.RowIndex).Item("PalsNumber"))

            If sHWCall.Length = 0 And sSWCall.Length = 0 And sPBXCall.Length = 0 And sPalsnum.Length = 0 Then
                Return sHW
            End If
            If sHWCall.Length > 0 Then
                sHW = sHW & sHWCall
            End If
            ' A software number is added only if it differs from the hardware number. A PBX number
            ' is added only if it differs from both, so "123", "123", "456" gives "123 or 456".
            If sSWCall.Length > 0 AndAlso sHWCall <> sSWCall Then
                If sHW.Length > 0 Then sHW = sHW & " or "
                sHW = sHW & sSWCall
            End If
            If sPBXCall.Length > 0 AndAlso sPBXCall <> sHWCall AndAlso sPBXCall <> sSWCall Then
                If sHW.Length > 0 Then sHW = sHW & " or "
                sHW = sHW & sPBXCall
            End If

            ' The pulse count is appended even when no number was found, giving text that starts
            ' with " pulse: ".
            If sPalsnum.Length > 0 Then
                sHW = sHW & " pulse: " & sPalsnum
            End If

            Return sHW
        Catch
        End Try
        Return sHW
    End Function
    ''' <summary>
    ''' Strips the channel's own outgoing number from the end of a number when both are stuck
    ''' together. Example: "0211234567802188887777" (22 characters) with chOutPhoneNum "02188887777"
    ''' gives "02112345678". A value of 15 characters or fewer is never changed. An empty
    ''' chOutPhoneNum removes nothing. Any exception, including a channel name that the Select
    ''' filter cannot parse, returns sHW unchanged.
    ''' </summary>
    Public Function ChecRepPhone(ByVal sHW As String, ByVal index As Integer, ByRef ar() As DataRow, ByRef tb As DataTable) As String
        Try
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then Return sHW
            Dim ChName As String = ar(index).Item("ChannelName")
            ' Only the first matching channel row is used.
            Dim arChannelRows() As DataRow = tb.Select("Name = '" & ChName & "'")
            If Not arChannelRows Is Nothing AndAlso arChannelRows.Length > 0 Then
                Dim sOutPhone As String = arChannelRows(0).Item("chOutPhoneNum")
                If sHW.Length > 15 AndAlso sHW.EndsWith(sOutPhone) Then
                    sHW = sHW.Remove(sHW.Length - sOutPhone.Length, sOutPhone.Length)
                    Return sHW
                End If
            End If
        Catch

        End Try
        Return sHW
    End Function
    Public Function CheckHWCid(ByRef e As DataGridViewCellValueEventArgs, ByRef ar() As DataRow, ByRef tb As DataTable) As String
        Dim sHW As String = ""
        Try
            If ar.Length <= e.RowIndex OrElse ar(e.RowIndex) Is Nothing Then
                Return sHW
            End If
            Dim sCid As String = IIf(IsDBNull(ar(e.RowIndex).Item("CID")), "", ar(e.RowIndex).Item("CID"))
            Dim sSWCid As String = IIf(IsDBNull(ar(e.RowIndex).Item("SWCid")), "", ar(e.RowIndex).Item("SWCid"))
            Dim sPRICallerId As String = IIf(IsDBNull(ar(e.RowIndex).Item("PRICallerId")), "", ar(e.RowIndex).Item("PRICallerId"))
            If sCid.Length = 0 And sPRICallerId.Length = 0 And sSWCid.Length = 0 Then
                Return sHW
            End If
            If sCid.Length > 0 Then
                ' Each ID is cleaned with CheckFSK and, when enabled, ChecRepPhone before it is
                ' compared, so duplicates are judged on the cleaned text.
                sCid = CheckFSK(sCid)
                If g_main.Setting.bRemoveRepeatedPhune Then
                    sCid = ChecRepPhone(sCid, e.RowIndex, ar, tb)
                End If
                sHW = sHW & sCid
            End If


            If sPRICallerId.Length > 0 Then
                sPRICallerId = CheckFSK(sPRICallerId)
                If g_main.Setting.bRemoveRepeatedPhune Then
                    sPRICallerId = ChecRepPhone(sPRICallerId, e.RowIndex, ar, tb)
                End If
                ' The PRI ID is compared with the already cleaned CID. When there was no CID, sCid
                ' is empty, so any non-empty PRI ID is added.
                If sPRICallerId <> sCid Then
                    If sHW.Length > 0 Then sHW = sHW & " or "
                    sHW = sHW & sPRICallerId
                End If
            End If

            If sSWCid.Length > 0 Then
                sSWCid = CheckFSK(sSWCid)
                If g_main.Setting.bRemoveRepeatedPhune Then
                    sSWCid = ChecRepPhone(sSWCid, e.RowIndex, ar, tb)
                End If
                ' The software ID is added only if it differs from both cleaned IDs. With FSK
                ' decoding on, CID "n0912", PRI "0912" and SW "0935" give "0912 or 0935".
                If sSWCid <> sPRICallerId And sSWCid <> sCid Then
                    If sHW.Length > 0 Then sHW = sHW & " or "

                    sHW = sHW & sSWCid
                End If
            End If
            Return sHW
        Catch
        End Try
        Return sHW
    End Function
    Public Function CheckHWSubscriber(ByRef e As DataGridViewCellValueEventArgs, ByRef ar() As DataRow) As String
        Dim sOut As String = ""
        Try
            ' Unlike the other Check methods, there is no bounds check here. An out-of-range row
            ' index throws inside the Try, and the result is an empty string.
            Dim sSubscriber As String = IIf(IsDBNull(ar(e.RowIndex).Item("Subscribers")), "", ar(e.RowIndex).Item("Subscribers"))
            Dim sPRISubscriber As String = IIf(IsDBNull(ar(e.RowIndex).Item("PRISubscriber")), "", ar(e.RowIndex).Item("PRISubscriber"))

            If sSubscriber.Length = 0 And sPRISubscriber.Length = 0 Then
                Return sOut
            End If
            If sSubscriber.Length > 0 Then
                sOut = sOut & sSubscriber
            End If
            'PRISubscriber
            If sSubscriber <> sPRISubscriber AndAlso sPRISubscriber.Length > 0 Then
                If sOut.Length > 0 Then sOut = sOut & " or "
                sOut = sOut & sPRISubscriber
            End If
            Return sOut
        Catch
        End Try
        Return sOut
    End Function

End Class
