' Runs a background loop that reads raw call-record lines from a database table, sorts each line
' into header, data or trash, and splits data lines into fields. Those fields fill one shared
' decoded-record value, which is written back through CDatabaseManager. The constructor starts an
' init thread that opens the database, creates the tables and enables the UDP finder and the TCP
' clients, and only then starts the decoder thread. The decoder state moves from unknown format,
' to unknown date format, to known format as formats are learned or found in the database.
' Counters of decode results switch the stored auto-adjust flag on and off. EndDecode clears the
' loop flag and disables the clients.
Imports System.Threading.Thread

Public Class CDecoder
    Private m_UDP As clsRecordServersFinder
    Private m_DBMng As New CDatabaseManager
    ''' <summary>
    ''' Runs Start. It is launched from the constructor, so construction returns before the database
    ''' and clients are ready.
    ''' </summary>
    Private m_thInit As New Threading.Thread(AddressOf Start)
    ''' <summary>
    ''' Runs OnDecode. Start launches it only after the connection, tables and clients are set up.
    ''' </summary>
    Private m_thDecoder As New Threading.Thread(AddressOf OnDecode)
    ''' <summary>
    ''' Loop flag, set True in Start and False in EndDecode. It is tested only at the top of each
    ''' outer pass, so rows already fetched in a pass are still processed after it is cleared.
    ''' </summary>
    Private m_bCountinue As Boolean
    Private m_msgFormat As New CMessageFormat
    ''' <summary>
    ''' One buffer shared by every row. ResetDecodedMsgStruct clears it, Decode or DecodeDef fills
    ''' it, and UpdateDecodedMessageTable saves it. GetMsgType reads its message ID.
    ''' </summary>
    Private m_DecodedMsg As New CDatabaseManager.CMessageTable.CValue
    ''' <summary>
    ''' Re-derived from the database at the start of every pass, and changed inside a pass when a
    ''' header teaches the format or the first data line is decoded.
    ''' </summary>
    Private m_DecodState As New TDecodeState

    Private m_Format As New TFormat
    ''' <summary>
    ''' 1 means enabled, and it starts enabled. It is refreshed from the database when a header
    ''' arrives and saved back when the counters below flip it.
    ''' </summary>
    Private m_nEnableAutoadjusting As Integer = 1
    ''' <summary>
    ''' Counts successful rows while auto-adjust is on. The 26th success turns auto-adjust off.
    ''' </summary>
    Private m_nSuccessDecoding As Integer = 0
    ''' <summary>
    ''' Counts consecutive failed rows while auto-adjust is off. The 26th failure turns auto-adjust
    ''' back on.
    ''' </summary>
    Private m_nFailedDecoding As Integer = 0

    ''' <summary>
    ''' Substrings that FilterMsg removes from every raw line. The list is reloaded from the
    ''' database on every pass.
    ''' </summary>
    Private m_arMsgFilters As New System.Collections.ObjectModel.Collection(Of CDatabaseManager.CCallCenterMsgFilter.CValue)

    ''' <summary>
    ''' A row counts as decoded only if its time, its date and its extension all pass the checks
    ''' below. Any exception counts as failure.
    ''' </summary>
    Private Function IsDecodedReallySuccess() As Boolean

        Try
            Dim dt As Date
            ' The hhmm00 value from DecodeTime is shaped back into a clock string, so 143000
            ' becomes "14:30:00". A value of 0 gives "00:00:00", which still parses, so a missing
            ' time alone does not fail the check.
            Dim sTime As String = m_DecodedMsg.nStartTime.ToString("00:00:00")
            dt = CType(sTime, Date)
        Catch ex2 As Exception
            Return False
        End Try


        Try
            Dim dt2 As Date
            ' The yyyyMMdd value from DecodeDate becomes "yyyy/MM/dd", because the leftmost
            ' placeholder takes the extra digits. A zero date gives "00/00/00", which cannot be
            ' parsed as a date. Header, trash and undated rows therefore fail here.
            Dim sDate As String = m_DecodedMsg.nStartDate.ToString("00/00/00")
            dt2 = CType(sDate, DateTime)
        Catch ex As Exception
            Return False
        End Try

        Try
            If m_DecodedMsg.strExt.Length = 0 Then
                Return False
            End If
        Catch ex2 As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the filter list from the database. If the fetch reports failure, the list stays
    ''' empty and FilterMsg does nothing.
    ''' </summary>
    Private Sub FillMsgFilters()

        Dim dt As New System.Data.DataTable()
        m_arMsgFilters.Clear()
        Dim bOK As Boolean = m_DBMng.FillMsgFilters(dt)
        Dim valMF As CDatabaseManager.CCallCenterMsgFilter.CValue
        If bOK = True Then
            valMF = New CDatabaseManager.CCallCenterMsgFilter.CValue()
            For i As Integer = 0 To dt.Rows.Count - 1
                valMF.nID = CType(dt.Rows(i).Item("iID"), Integer)
                ' A null order code is stored as -1.
                bOK = Not IsDBNull(dt.Rows(i).Item("iOrderCd"))
                If bOK = True Then
                    valMF.nIOrderCd = CType(dt.Rows(i).Item("iOrderCd"), Integer)
                Else
                    valMF.nIOrderCd = -1
                End If
                ' Rows with a null filter text are never added.
                bOK = Not IsDBNull(dt.Rows(i).Item("chFilter"))
                If bOK = True Then
                    valMF.chFilter = CType(dt.Rows(i).Item("chFilter"), String)
                    m_arMsgFilters.Add(valMF)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes every occurrence of each filter, in list order, and edits the caller's string
    ''' through ByRef. An exception, such as one from an empty filter text, ends the loop, so later
    ''' filters are not applied to this line.
    ''' </summary>
    Private Sub FilterMsg(ByRef strMsg As String)
        Try
            For i As Integer = 0 To m_arMsgFilters.Count - 1
                If strMsg.Contains(m_arMsgFilters.Item(i).chFilter) Then
                    strMsg = strMsg.Replace(m_arMsgFilters.Item(i).chFilter, "")
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each pass does four things: refresh the decoder state and formats, reload the filters, fetch
    ''' the pending rows, then decode and save them one at a time. When no rows are pending it waits
    ''' one second.
    ''' </summary>
    Private Sub OnDecode()
        While m_bCountinue = True
            Dim bHasFormat As Boolean
            Dim bHasDateFormat As Boolean
            ' Returns whether a message format is stored and also reports whether a date format is
            ' stored. If neither is stored, the format is unknown. If only the message format is
            ' stored, its in and out layouts are loaded. If both are stored, decoding is fully
            ' known. The one remaining combination, a date format without a message format, keeps
            ' the previous state.
            bHasFormat = m_DBMng.HasMsgFormat(bHasDateFormat)
            If bHasFormat = False And bHasDateFormat = False Then
                m_DecodState = TDecodeState.UnKnownFormat
            ElseIf bHasFormat = True And bHasDateFormat = False Then
                m_DecodState = TDecodeState.UnKnownDateFormat
                m_msgFormat.GetFormat(m_msgFormat.m_InComFormat, True, False)
                m_msgFormat.GetFormat(m_msgFormat.m_OutComFormat, False, False)
            ElseIf bHasFormat = True And bHasDateFormat = True Then
                m_DecodState = TDecodeState.KnownFormat
                m_msgFormat.GetFormat(m_msgFormat.m_InComFormat, True, False)
                m_msgFormat.GetFormat(m_msgFormat.m_OutComFormat, False, False)
            End If

            ' The minimum token count a data line must have. Shorter lines leave Decode and
            ' DecodeDef early, and the row keeps the Raw status set by the reset.
            Dim nLen As Integer = m_DBMng.GetMinLength()
            Dim nDecodedLines As Integer
            FillMsgFilters()
            Dim ds As New System.Data.DataSet
            m_DBMng.GetMessageTableForDecoding(ds)
            Try
                nDecodedLines = ds.Tables(0).Rows.Count
                If nDecodedLines <> 0 Then
                    For nRow As Integer = 0 To nDecodedLines - 1
                        ' Waits 64 ms between rows, so a pass of 100 rows takes at least 6.4 s.
                        Threading.Thread.Sleep(64)
                        ' Clears the shared buffer, so no field from the previous row leaks into
                        ' this one.
                        ResetDecodedMsgStruct()
                        Dim strMsg As String
                        strMsg = ds.Tables(0).Rows(nRow).Item("RawMessage")
                        GVar.g_LogManager.AddReportLog("Row Msg --> " + strMsg, 1)
                        ' Every '%' becomes ':', so later steps treat it as a time or duration
                        ' separator.
                        strMsg = strMsg.Replace("%", ":")
                        ' Must be set before GetMsgType, which marks header and trash rows in the
                        ' database under this ID.
                        m_DecodedMsg.nMessageID = ds.Tables(0).Rows(nRow).Item("MessageID")
                        FilterMsg(strMsg)
                        Select Case m_DecodState
                            Case TDecodeState.UnKnownFormat
                                ' With no known format, a header line can teach the format through
                                ' MakeFormat, and only while the stored auto-adjust flag is 1. If
                                ' MakeFormat succeeds, the next data line uses Decode. Data lines
                                ' meanwhile fall back to the DecodeDef heuristics.
                                Dim msgType As TMessageType = GetMsgType(strMsg)
                                If msgType = TMessageType.msgHeader Then
                                    m_nEnableAutoadjusting = m_DBMng.GetbEnableAutoAdjust()
                                    If m_nEnableAutoadjusting = 1 Then
                                        If m_msgFormat.MakeFormat(strMsg) = True Then
                                            m_DecodState = TDecodeState.UnKnownDateFormat
                                        End If
                                    Else
                                        Try

                                            ' Clients are told that the header was ignored. A send
                                            ' failure is swallowed so the row loop goes on.
                                            GVar.g_TCPServer.SendMsgToClients("", "Received Header But No Action Because Disabling AutoAdjusting by User.")

                                        Catch ex As Exception

                                        End Try
                                    End If
                                ElseIf msgType = TMessageType.msgData Then
                                    DecodeDef(strMsg, nLen)
                                    m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                                End If
                            ' The first data line is decoded with the learned layout. The state
                            ' then advances to known format and the layouts are reloaded, whether
                            ' or not that line decoded well.
                            Case TDecodeState.UnKnownDateFormat
                                If GetMsgType(strMsg) = TMessageType.msgData Then
                                    Decode(strMsg, nLen)
                                    m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                                    m_DecodState = TDecodeState.KnownFormat
                                    m_msgFormat.GetFormat(m_msgFormat.m_InComFormat, True, False)
                                    m_msgFormat.GetFormat(m_msgFormat.m_OutComFormat, False, False)
                                End If
                            Case TDecodeState.KnownFormat
                                If GetMsgType(strMsg) = TMessageType.msgData Then
                                    Decode(strMsg, nLen)
                                    GVar.g_LogManager.AddReportLog("EXT : " + m_DecodedMsg.strExt, 1)
                                    m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                                End If
                        End Select
                        ' Runs for every row, header and trash rows included, and those rows count
                        ' as failures. While auto-adjust is on, each success adds one and failures
                        ' change nothing, so the 26th success (count above 25) turns it off and
                        ' saves it. While it is off, each failure adds one and clears the success
                        ' count, and 26 failures in a row turn it back on.
                        Try
                            If IsDecodedReallySuccess() = True Then
                                m_nSuccessDecoding += 1
                                ' A success also clears the failure count, so only an unbroken run
                                ' of failures re-enables auto-adjust.
                                m_nFailedDecoding = 0
                                If m_nEnableAutoadjusting = 1 Then
                                    If m_nSuccessDecoding > 25 Then
                                        m_nSuccessDecoding = 0
                                        m_nEnableAutoadjusting = 0
                                        m_DBMng.SetbEnableAutoAdjust(m_nEnableAutoadjusting)
                                    End If
                                End If
                            Else
                                If m_nEnableAutoadjusting = 0 Then
                                    m_nFailedDecoding += 1
                                    m_nSuccessDecoding = 0
                                    If m_nFailedDecoding > 25 Then
                                        m_nFailedDecoding = 0
                                        m_nEnableAutoadjusting = 1
                                        m_DBMng.SetbEnableAutoAdjust(m_nEnableAutoadjusting)
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                    Next
                Else
                    ' An empty queue waits one second before the next pass reloads the formats and
                    ' filters.
                    Threading.Thread.Sleep(1000)
                End If
            Catch ex As Exception

            End Try

        End While

    End Sub

    ''' <summary>
    ''' Decodes by guessing each token's role when no layout is known. Spacing is normalised so that
    ''' separators stick to their neighbours, for example "10 : 30" becomes "10:30" and "&lt; 55
    ''' &gt;" becomes "&lt;55&gt;". Lines containing "EXT" are internal calls. All other lines are
    ''' classified token by token.
    ''' </summary>
    Private Sub DecodeDef(ByVal strMsg As String, ByVal nLen As Integer)
        Try
            Dim str As String = UCase(strMsg)
            While (str.Contains("  "))
                str = str.Replace("  ", " ")
            End While
            str = LTrim(str)
            str = RTrim(str)
            str = str.Replace(" /", "/")
            str = str.Replace("/ ", "/")
            str = str.Replace(" :", ":")
            str = str.Replace(": ", ":")
            str = str.Replace("< ", "<")
            str = str.Replace(" >", ">")
            ' Runs before dots are removed, unlike in Decode. It joins the caller-ID text between
            ' '<' and '>' into a single token.
            DecodeInComming(str)
            str = str.Replace(".", "")
            Dim arStr As String()
            ' In the internal branch, a date token has '/' and a time token has ':'. A token
            ' containing EXT gives the called number after its first three characters, so "EXT205"
            ' gives "205". Any other token becomes the extension, and the last one wins. This
            ' branch has no minimum-length check.
            If str.Contains("EXT") Then
                m_DecodedMsg.bIsInternal = True
                m_DecodedMsg.nDirection = TDirection.Outgoing
                arStr = str.Split(" "c)
                Dim nIOrder As Integer = 0
                For Each strX As String In arStr

                    If strX.Length = 0 Then
                        Continue For
                    End If
                    nIOrder = nIOrder + 1
                    If strX.Contains("/") Then
                        m_DecodedMsg.nStartDate = DecodeDate(True, strX, False)

                    ElseIf strX.Contains(":") Then
                        m_DecodedMsg.nStartTime = DecodeTime(strX)

                    Else
                        If strX.Contains("EXT") Then
                            m_DecodedMsg.strCallNumber = strX.Remove(0, 3)
                        Else
                            m_DecodedMsg.strExt = strX
                            Continue For
                        End If
                    End If
                Next

            Else
                ' Only spaces were collapsed, so the token count here is the number of words,
                ' compared against the stored minimum.
                arStr = str.Split(" "c)
                If arStr.Length < nLen Then
                    Exit Sub
                End If
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
                Dim nPlainToken As Integer = 0
                For Each strX As String In arStr
                    If strX.Length = 0 Then
                        Continue For
                    End If
                    If strX.Contains("/") Then
                        m_DecodedMsg.nStartDate = DecodeDate(True, strX, False)

                        Continue For
                    End If
                    ' A colon without an apostrophe is a time. A colon with an apostrophe is a
                    ' duration.
                    If strX.Contains(":") And Not strX.Contains("'") Then
                        m_DecodedMsg.nStartTime = DecodeTime(strX)

                        Continue For
                    End If
                    If strX.Contains(":") And strX.Contains("'") Then
                        GVar.g_LogManager.AddReportLog("Robin duration : " + strX, 1)
                        ' DecodeDuration reads fixed positions, so "00:05'12" gives 0 × 3600 + 5 ×
                        ' 60 + 12 = 312 seconds.
                        m_DecodedMsg.nDuration = DecodeDuration(strX)
                        Continue For
                    End If

                    ' "TR" or "*" marks a transfer, "NA" marks no answer, and "RC" is skipped.
                    If strX = "TR" Or strX = "*" Then
                        m_DecodedMsg.bIsTransfer = True
                        Continue For
                    End If
                    If strX = "NA" Then
                        m_DecodedMsg.bIsNotAnswer = True
                        Continue For
                    End If
                    If strX = "RC" Then
                        Continue For
                    End If
                    If strX.Contains("'") And Not strX.Contains(":") Then
                        ' A ring token that fails to parse is ignored, and nRing stays 0.
                        Try
                            m_DecodedMsg.nRing = DecodeRing(strX)
                        Catch exRing As Exception
                        End Try
                        Continue For
                    End If
                    ' A token with '<' and '>' is a caller ID, and the call is then marked
                    ' incoming.
                    If strX.Contains("<") And strX.Contains(">") Then
                        m_DecodedMsg.nDirection = TDirection.Incomming
                        m_DecodedMsg.strCallerID = DecodeCallerID(strX)
                        Continue For
                    End If
                    ' Unclassified tokens are assigned in order: the first is the extension, the
                    ' second is the CO and the third is the dialed number, which also marks the
                    ' call outgoing. Any later plain tokens are ignored.
                    If nPlainToken = 0 Then
                        m_DecodedMsg.strExt = strX
                        nPlainToken += 1
                        Continue For
                    End If
                    If nPlainToken = 1 Then
                        m_DecodedMsg.strCo = strX
                        nPlainToken += 1
                        Continue For
                    End If
                    If nPlainToken = 2 Then
                        m_DecodedMsg.nDirection = TDirection.Outgoing
                        m_DecodedMsg.strCallNumber = strX
                        nPlainToken += 1
                        Continue For
                    End If

                Next
            End If

            ' Overwrites any Decoded status set above or by DecodeDate, so a heuristic decode that
            ' runs to the end is always saved as NotSureAll.
            m_DecodedMsg.nStartus = TStatusMessage.NotSureAll
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Deletes every space between the first '&lt;' and the next '&gt;', so "&lt;12 34&gt;" becomes
    ''' "&lt;1234&gt;". It changes the caller's string through ByRef. With no '&lt;', the search
    ''' starts at 0, so spaces before the first '&gt;' are removed. With no '&gt;', nothing changes.
    ''' </summary>
    Private Sub DecodeInComming(ByRef strMsg As String)
        Dim nSpace As Integer
        Dim nOpen As Integer
        Dim nClose As Integer
        nOpen = strMsg.IndexOf("<")
        nClose = strMsg.IndexOf(">", nOpen + 1)
        nSpace = strMsg.IndexOf(" ", nOpen + 1)
        While nSpace >= 0 And nSpace < nClose
            strMsg = strMsg.Remove(nSpace, 1)
            nClose = nClose - 1
            nSpace = strMsg.IndexOf(" ", nOpen + 1)
            nClose = strMsg.IndexOf(">", nOpen + 1)
        End While

    End Sub
    ''' <summary>
    ''' Decodes a data line using the learned in and out layouts. Tokens are matched by position
    ''' through FillDecodedMsgStruct, except in internal "EXT" lines, which use the same role rules
    ''' as DecodeDef.
    ''' </summary>
    Private Sub Decode(ByVal strMsg As String, ByVal nLen As Integer)
        Try
            Dim str As String = UCase(strMsg)
            Dim arStr As String()
            ' Padding '*' with spaces makes it a token of its own, even when it is glued to a
            ' field.
            str = str.Replace("*", " * ")
            While str.Contains("  ")
                str = str.Replace("  ", " ")
            End While

            str = LTrim(str)
            str = RTrim(str)
            str = str.Replace(" /", "/")
            str = str.Replace("/ ", "/")
            str = str.Replace(" :", ":")
            str = str.Replace(": ", ":")
            str = str.Replace("< ", "<")
            str = str.Replace(" >", ">")
            ' Dots are removed before DecodeInComming here, unlike in DecodeDef.
            str = str.Replace(".", "")
            DecodeInComming(str)

            If str.Contains("EXT") Then
                GVar.g_LogManager.AddReportLog("It is internal msg", 1)
                m_DecodedMsg.bIsInternal = True
                m_DecodedMsg.nDirection = TDirection.Outgoing
                arStr = str.Split(" "c)
                If arStr.Length < nLen Then
                    Exit Sub
                End If
                Dim nIOrder As Integer = 0
                For Each strX As String In arStr
                    ' Line breaks are stripped from each token, so a token made only of CR or LF
                    ' is empty and skipped.
                    strX = strX.Replace(Chr(10), "")
                    strX = strX.Replace(Chr(13), "")
                    If Not strX = "" AndAlso Not strX.Length = 0 Then
                        If strX.Length = 1 AndAlso Asc(strX) = 10 Then
                            Continue For
                        End If

                        GVar.g_LogManager.AddReportLog("str --> " + strX, 1)
                        nIOrder = nIOrder + 1
                        If strX.Contains("/") Then
                            GVar.g_LogManager.AddReportLog("str has '/' --> it is date.", 1)
                            ' True for bOk lets DecodeDate try to learn the date layout from this
                            ' token when its order code is unknown.
                            m_DecodedMsg.nStartDate = DecodeDate(True, strX, True)

                        ElseIf strX.Contains(":") Then
                            GVar.g_LogManager.AddReportLog("str has ':' --> it is time.", 1)
                            m_DecodedMsg.nStartTime = DecodeTime(strX)

                        Else
                            If strX.Contains("EXT") Then
                                GVar.g_LogManager.AddReportLog("str has 'EXT' --> it is number.", 1)
                                m_DecodedMsg.strCallNumber = strX.Remove(0, 3)
                            Else
                                If strX.Contains(Chr(10)) Or strX.Contains(Chr(13)) Then
                                    GVar.g_LogManager.AddReportLog("str has enter", 1)

                                ElseIf strX.Contains(Chr(13) + Chr(10)) Then
                                    GVar.g_LogManager.AddReportLog("str has enter", 1)
                                Else
                                    GVar.g_LogManager.AddReportLog("str has nothing special char --> it is EXT.", 1)
                                    m_DecodedMsg.strExt = strX
                                End If
                                Continue For
                            End If
                        End If
                    End If

                Next
            Else
                ' Every non-empty token except '*' takes the next 1-based position. For example,
                ' "A B * C" gives A=1, B=2, C=3. FillDecodedMsgStruct may raise the counter
                ' further through ByRef, which shifts all later tokens.
                arStr = str.Split(" "c)
                Dim iX As Integer = 0
                If arStr.Length < nLen Then
                    Exit Sub
                End If
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
                For nI As Integer = 0 To arStr.Length - 1
                    Dim strS As String = arStr(nI)
                    If Not strS = "" AndAlso Not strS.Length = 0 Then
                        If strS.Length = 1 And Asc(strS) = 10 Then
                            Continue For
                        End If
                        If strS = "*" Then
                            m_DecodedMsg.bIsTransfer = True
                            Continue For
                        End If
                        iX += 1
                        FillDecodedMsgStruct(iX, True, strS)
                    End If

                Next
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Defaults for one row: Raw status, zero numbers, empty strings, no flags and incoming
    ''' direction. Direction only changes when a token proves the call is outgoing.
    ''' </summary>
    Private Sub ResetDecodedMsgStruct()
        m_DecodedMsg.nMessageID = 0
        m_DecodedMsg.nStartus = TStatusMessage.Raw
        m_DecodedMsg.nStartDate = 0
        m_DecodedMsg.nStartTime = 0
        m_DecodedMsg.strExt = ""
        m_DecodedMsg.strCo = ""
        m_DecodedMsg.nDirection = TDirection.Incomming
        m_DecodedMsg.strCallNumber = ""
        m_DecodedMsg.strCallerID = ""
        m_DecodedMsg.nRing = 0
        m_DecodedMsg.nDuration = 0
        m_DecodedMsg.bIsInternal = False
        m_DecodedMsg.bIsTransfer = False
        m_DecodedMsg.bIsNotAnswer = False
        m_DecodedMsg.nRelatedID = 0
    End Sub

    ''' <summary>
    ''' Matches a token to the field whose layout order equals iOrder. The layout is re-picked on
    ''' each loop turn from the current direction, so a direction set here applies on the retry.
    ''' When the token does not fit the expected field, iOrder is raised and the match is retried.
    ''' The raised value goes back to the caller, so later tokens keep the shift. A position
    ''' matching no field ends the loop.
    ''' </summary>
    Private Sub FillDecodedMsgStruct(ByRef iOrder As Integer, ByVal bIncome As Boolean, ByVal str As String)
        Dim msgForm As TFormat

        ' "NA" and "TR" set their flag and return without using up a position.
        If String.Compare(str, "NA") = 0 Then
            m_DecodedMsg.bIsNotAnswer = True
            Exit Sub
        End If
        If String.Compare(str, "TR") = 0 Then
            m_DecodedMsg.bIsTransfer = True
            Exit Sub
        End If
        msgForm = Nothing
        While True
            msgForm = m_msgFormat.m_InComFormat
            If m_DecodedMsg.nDirection = TDirection.Outgoing Then msgForm = m_msgFormat.m_OutComFormat
            Select Case iOrder
                ' '>' means a caller ID, and the call is incoming. An apostrophe means the number
                ' field is absent, so the call is outgoing and the same token is tried at the next
                ' position. Otherwise the call is outgoing and the token is the dialed number if
                ' it has no ':'. The extra increment without a retry means the next token is
                ' matched two positions later.
                Case msgForm.NumberMsgStruct.iOrder
                    If str.Contains(">") = True Then
                        m_DecodedMsg.nDirection = TDirection.Incomming
                        m_DecodedMsg.strCallerID = DecodeCallerID(str)
                    Else
                        If str.Contains("'") = True Then
                            m_DecodedMsg.nDirection = TDirection.Outgoing
                            iOrder = iOrder + 1
                            Continue While
                        End If

                        m_DecodedMsg.nDirection = TDirection.Outgoing
                        If CountCharacterInString(str, ":"c) = 0 Then m_DecodedMsg.strCallNumber = str
                        iOrder = iOrder + 1
                    End If

                ' The date's order value packs the position in its thousands and the field-order
                ' code in its last three digits, for example 2123 gives position 2 and code 123.
                ' CInt rounds to nearest, but the codes DecodeDate accepts are all below 500, so
                ' the result equals the thousands part.
                Case CInt(msgForm.DateMsgStruct.iOrder / 1000) ' Date
                    If str.Contains("/") = True Then
                        m_DecodedMsg.nStartDate = DecodeDate(True, str, True)
                    Else
                        iOrder = iOrder + 1
                        Continue While
                    End If

                Case msgForm.TimeMsgStruct.iOrder
                    If str.Contains(":") = True Then
                        m_DecodedMsg.nStartTime = DecodeTime(str)
                    Else
                        iOrder = iOrder + 1
                        Continue While
                    End If

                Case msgForm.ExtMsgStruct.iOrder
                    ' A positive iChNumber strips that many leading characters, so 1 turns "E205"
                    ' into "205". If the token is not longer than that, the extension stays empty.
                    If msgForm.ExtMsgStruct.iChNumber > 0 Then
                        If msgForm.ExtMsgStruct.iChNumber < str.Length Then
                            m_DecodedMsg.strExt = str.Remove(0, msgForm.ExtMsgStruct.iChNumber)
                        End If
                    Else
                        m_DecodedMsg.strExt = str
                    End If

                Case msgForm.CoMsgStruct.iOrder
                    m_DecodedMsg.strCo = str
                    If msgForm.CoMsgStruct.iChNumber > 0 Then
                    Else
                        m_DecodedMsg.strCo = str
                    End If


                Case msgForm.RingMsgStruct.iOrder

                    ' A short incoming token with one ':' is a ring time, so "0:12" gives 12 s.
                    ' Otherwise a token with two ':' is the duration, so "00:01:30" gives 90 s.
                    ' Anything else moves on to the next field.
                    If m_DecodedMsg.nDirection = TDirection.Incomming And str.Length < 5 Then
                        GVar.g_LogManager.AddReportLog("The turn is Ring", 1)
                        If CountCharacterInString(str, ":"c) = 1 Then
                            GVar.g_LogManager.AddReportLog("String --> " + str + " , it has 1 ':' so it is ring", 1)
                            m_DecodedMsg.nRing = DecodeRing(str)
                        Else
                            iOrder = iOrder + 1
                            Continue While
                        End If
                    Else
                        If CountCharacterInString(str, ":"c) = 2 Then
                            GVar.g_LogManager.AddReportLog("String --> " + str + " , it has 2 ':' so it is duration", 1)
                            m_DecodedMsg.nDuration = DecodeDuration(str)
                        Else
                            iOrder = iOrder + 1
                            Continue While
                        End If
                    End If

                Case msgForm.DurationMsgStruct.iOrder
                    GVar.g_LogManager.AddReportLog("The turn is Duration", 1)

                    ' A duration match ends the loop directly. A non-matching token is retried at
                    ' the next position.
                    If CountCharacterInString(str, ":"c) = 2 Then
                        GVar.g_LogManager.AddReportLog("String --> " + str + " , it has 2 ':' so it is duration", 1)
                        m_DecodedMsg.nDuration = DecodeDuration(str)
                        Exit While
                    Else
                        iOrder = iOrder + 1
                        Continue While
                    End If

                Case msgForm.AccCodeMsgStruct.iID
            End Select
            Exit While
        End While
    End Sub
    ''' <summary>
    ''' Counts exact occurrences of ch. FillDecodedMsgStruct uses it to tell ring times from
    ''' durations.
    ''' </summary>
    Private Function CountCharacterInString(ByVal str As String, ByVal ch As Char) As Integer
        Dim nCount As Integer = 0
        For nI As Integer = 0 To str.Length - 1
            If str.Chars(nI) = ch Then
                nCount = nCount + 1
            End If
        Next
        Return nCount

    End Function
    ''' <summary>
    ''' Splits on '/' and reads the last three digits of the date order as a code. Each digit, left
    ''' to right, says what the matching part holds: 1 for year, 2 for month, 3 for day. Code 321
    ''' therefore reads "d/m/y". Years are taken as two digits and 2000 is added, giving yyyyMMdd.
    ''' An unknown code asks MakeDateFormat to learn the layout, and the method returns 0.
    ''' </summary>
    Private Function DecodeDate(ByVal bInCom As Boolean, ByVal strDate As String, ByVal bOk As Boolean) As Integer
        Dim decodedDate As Integer
        Dim arStr As String()
        arStr = strDate.Split("/"c)

        Dim msgForm As TFormat

        msgForm = Nothing
        If bInCom = True Then
            ' Each call sends debug text to all TCP clients, naming the chosen layout and the raw
            ' date order.
            g_TCPServer.SendMsgToClients("", "DBG: bIncome Fromat used")
            msgForm = m_msgFormat.m_InComFormat
        Else
            msgForm = m_msgFormat.m_OutComFormat
            g_TCPServer.SendMsgToClients("", "DBG: bOutcome Fromat used")
        End If
        g_TCPServer.SendMsgToClients("", "DBG: The Date Format: " + msgForm.DateMsgStruct.iOrder.ToString)
        Select Case msgForm.DateMsgStruct.iOrder Mod 1000
            Case 123
                decodedDate = (2000 + Integer.Parse(arStr(0))) * 10000 + Integer.Parse(arStr(1)) * 100 + Integer.Parse(arStr(2))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case 132
                decodedDate = (2000 + Integer.Parse(arStr(0))) * 10000 + Integer.Parse(arStr(2)) * 100 + Integer.Parse(arStr(1))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case 213
                decodedDate = (2000 + Integer.Parse(arStr(1))) * 10000 + Integer.Parse(arStr(0)) * 100 + Integer.Parse(arStr(2))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case 231
                decodedDate = (2000 + Integer.Parse(arStr(2))) * 10000 + Integer.Parse(arStr(0)) * 100 + Integer.Parse(arStr(1))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case 312
                decodedDate = (2000 + Integer.Parse(arStr(1))) * 10000 + Integer.Parse(arStr(2)) * 100 + Integer.Parse(arStr(0))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case 321
                decodedDate = (2000 + Integer.Parse(arStr(2))) * 10000 + Integer.Parse(arStr(1)) * 100 + Integer.Parse(arStr(0))
                m_DecodedMsg.nStartus = TStatusMessage.Decoded
            Case Else
                ' The validity flag after the learning attempt decides between Decoded and
                ' NotSureDate. The date value itself stays 0 for this token.
                m_msgFormat.MakeDateFormat(strDate, msgForm.bValidDateFormat, bOk)
                If msgForm.bValidDateFormat = True Then
                    m_DecodedMsg.nStartus = TStatusMessage.Decoded
                Else
                    m_DecodedMsg.nStartus = TStatusMessage.NotSureDate
                End If
        End Select
        Return decodedDate

    End Function
    ''' <summary>
    ''' Reads hour and minute from the ':'-separated parts and ignores seconds, returning hhmm00. An
    ''' AM or PM suffix converts to 24-hour time, so "2:30PM" gives 143000 and "12:05AM" gives 500.
    ''' </summary>
    Private Function DecodeTime(ByVal strTime As String) As Integer
        Dim decodedTime As Integer
        Dim arStr As String()
        arStr = strTime.Split(":"c)
        Dim hour, minute As Integer
        If strTime.Contains("PM") = True Then
            arStr(1) = UCase(arStr(1))

            arStr(1) = arStr(1).Replace("PM", "")
            hour = Integer.Parse(arStr(0))
            minute = Integer.Parse(arStr(1))
            If Not hour = 12 Then hour += 12
        ElseIf strTime.Contains("AM") = True Then
            arStr(1) = UCase(arStr(1))

            arStr(1) = arStr(1).Replace("AM", "")
            hour = Integer.Parse(arStr(0))
            minute = Integer.Parse(arStr(1))
            If hour = 12 Then hour = 0
        Else
            hour = Integer.Parse(arStr(0))
            minute = Integer.Parse(arStr(1))
        End If

        decodedTime = hour * 10000 + minute * 100

        Return decodedTime

    End Function
    ''' <summary>
    ''' Returns the text after the last '&gt;', so "&lt;A&gt;123" gives "123". Without a '&gt;', the
    ''' text is returned unchanged.
    ''' </summary>
    Private Function DecodeCallerID(ByVal strCallerID As String) As String
        Dim i As Integer
        i = strCallerID.LastIndexOf(">")
        strCallerID = strCallerID.Remove(0, i + 1)
        Return strCallerID
    End Function
    ''' <summary>
    ''' Reads "m:s" as seconds, so "1:05" gives 65.
    ''' </summary>
    Private Function DecodeRing(ByVal strRing As String) As Integer
        Dim sec As Integer
        Dim arStr As String()
        arStr = strRing.Split(":"c)
        sec = Integer.Parse(arStr(0)) * 60 + Integer.Parse(arStr(1))
        Return sec
    End Function
    ''' <summary>
    ''' Reads fixed-width hh, mm and ss at offsets 0, 3 and 6, whatever the separators are.
    ''' "01:02:03" gives 3600 + 120 + 3 = 3723.
    ''' </summary>
    Private Function DecodeDuration(ByVal strDuration As String) As Integer
        GVar.g_LogManager.AddReportLog("start duration process on --> " + strDuration, 1)
        Dim s As String = strDuration
        Dim decodedDuration, h, m, sec As Integer
        h = Integer.Parse(Microsoft.VisualBasic.Left$(s, 2))
        GVar.g_LogManager.AddReportLog(" h : " + h.ToString, 1)
        s = s.Remove(0, 3)
        m = Integer.Parse(Microsoft.VisualBasic.Left$(s, 2))
        GVar.g_LogManager.AddReportLog(" m : " + m.ToString, 1)
        s = s.Remove(0, 3)
        sec = Integer.Parse(Microsoft.VisualBasic.Left$(s, 2))
        GVar.g_LogManager.AddReportLog(" s : " + sec.ToString, 1)
        decodedDuration = sec + m * 60 + h * 3600
        Return decodedDuration
    End Function
    ''' <summary>
    ''' A "-----" line is trash. A line with '/' or ':' is data. Anything else is a header. Trash
    ''' and header rows are marked in the database under the current message ID. Data rows are left
    ''' for UpdateDecodedMessageTable.
    ''' </summary>
    Private Function GetMsgType(ByVal str As String) As TMessageType
        Dim sTemp As String = LCase(str)
        If sTemp.Contains("-----") = True Then
            m_DBMng.UpdateStatusOfMessageTable(m_DecodedMsg.nMessageID, TStatusMessage.Trash)
            Return TMessageType.msgTrash
        End If
        If (sTemp.Contains("/") = True) Or (sTemp.Contains(":") = True) Then
            Return TMessageType.msgData
        End If
        m_DBMng.UpdateStatusOfMessageTable(m_DecodedMsg.nMessageID, TStatusMessage.Header)
        Return TMessageType.msgHeader
    End Function
    ''' <summary>
    ''' Runs on the init thread. The database must be open and its tables created before the decoder
    ''' thread starts querying them.
    ''' </summary>
    Private Sub Start()
        m_DBMng.OpenConnection()
        m_DBMng.CreateCallCenterTables()
        m_UDP = New clsRecordServersFinder
        m_UDP.Enable = True

        ' The shared layer list's count is read under its mutex.
        g_mutexPhysicalLayerList.WaitOne()
        Dim iMax As Integer = g_PhysicalLayerList.Count
        g_mutexPhysicalLayerList.ReleaseMutex()
        Dim physLay As TPhysicalLayer
        For i As Integer = 0 To iMax - 1
            physLay = CType(g_PhysicalLayerList.Item(i), TPhysicalLayer)
            ' TCP clients are created and enabled only for layers that the user has not disabled.
            ' Each entry is then stored back into the list.
            If physLay.Info.nIsActive <> TIsActive.DisableByUser Then
                physLay.TcpClient = New clsClient(physLay.Info.strTcpServerName)
                physLay.TcpClient.EnableCommands = True
                physLay.TcpClient.EnableConnection = True

            End If
            g_PhysicalLayerList.Item(i) = physLay

        Next
        ' The flag and the initial state are set before the thread starts, so its first loop test
        ' passes and its first pass starts from the unknown format.
        m_bCountinue = True
        m_DecodState = TDecodeState.UnKnownFormat
        m_thDecoder.Start()

    End Sub
    ''' <summary>
    ''' Asks the decoder loop to stop after its current pass, without waiting for it. It then
    ''' disables UDP discovery and every layer client that was created.
    ''' </summary>
    Public Sub EndDecode()
        m_bCountinue = False
        m_UDP.Enable = False
        g_mutexPhysicalLayerList.WaitOne()
        Dim iI As Integer
        Dim iMax As Integer = g_PhysicalLayerList.Count
        g_mutexPhysicalLayerList.ReleaseMutex()

        Dim physLay As TPhysicalLayer
        For iI = 0 To iMax - 1
            physLay = CType(g_PhysicalLayerList.Item(iI), TPhysicalLayer)
            If physLay.TcpClient IsNot Nothing Then
                physLay.TcpClient.EnableCommands = False
                physLay.TcpClient.EnableConnection = False
            End If
        Next


    End Sub
    ''' <summary>
    ''' Waits n times 500 ms, so n=4 waits 2 s. Calls in this class that must wait a fixed time name
    ''' Threading.Thread.Sleep directly.
    ''' </summary>
    Private Sub Sleep(ByVal n As Integer)
        For i As Integer = 0 To n - 1
            Threading.Thread.Sleep(500)
        Next
    End Sub
    ''' <summary>
    ''' Only starts the init thread. All setup and decoding then run in the background.
    ''' </summary>
    Sub New()

        m_thInit.Start()
    End Sub
End Class
