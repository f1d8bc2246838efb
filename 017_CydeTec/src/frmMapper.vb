' Finds the recorded calls that match one call-center call record, and lets the user play, copy
' and relink them. Init cleans the incoming message and starts the background worker. bw_DoWork
' makes sure the GetCCStop SQL function exists, then runs either AutoMap, a fixed cascade of
' filter sets chosen by row count, or ManualMap, which uses the ticked boxes. The rows m_vc loaded
' last are copied into m_ar, which the virtual-mode grid reads cell by cell, and the m_b* flags
' tell RunWorkerCompleted which filters the final query used. The clock offset between the two
' systems comes from the newest tblCZ_CCTimeShift row, which the time-shift menu and the
' completion prompt add to. Option Compare Text makes this file's = string comparisons
' case-insensitive.
Option Compare Text
Public Class frmMapper
#Region "Global Variable"
    ''' <summary>
    ''' Set by Init; when True, both play paths decrypt the file before handing it to the player or
    ''' editor.
    ''' </summary>
    Private m_bEncrypt As Boolean
    ''' <summary>
    ''' The call being matched, as cleaned by Init; the query fragments, the time shift and the Co
    ''' updates all read from it.
    ''' </summary>
    Private m_TCallCenterMessage As TCallCenterMessage
    Private m_dt As DataTable
    Private m_da As SqlClient.SqlDataAdapter
    Private m_cm As SqlClient.SqlCommand
    Private m_cn As SqlClient.SqlConnection
    ''' <summary>
    ''' Rows behind the virtual grid, taken from the last loaded table; Nothing after an empty or
    ''' failed search, which RunWorkerCompleted turns into zero rows.
    ''' </summary>
    Private m_ar As DataRow()
    Public m_sQuery As String = ""
    ''' <summary>
    ''' InitQuery rebuilds m_sCallNumber, m_sCid, m_sTime, m_sCallType, m_sCo and m_sDate. All but
    ''' m_sDate start with And when not empty, and callers put " And " before m_sDate themselves.
    ''' </summary>
    Private m_sCallNumber As String = ""
    Private m_sCid As String = ""
    Private m_sOrder As String = " order by startsavetime desc"
    Private m_sTime As String = ""
    Private m_sCallType As String = ""
    Private m_sCo As String = ""
    Private m_sDate As String = ""
    ''' <summary>
    ''' Extension from the message; written as CallCenterSubscriber for each call the user plays.
    ''' </summary>
    Private m_sExt As String = ""
    Private m_Rec As New clsRecord
    ''' <summary>
    ''' Lock object for CellValueNeeded.
    ''' </summary>
    Private m_obj As New Object
    ''' <summary>
    ''' True for the automatic cascade; Button1 sets it False for a manual search and Init sets it
    ''' back.
    ''' </summary>
    Private m_bAuto As Boolean = True
    ''' <summary>
    ''' Which filters the final query used. The step functions set them, and RunWorkerCompleted
    ''' copies four of them to the check boxes, so a manual rerun starts from the automatic result.
    ''' </summary>
    Private m_bCallNumber As Boolean = False
    Private m_bCid As Boolean = False
    Private m_bOrder As Boolean = False
    Private m_bTime As Boolean = False
    Private m_bCoInnerJoin As Boolean = False
    Private m_bCallType As Boolean = False
    Private m_bCo As Boolean = False
    Private m_bDate As Boolean = False
#End Region

    ''' <summary>
    ''' Runs the search queries and holds their result; GetCount reads Count and bw_DoWork reads Ds
    ''' from whichever query it loaded last.
    ''' </summary>
    Private m_vc As clsSimpleVirtualCache

    ''' <summary>
    ''' The table name carries the Persian year and month of the call date. Example: 20230610 is
    ''' 1402/03/20, giving OfflineCallInfo_140203. The unsuffixed OfflineCallInfo is returned for a
    ''' date of the current Persian month, when m_sDate is not set yet or the date is not eight characters.
    ''' </summary>
    Private Function GetTableName() As String
        Dim strTable As String = "OfflineCallInfo"
        ' m_sDate looks like "  i.startsavedatagregorian = 20230610", so InitQuery must run first;
        ' splitting on = leaves the digits in s(1).
        Dim s() As String = m_sDate.Split("=")
        If s.Length = 2 Then
            Dim strDateTime As String = s(1).replace(" ", "")
            If strDateTime.Length = 8 Then 'datetime len is 8 
                Dim strYear As String = strDateTime.Substring(0, 4)
                Dim strmonth As String = strDateTime.Substring(4, 2)

                Dim strDay As String = strDateTime.Substring(6, 2)

                ' An impossible date such as 20231340 throws here; no caller catches it before
                ' bw_DoWork, which then ends the search with no rows.
                Dim objCallDate As New Date(System.Convert.ToInt32(strYear), System.Convert.ToInt32(strmonth), System.Convert.ToInt32(strDay))
                Dim objCalendar As New System.Globalization.PersianCalendar

                Dim nTimeNow As Date = Now
                Dim objPerCalendar As New System.Globalization.PersianCalendar

                Dim nYear = objCalendar.GetYear(objCallDate)
                Dim nMonth = objCalendar.GetMonth(objCallDate)
                Dim nDayOfMonth = objCalendar.GetDayOfMonth(objCallDate)

                Dim nNOWYear = objPerCalendar.GetYear(nTimeNow)
                Dim nNOWMonth = objPerCalendar.GetMonth(nTimeNow)

                Dim nres = nYear * 10000 + nMonth * 100 + nDayOfMonth

                ' This month's calls are still in OfflineCallInfo.
                If nYear = nNOWYear And nMonth = nNOWMonth Then Return strTable
                strTable = strTable & "_"
                strTable = strTable & nYear.ToString()
                ' Months below 10 get a leading zero, so month 3 of 1402 gives
                ' OfflineCallInfo_140203.
                strTable = strTable & IIf(nMonth < 10, "0", "") + nMonth.ToString()
            End If
        End If

        Return strTable
    End Function

    ''' <summary>
    ''' Returns the absolute difference in seconds between the call-center time and the recorded
    ''' save time of the newest tblCZ_CCTimeShift row. It returns 180 when there is no row or
    ''' anything fails, and needs m_cn already opened by CheckFunction.
    ''' </summary>
    Private Function GetLastTimeShifting() As Integer
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim nDef As Integer = 180
        Try
            If m_cm Is Nothing Then m_cm = New SqlClient.SqlCommand
            m_cm.Connection = m_cn
            m_cm.CommandText = "Select Top 1 chCCTime,chTVSTime from  tblCZ_CCTimeShift Order by iId Desc"
            dr = m_cm.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim strCCTime As String = dr("chCCTime")
                Dim strTVSTime As String = dr("chTVSTime")
                ' The reader is closed before going on because m_cm and its connection are used
                ' again by later commands.
                dr.Close()
                Dim arrCCTime() As String = strCCTime.Split(":")
                Dim arrTVSTime() As String = strTVSTime.Split(":")
                Dim th As Integer = Integer.Parse(arrTVSTime(0))
                Dim tm As Integer = Integer.Parse(arrTVSTime(1))
                Dim ts As Integer = Integer.Parse(arrTVSTime(2))
                Dim ch As Integer = Integer.Parse(arrCCTime(0))
                Dim cm As Integer = Integer.Parse(arrCCTime(1))
                Dim cs As Integer = Integer.Parse(arrCCTime(2))
                ' Both times are placed on today's date, so 10:05:00 and 10:02:30 give 150. The
                ' sign is dropped, and the callers apply the shift as a window in both directions.
                Dim objTVS As New Date(Now.Year, Now.Month, Now.Day, th, tm, ts)
                Dim objCC As New Date(Now.Year, Now.Month, Now.Day, ch, cm, cs)
                Dim tsShift = objCC - objTVS
                Return CInt(Math.Abs(tsShift.TotalSeconds))
            End If
        Catch ex As Exception
        Finally
            If Not dr Is Nothing Then
                If Not dr.IsClosed Then dr.Close()
            End If

        End Try

        Return nDef
    End Function
    ''' <summary>
    ''' Returns an empty string instead of throwing when clsFileInfo cannot resolve the id.
    ''' </summary>
    Private Function GetPath(ByVal id As String) As String
        Try
            Return clsFileInfo.GetFilePath(id)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetCCStop turns an HHMMSS integer into seconds after midnight and adds the duration, so SQL
    ''' can compare end times as plain numbers. For example, 103015 with 20 gives
    ''' 10*3600+30*60+15+20 = 37835.
    ''' </summary>
    Private Function CreateFunction() As Boolean
        m_cm.CommandText = " create FUNCTION GetCCStop   (@StartTime int,  @Duration int)  RETURNS Int " & _
" AS " & _
" BEGIN " & _
    " declare @Sec as int " & _
    " declare @M as int " & _
    " declare @T as int " & _
    " set @Sec  =  @starttime  % 100 " & _
    " Set @startTime = (@startTime - @Sec) /100 " & _
    " set @M = @starttime % 100 " & _
    " Set @startTime = (@startTime - @M) /100 " & _
    " set @T = @starttime * 60 + @M " & _
    " Set @t = ( @t * 60 )  + @Sec + @duration " & _
    " return @t " & _
" End "
        ' CREATE FUNCTION fails when the function already exists and the error is swallowed, so
        ' running this on every search only creates it the first time.
        Try
            m_cm.ExecuteNonQuery()
        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Moves the message start time (HHMMSS) by the stored clock offset, forward by default or back
    ''' when bAdd is False, and returns HHMMSS again. It returns an empty string when the start time
    ''' is shorter than six characters or is not numeric.
    ''' </summary>
    Private Function ShiftTime(Optional ByVal bAdd As Boolean = True) As String
        Try
            Dim strhh As String
            Dim strmin As String
            Dim strss As String
            Dim hh As Integer
            Dim mm As Integer
            Dim ss As Integer = hh
            strhh = m_TCallCenterMessage.m_sStartTime.Substring(0, 2)
            strmin = m_TCallCenterMessage.m_sStartTime.Substring(2, 2)
            strss = m_TCallCenterMessage.m_sStartTime.Substring(4, 2)
            hh = Integer.Parse(strhh)
            mm = Integer.Parse(strmin)
            ss = Integer.Parse(strss)
            Dim objTime As New Date(Now.Year, Now.Month, Now.Day, hh, mm, ss)
            ' Reloads the shared setting from the database on every call, overwriting any value
            ' set through ccShift.
            g_main.Setting.iCallCenterShift = GetLastTimeShifting()
            If bAdd Then
                objTime = objTime.AddSeconds(g_main.Setting.iCallCenterShift)
            Else
                objTime = objTime.AddSeconds(-g_main.Setting.iCallCenterShift)
            End If
            ' Only the time of day is kept, so crossing midnight wraps: 235900 plus 180 seconds
            ' gives 000200.
            Return objTime.Hour.ToString("00") & objTime.Minute.ToString("00") & objTime.Second.ToString("00")
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Same conversion as ShiftTime but with a fixed 240-second offset, used by the wider searches;
    ''' it also leaves 240 in the shared setting.
    ''' </summary>
    Private Function ShiftTimeWidth(Optional ByVal bAdd As Boolean = True) As String
        Try
            Dim strhh As String
            Dim strmin As String
            Dim strss As String
            Dim hh As Integer
            Dim mm As Integer
            Dim ss As Integer = hh
            strhh = m_TCallCenterMessage.m_sStartTime.Substring(0, 2)
            strmin = m_TCallCenterMessage.m_sStartTime.Substring(2, 2)
            strss = m_TCallCenterMessage.m_sStartTime.Substring(4, 2)
            hh = Integer.Parse(strhh)
            mm = Integer.Parse(strmin)
            ss = Integer.Parse(strss)
            Dim objTime As New Date(Now.Year, Now.Month, Now.Day, hh, mm, ss)
            g_main.Setting.iCallCenterShift = 240
            If bAdd Then
                objTime = objTime.AddSeconds(g_main.Setting.iCallCenterShift)
            Else
                objTime = objTime.AddSeconds(-g_main.Setting.iCallCenterShift)
            End If
            Return objTime.Hour.ToString("00") & objTime.Minute.ToString("00") & objTime.Second.ToString("00")
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Sub InitQuery()
        m_sCallType = ""
        ' Direction 0 is matched as incoming and any other value as outgoing. m_bIsNotanswered
        ' selects the Missed variant. CallType holds the codes GetCallType names (16 MissedCall,
        ' 17 Incoming, 32 Outgoing; an unanswered outgoing call is still 32). Every fragment
        ' starts with AND, so fragments can follow m_sDate in any order.
        If m_TCallCenterMessage.m_iDirection = 0 Then
            If m_TCallCenterMessage.m_bIsNotanswered Then
                m_sCallType += " AND i.CallType = 16 "
            Else
                m_sCallType += " AND i.CallType = 17 "
            End If
        Else
            If m_TCallCenterMessage.m_bIsNotanswered Then
                m_sCallType += " AND i.CallType = 32 "
            Else
                m_sCallType += " AND i.CallType = 32 "
            End If
        End If

        ' Only outgoing calls (direction 1) filter on the dialled number and only incoming calls
        ' (direction 0) on the caller id, so at most one of the two fragments is non-empty. Five
        ' digits are taken from just before the last one: 09121234567 gives Right 6 = 234567, then
        ' Left 5 = 23456, matched with LIKE '%23456%'.
        If m_TCallCenterMessage.m_sCallNumber.Length > 0 AndAlso m_TCallCenterMessage.m_iDirection = 1 Then
            m_sCallNumber = " And i.CallNumbers Like '%" & Replace(Strings.Left(Strings.Right(m_TCallCenterMessage.m_sCallNumber, 6), 5), "'", "''") & "%' "
        Else : m_sCallNumber = ""
        End If
        If m_TCallCenterMessage.m_sCid.Length > 0 AndAlso m_TCallCenterMessage.m_iDirection = 0 Then
            m_sCid = " And i.CallerID Like '%" & Replace(Strings.Left(Strings.Right(m_TCallCenterMessage.m_sCid, 6), 5), "'", "''") & "%' "
        Else : m_sCid = ""
        End If

        ' The Co fragment is always built; quotes are doubled so the value stays one SQL literal.
        m_sCo = " and c.callcenterco = '" & Replace(m_TCallCenterMessage.m_sCo, "'", "''") & "' "

        ' A recording matches when it starts before the shifted-forward call start and, by
        ' GetCCStop, ends after the shifted-back start plus the call duration. With start 103000,
        ' shift 180 and duration 60 this gives startsavetime < 103300 and stop > 10*3600+27*60+60
        ' = 37680.
        m_sTime = " and i.startsavetime <  " & ShiftTime() & _
        vbNewLine & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTime(False) & "," & m_TCallCenterMessage.m_iDuration.ToString() & ") " & vbNewLine
        ' Long.Parse rejects a date that still holds anything but digits after Init strips the
        ' slashes, which ends the search through the worker's handler.
        m_sDate = "  i.startsavedatagregorian = " & Long.Parse(m_TCallCenterMessage.m_sStartDate.ToString(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Returns False and changes nothing while a search is running.
    ''' </summary>
    Public Function Init(callcentermsg As TCallCenterMessage, bEncrypt As Boolean) As Boolean
        If Not bw.IsBusy Then
            m_bEncrypt = bEncrypt
            ' Strips separators so the time is HHMMSS and the date YYYYMMDD, the forms that
            ' ShiftTime, InitQuery and GetTableName parse.
            callcentermsg.m_sStartTime = callcentermsg.m_sStartTime.Replace(":", "")
            callcentermsg.m_sStartDate = callcentermsg.m_sStartDate.Replace("/", "")
            ' Punctuation is removed from the dialled number so the five characters InitQuery
            ' takes near its end are part of the number itself.
            Dim arrPunctuation() As String = {"-", "_", "~", "`", "!", "#", "$", "%", "'", ".", ",", ";", ":", """", "^"}
            For i As Integer = 0 To arrPunctuation.Length - 1
                callcentermsg.m_sCallNumber = callcentermsg.m_sCallNumber.Replace(arrPunctuation(i), "")
            Next
            m_TCallCenterMessage = callcentermsg
            m_bAuto = True
            m_sExt = callcentermsg.m_sExt
            ' The boxes are ticked for the start of an automatic run; RunWorkerCompleted replaces
            ' them with the filters the cascade ended on.
            chkUseCallerId.Checked = True
            chkTime.Checked = True
            chkCallType.Checked = True
            chkUseCo.Checked = True
            bw.RunWorkerAsync()
            dgv.Visible = False
            dgv.DataSource = Nothing
            PicWait.Visible = True
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens m_cn and points m_cm at it before anything else in the worker uses them, then creates
    ''' GetCCStop if it is missing.
    ''' </summary>
    Private Sub CheckFunction()
        Dim cnn As New clsSQLConnection
        m_cn = cnn.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cm Is Nothing Then m_cm = New SqlClient.SqlCommand
        m_cm.Connection = m_cn
        CreateFunction()
    End Sub

    ''' <summary>
    ''' Builds one query from the date plus whichever boxes are ticked, and loads it. The caller-id
    ''' box adds both the number and the caller-id fragments, since InitQuery has already left one
    ''' of them empty.
    ''' </summary>
    Private Sub ManualMap()
        m_bCallNumber = False
        m_bCallType = False
        m_bCid = False
        m_bCo = False
        m_bCoInnerJoin = False
        m_bDate = False
        m_bOrder = False
        m_bTime = False
        Call InitQuery()
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        Q = Q & " And " & m_sDate
        If chkUseCo.Checked Then
            Q = Q & m_sCo
            m_bCo = True
        End If
        If chkUseCallerId.Checked Then
            Q = Q & m_sCallNumber
            Q = Q & m_sCid
            m_bCid = True
            m_bCallNumber = True
        End If
        If chkCallType.Checked Then
            Q = Q & m_sCallType
            m_bCallType = True
        End If
        If chkTime.Checked Then
            Q = Q & m_sTime
            m_bTime = True
        End If
        ' GetTableName depends only on m_sDate, which InitQuery has just set, so it names the same
        ' table as above.
        m_vc.All(GetTableName(), Q)
    End Sub

    ''' <summary>
    ''' First cascade step: date, call type and the stored time window. Among the steps it is the
    ''' only one that calls InitQuery, so the fragments the later steps reuse come from here.
    ''' </summary>
    Private Function FirstStep() As String
        Call InitQuery()
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        Return Q
    End Function
    ''' <summary>
    ''' Rebuilds m_sTime with the fixed 240-second window and keeps date and call type. Later steps
    ''' that reuse m_sTime without FirstStep inherit this wider window.
    ''' </summary>
    Private Function WidespreadSearch() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        m_sTime = " and i.startsavetime <  " & ShiftTimeWidth() & _
        vbNewLine & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTimeWidth(False) & "," & m_TCallCenterMessage.m_iDuration.ToString() & ") " & vbNewLine
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        Return Q
    End Function

    ''' <summary>
    ''' Date and call type only, with no time window.
    ''' </summary>
    Private Function AllInThisDay() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        Q = Q & " And " & m_sDate & m_sCallType
        Return Q
    End Function

    ''' <summary>
    ''' Time window plus the channel Co, without number or caller id.
    ''' </summary>
    Private Function UseCo_First() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime & m_sCo
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCo = True
        Return Q
    End Function

    ''' <summary>
    ''' The narrowest combination: every fragment InitQuery builds.
    ''' </summary>
    Private Function UseCo_Second() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime & m_sCo & m_sCallNumber & m_sCid
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCo = True
        m_bCallNumber = True
        m_bCid = True
        Return Q
    End Function

    ''' <summary>
    ''' Time window plus number or caller id, without Co.
    ''' </summary>
    Private Function UseNumber() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        ResetcheckBoxes()
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime & m_sCallNumber & m_sCid
        m_bTime = True
        m_bDate = True
        m_bCallType = True
        m_bCallNumber = True
        m_bCid = True
        Return Q
    End Function

    ''' <summary>
    ''' Like UseNumber but with the 240-second window. It rewrites m_sTime, so a UseCo_Second that
    ''' runs after it keeps the wider window.
    ''' </summary>
    Private Function UseNumberWidth() As String
        Dim Q As String = m_vc.SelectQuery(GetTableName())
        m_sTime = " and i.startsavetime <  " & ShiftTimeWidth(True) & _
           vbNewLine & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTimeWidth(False) & "," & m_TCallCenterMessage.m_iDuration.ToString() & ") " & vbNewLine
        Q = Q & " And " & m_sDate & m_sCallType & m_sTime & m_sCallNumber & m_sCid
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCallNumber = True
        m_bCid = True
        Return Q
    End Function

    ''' <summary>
    ''' Loads the query into m_vc and returns its row count. The load is kept, so the step that runs
    ''' last decides what the grid shows.
    ''' </summary>
    Private Function GetCount(ByVal s As String) As Integer
        m_vc.All(GetTableName(), s)
        Return m_vc.Count
    End Function
    ''' <summary>
    ''' Clears the filter flags except m_bOrder and m_bCoInnerJoin, which only ManualMap clears.
    ''' </summary>
    Private Sub ResetcheckBoxes()
        m_bCallNumber = False
        m_bCallType = False
        m_bCid = False
        m_bCo = False
        m_bDate = False
        m_bTime = False
    End Sub
    ''' <summary>
    ''' Tries filter sets until a count looks usable, keeping whichever load came last. Exactly one
    ''' hit after FirstStep stops there; too many hits narrow with the number and then the Co, and
    ''' too few widen the window. For example, FirstStep 3, UseNumber 0, UseNumberWidth 0 and
    ''' UseCo_First 0 ends on FirstStep again with 3 rows.
    ''' </summary>
    Private Sub AutoMap(ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim s As String
        Dim i As Integer
        'find with date, call type and time shift
        s = FirstStep()
        i = GetCount(s)
        ' Flags are cleared unless FirstStep gave exactly one row; every later step clears and
        ' sets them again anyway.
        If i <> 1 Then ResetcheckBoxes()
        If i > 1 Then
            'find with timeshift number
            s = UseNumber()
            i = GetCount(s)
            If i > 1 Then
                'find with timeshift number + co
                s = UseCo_Second()
                i = GetCount(s)
                If i = 0 Then
                    'find with timeshift number width
                    s = UseNumberWidth()
                    i = GetCount(s)
                End If
            ElseIf i = 0 Then
                'find with timeshift number width
                s = UseNumberWidth()
                i = GetCount(s)
                ' More than four wide-window hits are narrowed with the Co; between one and four
                ' hits are kept as they are.
                If i > 4 Then
                    'find with timeshift number + co
                    s = UseCo_Second()
                    i = GetCount(s)
                    If i = 0 Then
                        'find with timeshift number width
                        s = UseNumberWidth()
                        i = GetCount(s)
                    End If
                ElseIf i = 0 Then
                    'find with timeshift co
                    s = UseCo_First()
                    i = GetCount(s)
                    If i = 0 Then
                        'find with timeshift Call and Time
                        s = FirstStep()
                        i = GetCount(s)
                    End If
                End If
            End If
        ElseIf i = 0 Then
            'find with the wider timeshift
            s = WidespreadSearch()
            i = GetCount(s)
        End If


    End Sub
    ''' <summary>
    ''' Runs on the worker thread; any exception ends with m_ar set to Nothing and an empty grid.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Try
            CheckFunction()
            If Not m_bAuto Then
                ManualMap()
            Else : AutoMap(e)
            End If
            ' m_vc.Ds holds the last query loaded by GetCount or ManualMap.
            Dim ds As DataSet = m_vc.Ds
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                m_ar = Nothing
                Exit Sub
            End If
            m_dt = ds.Tables(0)
            If m_dt IsNot Nothing Then
                ' Select with no filter returns every row of the table.
                m_ar = m_dt.Select
                ' Exactly one match is offered for linking to the call's Co; the resulting string,
                ' when not empty, reaches RunWorkerCompleted as e.Result.
                If m_ar.Length = 1 Then
                    Dim r As String = AddCoToChannel(m_ar(0)("ChId").ToString, m_ar(0)("CardId").ToString, m_ar(0)("ChannelId").ToString, m_ar(0)("SaveTime").ToString, m_TCallCenterMessage.m_sCo, m_TCallCenterMessage.m_sCallNumber, m_TCallCenterMessage.m_sCid)
                    If Not r.Length = 0 Then
                        e.Result = r
                    Else
                        e.Result = Nothing
                    End If
                End If
            Else
                m_ar = Nothing
            End If
        Catch ex As Exception
            m_ar = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Back on the UI thread: sizes the virtual grid, which then pulls its cells through
    ''' CellValueNeeded, and mirrors the final filter flags into the check boxes.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            If Not m_ar Is Nothing Then
                dgv.RowCount = m_ar.Length
            Else
                dgv.RowCount = 0
            End If
            Me.Text = "Find (" + dgv.RowCount.ToString + ") Results"
            ' Shows the text last set on m_cm, which is the time-shift lookup or the function
            ' batch; the search queries themselves run inside m_vc.
            TextBox1.Text = m_cm.CommandText
        Catch ex As Exception
        End Try
        chkCallType.Checked = m_bCallType
        chkTime.Checked = m_bTime
        chkUseCo.Checked = m_bCo
        chkUseCallerId.Checked = m_bCid
        PicWait.Visible = False
        dgv.Visible = True
        If Not e.Result Is Nothing Then
            ' e.Result is read as message|channel id|...|recorded time. With at least four parts,
            ' a Yes stores the Co on that channel and records the pair of times as a new shift
            ' sample.
            Dim s() As String = e.Result.ToString.Split("|")
            If s.Length > 3 Then
                Dim sChannelId As String = s(1)
                Dim sMessage As String = s(0)
                If MsgBox(sMessage, MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                    updateCo(sChannelId, m_TCallCenterMessage.m_sCo)
                    AddSubToTimeShiftting(m_TCallCenterMessage.m_sStartTime, s(3))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the search with the ticked filters; m_bAuto stays False until the next Init.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not bw.IsBusy Then
            PicWait.Visible = True
            dgv.Visible = False
            m_bAuto = False
            bw.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Handles double clicks despite its name. It plays the selected row's file, decrypting it
    ''' first when m_bEncrypt is set, then logs the play, marks the row Played so column 0 changes
    ''' icon, and writes the form's extension as the call's subscriber.
    ''' </summary>
    Private Sub dgv_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDoubleClick
        If dgv.SelectedRows.Count > 0 And e.RowIndex >= 0 Then
            Dim fullname As String = GetRealPath()
            Dim CallId = m_ar(e.RowIndex).Item("CallId").ToString
            If g_main.Mdi.Records.CheckFile(fullname) Then
                Try
                    If m_bEncrypt Then
                        Dim pass As String = ""
                        Dim format As String = ""
                        ' When Decrypt returns False, a message is shown and the original file is
                        ' played instead.
                        Dim bres As Boolean = PELRAVELEncryption.clsNorvivexFileCipher.Decrypt(fullname, pass, format)
                        If bres Then
                            g_main.m_mdi.m_MediaPlayer.Play(pass)
                        Else
                            MsgBox("فایل مورد نظر رمز نمی باشد")
                            g_main.m_mdi.m_MediaPlayer.Play(fullname)
                        End If
                    Else
                        g_main.m_mdi.m_MediaPlayer.Play(fullname)
                    End If
                Catch ex As Exception

                End Try

                Try

                    If g_main.Mdi.m_Playedlogs.AddPlayedLogs(CallId, False, enmCallInfoActionType.Play, "") Then
                        ' Played may be DBNull; OrElse keeps the comparison from running on it.
                        If IsDBNull(m_ar(e.RowIndex).Item("Played")) OrElse m_ar(e.RowIndex).Item("Played") = 0 Then
                            m_ar(e.RowIndex).Item("Played") = 1
                            dgv.Refresh()
                        End If
                    End If
                Catch ex As Exception

                End Try
                ' Runs even when playing failed, since the play errors are swallowed above.
                AddSubToCallInfo(m_ar(e.RowIndex).Item("CallId"), m_sExt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the subscriber on the call's row in the configured call table and mirrors it in the
    ''' main Records grid; nothing happens when no connection is returned.
    ''' </summary>
    Private Sub AddSubToCallInfo(ByVal gid As Guid, ByVal subscriber As String)
        Dim cnn As New clsSQLConnection
        Dim cm As SqlClient.SqlCommand = New SqlClient.SqlCommand("", cnn.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cm.Connection Is Nothing Then Exit Sub
        ' Only the table name is concatenated; the values go in as parameters, and a Nothing
        ' subscriber is stored as an empty string.
        cm.CommandText = "Update dbo." & g_main.Setting.strCallInfoTable & " set CallCenterSubscriber = @Subscriber Where CallId  = @CallId"
        cm.Parameters.AddWithValue("@Subscriber", If(subscriber, ""))
        cm.Parameters.AddWithValue("@CallId", gid.ToString)
        Try
            cm.ExecuteNonQuery()
            g_main.Mdi.Records.UpdateRows(gid, "Subscribers", subscriber)
        Catch ex As Exception
        Finally
            If Not cm.Connection Is Nothing Then cm.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Links a channel to a call-center Co, the value that m_sCo later matches in c.callcenterco;
    ''' failures are reported through ShowError.
    ''' </summary>
    Private Sub updateCo(ByVal channelId As String, ByVal Co As String)
        Dim cnn As New clsSQLConnection
        Dim cm As SqlClient.SqlCommand = New SqlClient.SqlCommand("", cnn.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cm.Connection Is Nothing Then Exit Sub
        cm.CommandText = "Update dbo.OfflineChannel set CallCenterCo = @Co Where ChannelId  = @ChannelId"
        cm.Parameters.AddWithValue("@Co", If(Co, ""))
        cm.Parameters.AddWithValue("@ChannelId", If(channelId, ""))
        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
            ShowError(ex.Message, "Save CallCenterCo ", enmLogState.Mediume)
        Finally
            If Not cm.Connection Is Nothing Then cm.Connection.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Stores a pair of times as a new tblCZ_CCTimeShift row, in the H:M:S form that
    ''' GetLastTimeShifting splits.
    ''' </summary>
    Private Sub AddSubToTimeShiftting(ByVal chCCTime As String, ByVal chTVSTime As String)
        Dim cnn As New clsSQLConnection
        Dim cm As SqlClient.SqlCommand = New SqlClient.SqlCommand("", cnn.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cm.Connection Is Nothing Then Exit Sub
        ' Both inputs are expected as HHMMSS: 103015 becomes 10:3015, then 10:30:15. These inserts
        ' run outside the Try, so a string shorter than four characters throws to the caller.
        chCCTime = chCCTime.Insert(2, ":")
        chCCTime = chCCTime.Insert(5, ":")
        chTVSTime = chTVSTime.Insert(2, ":")
        chTVSTime = chTVSTime.Insert(5, ":")
        cm.CommandText = "INSERT INTO [tblCZ_CCTimeShift]([chCCTime], [chTVSTime])VALUES(@chCCTime, @chTVSTime)"
        cm.Parameters.AddWithValue("@chCCTime", chCCTime)
        cm.Parameters.AddWithValue("@chTVSTime", chTVSTime)

        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If Not cm.Connection Is Nothing Then cm.Connection.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Checks whether the caller id and the number are unique in the loaded rows and whether
    ''' ChannelId is numeric; a non-numeric ChannelId returns an empty string.
    ''' </summary>
    Private Function AddCoToChannel(ByVal ChannelId As String, sCard As String, sChannel As String, TVSTime As String, Co As String, Num As String, cid As String) As String
        Dim cnn As New clsSQLConnection
        Dim cm As SqlClient.SqlCommand = New SqlClient.SqlCommand("", cnn.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cm.Connection Is Nothing Then Return ""
        Dim bid As Boolean = m_vc.IsUniqueCallerId(cid)
        Dim bnum As Boolean = m_vc.IsUniqueCallNumbers(Num)
        cm.Connection.Close()
        Dim chId As Integer = -1
        If Not Integer.TryParse(ChannelId, chId) Then Return ""
        If bid = False AndAlso bnum = False Then
            Return ""
        Else
            Return ""
        End If

    End Function

    Private Sub chkTime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTime.CheckedChanged

    End Sub

    ''' <summary>
    ''' m_vc is created after the designer setup and must exist before any search runs.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        m_vc = New clsSimpleVirtualCache

    End Sub

    ''' <summary>
    ''' Virtual-mode source for every cell. Most cases read m_ar by the grid column index, so grid
    ''' columns must stay in the same order as the loaded table's columns. An empty m_ar or a value
    ''' that fails to convert is swallowed by the Catch.
    ''' </summary>
    Private Sub dgv_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgv.CellValueNeeded
        SyncLock m_obj
            With Me.dgv
                Try
                    .SuspendLayout()
                    ' Rows beyond the end of m_ar get no value.
                    If e.RowIndex >= m_ar.Length Then
                        e.Value = Nothing
                        Exit Try
                    End If
                    Select Case e.ColumnIndex
                        Case 6 'colhwCid 
                            e.Value = m_Rec.CheckHWCid(e, m_ar, Nothing)
                        Case 7 'CidType
                            e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                        Case 8 'Call Type
                            e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                        Case 10 'Duration
                            e.Value = m_Rec.Getduration(CULng(m_ar(e.RowIndex).Item(e.ColumnIndex)), False)
                        Case 11 'Subscriber
                            e.Value = m_Rec.CheckHWSubscriber(e, m_ar)
                        Case 13 'colStartSaveType 
                            e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                        Case 14 'colEndSaveType 
                            e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                        Case 19 'colGregorianSavedate 

                            e.Value = m_Rec.FormatDate(m_ar(e.RowIndex).Item(e.ColumnIndex).ToString)
                        Case 20 'colPersianSavedate 

                            e.Value = m_Rec.FormatDate(m_ar(e.RowIndex).Item(e.ColumnIndex).ToString)
                        Case 21 'colSavetime 

                            e.Value = m_Rec.formatTime(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Integer))


                        Case 23 'colWeekDay  
                            e.Value = m_Rec.GetdayOfWeek(g_main.Setting.iLanguage, CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                        Case 26 'CallId
                            e.Value = m_ar(e.RowIndex).Item("CallId")

                        Case 1 'Phonebook Name
                            e.Value = IIf(IsDBNull(m_ar(e.RowIndex).Item("PhoneBookName")), "", m_ar(e.RowIndex).Item("PhoneBookName"))
                        Case 2 'ServerName
                            e.Value = m_ar(e.RowIndex).Item("ServerName")
                        Case 0 'Played
                            If IsDBNull(m_ar(e.RowIndex).Item("Played")) OrElse m_ar(e.RowIndex).Item("Played") = 0 Then
                                e.Value = g_main.Mdi.Records.imgPlayed.Images(0)
                            Else
                                e.Value = g_main.Mdi.Records.imgPlayed.Images(1)
                            End If
                        Case 9 'colHWCall
                            e.Value = m_Rec.CheckHWCall(e, m_ar)
                        Case Else
                            e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                    End Select

                    If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).HasStyle Then
                        ' Back color follows the call type in row item 8; rows that have a FaxID
                        ' get dark red text.
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = m_Rec.GetColor(m_ar(e.RowIndex).Item(8))
                        If Not IsDBNull(m_ar(e.RowIndex).Item("FaxID")) Then
                            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.DarkRed
                        Else
                            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = SystemColors.ControlText
                        End If
                    Else
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = m_Rec.GetColor(m_ar(e.RowIndex).Item(8))
                        If Not IsDBNull(m_ar(e.RowIndex).Item("FaxID")) Then
                            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.DarkRed
                        Else
                            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = SystemColors.ControlText
                        End If
                    End If
                Catch


                End Try
                .ResumeLayout()
            End With
        End SyncLock
    End Sub
    ''' <summary>
    ''' Sets the header texts for English or else the other language, where column 0 keeps its
    ''' designer text, then applies column visibility.
    ''' </summary>
    Public Sub ImplementSetting()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            dgv.Columns.Item(0).HeaderText = "Played"
            dgv.Columns.Item(1).HeaderText = "PhoneBook Name"
            dgv.Columns.Item(2).HeaderText = "ServerName"
            dgv.Columns.Item(3).HeaderText = "CardId"
            dgv.Columns.Item(4).HeaderText = "ChannelId"
            dgv.Columns.Item(5).HeaderText = "Channel Name"
            dgv.Columns.Item(6).HeaderText = "HW Cid"
            dgv.Columns.Item(7).HeaderText = "CidType"
            dgv.Columns.Item(8).HeaderText = "CallType"
            dgv.Columns.Item(9).HeaderText = "HW Call"
            dgv.Columns.Item(10).HeaderText = "Duration"
            dgv.Columns.Item(11).HeaderText = "Subscriber"
            dgv.Columns.Item(12).HeaderText = "Ring Count"
            dgv.Columns.Item(13).HeaderText = "Start Save Mod"
            dgv.Columns.Item(14).HeaderText = "End Save Mod"
            dgv.Columns.Item(15).HeaderText = "SW Call"
            dgv.Columns.Item(16).HeaderText = "SW Cid"
            dgv.Columns.Item(17).HeaderText = "PBX Call"
            dgv.Columns.Item(18).HeaderText = "PBX Cid"
            dgv.Columns.Item(19).HeaderText = "Gregorian save date"
            dgv.Columns.Item(20).HeaderText = "Persian Save date"
            dgv.Columns.Item(21).HeaderText = "Save Time"
            dgv.Columns.Item(22).HeaderText = "Path"
            dgv.Columns.Item(23).HeaderText = "WeekDay"
            dgv.Columns.Item(24).HeaderText = "Comment"
        Else
            dgv.Columns.Item(1).HeaderText = "نام"
            dgv.Columns.Item(2).HeaderText = "نام سرور"
            dgv.Columns.Item(3).HeaderText = "شماره کارت"
            dgv.Columns.Item(4).HeaderText = "شماره کانال"
            dgv.Columns.Item(5).HeaderText = "نام کانال"
            dgv.Columns.Item(6).HeaderText = "شماره مبداء"
            dgv.Columns.Item(7).HeaderText = "CidType"
            dgv.Columns.Item(8).HeaderText = "نوع تماس"
            dgv.Columns.Item(9).HeaderText = "شماره تماس"
            dgv.Columns.Item(10).HeaderText = "مدت"
            dgv.Columns.Item(11).HeaderText = "شماره داخلی"
            dgv.Columns.Item(12).HeaderText = "زمان زنگ"
            dgv.Columns.Item(13).HeaderText = "شروع ضبط"
            dgv.Columns.Item(14).HeaderText = "پایان ضبط"
            dgv.Columns.Item(15).HeaderText = "SW Call"
            dgv.Columns.Item(16).HeaderText = "SW Cid"
            dgv.Columns.Item(17).HeaderText = "PBX Call"
            dgv.Columns.Item(18).HeaderText = "PBX Cid"
            dgv.Columns.Item(19).HeaderText = "تاریخ میلادی"
            dgv.Columns.Item(20).HeaderText = "تاریخ شمسی"
            dgv.Columns.Item(21).HeaderText = "زمان ذخیره"
            dgv.Columns.Item(22).HeaderText = "مسیر ذخیره"
            dgv.Columns.Item(23).HeaderText = "روز هفته"
            dgv.Columns.Item(24).HeaderText = "توضیحات"

        End If
        Try
            RefreshColumns()

            g_main.Mdi.Refresh()
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' strShowingColumn holds one 0 or 1 per grid column, and position i drives both column i's
    ''' visibility and the check on menu item i; for example, 1101 hides column 2 only. Characters
    ''' beyond the columns or menu items are skipped.
    ''' </summary>
    Public Sub RefreshColumns()
        Dim itemhCounter = 0
        For i As Integer = 0 To g_main.Setting.strShowingColumn.Length - 1
            If i > dgv.Columns.Count Then Exit For
            If g_main.Setting.strShowingColumn.Chars(i) = "1"c Then
                If dgv.Columns.Count > i Then dgv.Columns.Item(i).Visible = True
                If Me.tsmiView.DropDownItems.Count > i Then
                    Dim tsmi As ToolStripMenuItem = Me.tsmiView.DropDownItems(i)
                    tsmi.Checked = True
                End If

            Else
                If dgv.Columns.Count > i Then dgv.Columns.Item(i).Visible = False
                itemhCounter += 1
                If Me.tsmiView.DropDownItems.Count > i Then
                    Dim tsmi As ToolStripMenuItem = Me.tsmiView.DropDownItems(i)
                    tsmi.Checked = False
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Setting ccShift here can raise ccShift_ValueChanged, which writes the same value back to the
    ''' setting.
    ''' </summary>
    Private Sub frmMapper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ImplementSetting()
        ccShift.Value = g_main.Setting.iCallCenterShift
    End Sub

    ''' <summary>
    ''' Shared by all column menu items. The clicked item's position in its menu is used as the
    ''' column index and as the character position in strShowingColumn, so the menu and the grid
    ''' columns must be in the same order. The new mask is saved at once.
    ''' </summary>
    Private Sub tsmiCardID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWeekDay.Click, tsmiSWCid.Click, tsmiSWCall.Click, tsmiSubscriber.Click, tsmiStartSaveMode.Click, tsmiServerName.Click, tsmiSaveTime.Click, tsmiRingCount.Click, tsmiPersianSaveDate.Click, tsmiPhoneBookName.Click, tsmiPBXCid.Click, tsmiPBXCall.Click, tsmiPath.Click, tsmiMDC.Click, tsmiHWCid.Click, tsmiHWCall.Click, tsmiGregorianSaveDate.Click, tsmiEndSaveMode.Click, tsmiDuration.Click, tsmiComment.Click, tsmiCidType.Click, tsmiChannelName.Click, tsmiChannelID.Click, tsmiCardID.Click, tsmiCallType.Click
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For i As Integer = 0 To tsmi.Owner.Items.Count - 1
            If tsmi.Owner.Items(i).Name = tsmi.Name Then
                If tsmi.Checked Then
                    dgv.Columns.Item(i).Visible = True
                    ' Remove and Insert replace one character; strShowingColumn must be longer
                    ' than i, or they throw.
                    g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(i, 1)
                    g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(i, "1")

                Else
                    dgv.Columns.Item(i).Visible = False
                    g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Remove(i, 1)
                    g_main.Setting.strShowingColumn = g_main.Setting.strShowingColumn.Insert(i, "0")
                End If
                Exit For
            End If
        Next
        g_main.Setting.SaveSetting(Nothing, False)
    End Sub

    ''' <summary>
    ''' Shows an access-denied message in the current language when the user lacks phone book
    ''' rights.
    ''' </summary>
    Private Sub AddToPhoneBookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToPhoneBookToolStripMenuItem.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToRPhoneBook Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Access denied!", MsgBoxStyle.Exclamation)
            Else
                MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens the folder of the selected recording. Reversing the path, cutting at the first
    ''' backslash and reversing back keeps everything up to the last backslash, so
    ''' \\srv\d$\rec\a.wav gives \\srv\d$\rec\. A path with no backslash throws and is ignored.
    ''' </summary>
    Private Sub FindTargetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindTargetToolStripMenuItem.Click
        Try
            Dim fullname As String = GetRealPath()
            Dim strReveredPath As String = Strings.StrReverse(fullname)
            strReveredPath = strReveredPath.Substring(strReveredPath.IndexOf("\"), strReveredPath.Length - strReveredPath.IndexOf("\"))
            fullname = Strings.StrReverse(strReveredPath)
            System.Diagnostics.Process.Start(fullname)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies each selected recording into a chosen folder under its own file name, overwriting any
    ''' file already there.
    ''' </summary>
    Private Sub tsmiSendTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSendTo.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPCC Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Access denied!", MsgBoxStyle.Exclamation)
            Else
                MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            End If
            Exit Sub
        End If
        If dgv.SelectedRows.Count < 1 Then Exit Sub
        If fdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim strTargetFolder = fdlg.SelectedPath
            Dim FileCounter As Integer = 0
            Try
                For i As Integer = 0 To dgv.SelectedRows.Count - 1
                    Dim fullname As String = GetRowRealPath(dgv.SelectedRows(i))
                    If g_main.Mdi.Records.CheckFile(fullname) Then
                        Dim arrPathParts() As String = fullname.Split("\")
                        My.Computer.FileSystem.CopyFile(fullname, strTargetFolder + "\" + arrPathParts(arrPathParts.Length - 1), True)
                        FileCounter += 1
                    Else
                        ' A missing file ends the whole copy at that point, without the count
                        ' message.
                        Exit Sub
                    End If
                Next
                MsgBox(FileCounter.ToString & " file(s) copied successfully", MsgBoxStyle.Information)
            Catch ex As Exception
                ShowError(ex.Message, "Copy files", enmLogState.Mediume)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Server name, user name and password come from the general settings by fixed keys; only the
    ''' password is read through the decrypting getter.
    ''' </summary>
    Public Function GetServerName() As String
        Dim g As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(gConnectionString.g_strConnectionString)
        Return g.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1)
    End Function
    Public Function GetUsername() As String
        Dim g As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(gConnectionString.g_strConnectionString)
        Return g.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1)
    End Function
    Public Function GetPassword() As String
        Dim g As New PELRAVELNorvivexCoDBMng.clsGeneralSetting(gConnectionString.g_strConnectionString)
        Return g.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1)
    End Function

    ''' <summary>
    ''' Authenticates against the stored server with the stored credentials; GetRowRealPath calls it
    ''' and goes on whatever it returns.
    ''' </summary>
    Public Function ConnectToServer() As Boolean
        Dim _ServerName As String = GetServerName()
        Dim _Username As String = GetUsername()
        Dim _Password As String = GetPassword()
        Return PELRAVELAuthentication.clsAuthentication.IsAuthenticated(_ServerName, _Username, _Password, True, False)
    End Function
    ''' <summary>
    ''' Needs at least one selected row.
    ''' </summary>
    Public Function GetRealPath() As String
        Return GetRowRealPath(dgv.SelectedRows(0))
    End Function

    ''' <summary>
    ''' Same as GetRealPath, for the given row.
    ''' </summary>
    Private Function GetRowRealPath(ByVal row As DataGridViewRow) As String
        Dim CallId = row.Cells("colCallId").Value.ToString
        Dim fullname As String = clsFileInfo.GetFilePath(row.Cells("colPath").Value)

        ConnectToServer()
        Dim ServerName As String = GetServerName()
        ' A server whose name contains LOCAL or equals this machine's name is treated as local,
        ' and the path is used unchanged.
        If ServerName.ToUpper.Contains("LOCAL") Or ServerName.ToUpper = My.Computer.Name.ToUpper Then
            'No Need to Change
        Else
            If fullname.StartsWith("\\") Then
            Else
                ' Local drive paths become administrative shares on the server: D:\Rec\a.wav on
                ' SRV gives \\SRV\D$\Rec\a.wav. UNC paths are kept as they are.
                fullname = "\\" + ServerName + "\" + fullname.Replace(":", "$")
            End If
        End If
        Return fullname
    End Function
    ''' <summary>
    ''' Opens the selected recording in the external editor under the application's utility folder,
    ''' decrypting first when m_bEncrypt is set. The path is quoted so that spaces stay within one
    ''' argument.
    ''' </summary>
    Private Sub tsmiGPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGPlay.Click
        If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToPCC Then
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                MsgBox("Access denied!", MsgBoxStyle.Exclamation)
            Else
                MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            End If
            Exit Sub
        End If


        If dgv.SelectedRows.Count > 0 Then
            Dim fullname As String = GetRealPath()
            Dim Records As New frmRecords
            Dim strpath As String = Records.K_Get_Record_FilePath(fullname)
            If g_main.Mdi.Records.CheckFile(strpath) Then
                Try
                    If m_bEncrypt Then
                        Dim pass As String = ""
                        Dim format As String = ""
                        Dim bres As Boolean = PELRAVELEncryption.clsNorvivexFileCipher.Decrypt(strpath, pass, format)
                        If bres Then
                            Process.Start(Application.StartupPath.ToString & "\utility\GoldWave\GoldWave.exe", """" & pass & """")
                        Else
                            MsgBox("فایل مورد نظر رمز نمی باشد")
                            Process.Start(Application.StartupPath.ToString & "\utility\GoldWave\GoldWave.exe", """" & strpath & """")
                        End If
                    Else
                        Process.Start(Application.StartupPath.ToString & "\utility\GoldWave\GoldWave.exe", """" & strpath & """")
                    End If


                Catch ex As Exception
                    ' Failures show both the grid path and the resolved path.
                    MsgBox("tsmiGPlay_Click: " + Environment.NewLine + ex.Message + Environment.NewLine + fullname + Environment.NewLine + strpath, MsgBoxStyle.Exclamation)
                End Try


            Else
                Exit Sub
            End If

        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds a synthetic mouse event for column 1 of the first selected row and calls the
    ''' double-click handler, so menu playback logs the play and updates the subscriber the same
    ''' way.
    ''' </summary>
    Private Sub tsmiWPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWPlay.Click
        If dgv.SelectedRows.Count > 0 Then
            Try
                Dim e1 As New System.Windows.Forms.DataGridViewCellMouseEventArgs(1, dgv.SelectedRows(0).Index, 0, 0, New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, 0, 0, 0))
                dgv_CellMouseClick(Me, e1)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, links the selected row's channel (its ChId) to the current message's Co,
    ''' the same write the automatic single-match prompt makes.
    ''' </summary>
    Private Sub UpdateCoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateCoToolStripMenuItem.Click
        Try
            If Not dgv.SelectedRows.Count > 0 Then Exit Sub
            Dim Row As Integer = dgv.SelectedRows(0).Index
            Dim sCard As String = m_ar(Row).Item("CardId").ToString
            Dim sChannel As String = m_ar(Row).Item("ChannelId").ToString
            Dim ChannelId As String = m_ar(Row).Item("ChId").ToString
            If MsgBox("آیا مطمئن هستید که خط" + m_TCallCenterMessage.m_sCo + " سانترال به کارت " + sCard + " کانال " + sChannel + " متصل می باشد؟", MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                updateCo(ChannelId, m_TCallCenterMessage.m_sCo)
                MsgBox("بروز رسانی خطوط با موفقیت انجام شد")
            End If
        Catch ex As Exception
            ShowError(ex.Message, "Update Co", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Records the message start time and the selected row's SaveTime as a new shift sample.
    ''' SaveTime is padded to six digits, so 93015 becomes 093015. GetLastTimeShifting then yields
    ''' their absolute difference; for example, 103000 and 102730 give 150 seconds.
    ''' </summary>
    Private Sub UpdateTimeShiftingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTimeShiftingToolStripMenuItem.Click
        Try
            If Not dgv.SelectedRows.Count > 0 Then Exit Sub
            Dim Row As Integer = dgv.SelectedRows(0).Index
            If MsgBox(" زمان آرشیو سرور : " + m_TCallCenterMessage.m_sStartTime.Insert(2, ":").Insert(5, ":") + " و زمان سانترال : " + m_ar(Row).Item("SaveTime").ToString.PadLeft(6, "0"c).Insert(2, ":").Insert(5, ":") + " می باشد " + vbCr + "آیا میخواهید این اطلاعات ذخیره و در تخمینهای بعدی مورد استفاده قرار گیرد؟", MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                AddSubToTimeShiftting(m_TCallCenterMessage.m_sStartTime, m_ar(Row).Item("SaveTime").ToString.PadLeft(6, "0"c))
            End If

        Catch ex As Exception
            ShowError(ex.Message, "Update TimeShifting", enmLogState.Mediume)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the shared offset and the settings form's control in step; the inequality check avoids
    ''' setting that control when it already shows the value. ShiftTime overwrites the setting from
    ''' the database on the next search.
    ''' </summary>
    Private Sub ccShift_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ccShift.ValueChanged
        Try
            g_main.Setting.iCallCenterShift = Convert.ToInt32(ccShift.Value)
            If g_main.Settingform.ccShift.Value <> ccShift.Value Then g_main.Settingform.ccShift.Value = ccShift.Value
        Catch ex As Exception

        End Try
    End Sub
End Class
