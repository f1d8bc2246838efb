''' <summary>
''' Learns and loads the layout of records whose tokens are named by a header such as DATE, TIME,
''' EXT, CO, NUMBER, RING, DURATION, ACC, CID and TYPE, where each field's setting says which token
''' position holds it. MakeFormat reads a header and sets positions in the instance's incoming and
''' outgoing formats, saving each one to the message format table. MakeDateFormat then folds the
''' order of year, month and day into the date's position. GetFormat reads the table back into a
''' caller's TFormat for one direction. All three use the database manager whose connection the
''' constructor opens, and TMsgStruct and TFormat hold the per-field settings and their deep copies.
''' </summary>
Public Class CMessageFormat
    ''' <summary>
    ''' Opened once in the constructor and used by all three methods, so every table read and write
    ''' goes through this one connection.
    ''' </summary>
    Private m_DBMng As CDatabaseManager
    ''' <summary>
    ''' Filled by MakeFormat and MakeDateFormat; GetFormat does not touch this or m_OutComFormat,
    ''' since it writes to the TFormat passed in.
    ''' </summary>
    Public m_InComFormat As TFormat
    Public m_OutComFormat As TFormat
    ''' <summary>
    ''' Shared, so retries counted by one instance's GetFormat also count against every other
    ''' instance's calls.
    ''' </summary>
    Private Shared nTry As Integer = 0
    Public Sub New()
        m_DBMng = New CDatabaseManager
        m_InComFormat = New TFormat
        m_OutComFormat = New TFormat
        m_DBMng.OpenConnection()
    End Sub
    ''' <summary>
    ''' Learns the field order from a header line: each word that names a field (DATE, TIME, EXT, CO,
    ''' NUMBER, RING, DURATION, ACC, CID, TYPE) gets its position, counted from 1 like the tokens of a
    ''' data line, in both formats and in CallCenterMsgFormat. The date keeps its position in the
    ''' thousands; its layout is left 0 for MakeDateFormat to add from the first date seen. For
    ''' example "DATE TIME EXT CO NUMBER DURATION" gives Date 1000, Time 2, ..., Duration 6. True when
    ''' any field was found.
    ''' </summary>
    Public Function MakeFormat(ByVal strHeader As String) As Boolean
        ' UCase makes matching case-insensitive, and dropping empty entries keeps runs of spaces
        ' or tabs from shifting positions; every remaining word still takes a position, matched or
        ' not, so positions stay in line with the tokens of a data line.
        Dim words() As String = UCase(strHeader).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Dim bFound As Boolean = False
        For i As Integer = 0 To words.Length - 1
            ' Trimming lets "DATE." or "*EXT" match; a word made only of these marks becomes
            ' empty, matches none of the tests, and is skipped while still using up its position.
            Dim w As String = words(i).Trim("."c, ","c, "-"c, "*"c)
            Dim name As TMsgName
            Dim nOrder As Integer = i + 1
            ' The first test that matches wins, so order matters: "DATETIME" becomes the date,
            ' "CALLERTYPE" becomes the caller ID because CALLER is tested before the TYPE suffix,
            ' and "CODE" matches nothing because CO, TRUNK, LINE and CD need exact words.
            If w.StartsWith("DATE") Then
                name = TMsgName.msgDate
                ' DATE as the third word gives 3000, leaving the lower three digits free for the
                ' year, month and day layout that MakeDateFormat adds.
                nOrder = nOrder * 1000
            ElseIf w.StartsWith("TIME") Then
                name = TMsgName.msgTime
            ElseIf w.StartsWith("EXT") Then
                name = TMsgName.msgExt
            ElseIf w = "CO" OrElse w = "TRUNK" OrElse w = "LINE" Then
                name = TMsgName.msgCo
            ElseIf w.StartsWith("NUMBER") OrElse w.StartsWith("DIAL") Then
                name = TMsgName.msgNumber
            ElseIf w.StartsWith("RING") Then
                name = TMsgName.msgRing
            ElseIf w.StartsWith("DUR") Then
                name = TMsgName.msgDuration
            ElseIf w.StartsWith("ACC") OrElse w = "CD" Then
                name = TMsgName.msgAccCodeCD
            ElseIf w = "CID" OrElse w.StartsWith("CALLER") Then
                name = TMsgName.msgCID
            ElseIf w.EndsWith("TYPE") Then
                name = TMsgName.msgCallType
            Else
                Continue For
            End If
            ' TMsgStruct is a class, so the array holds the formats' own field objects and setting
            ' iOrder here changes the formats directly; a field named twice in the header ends
            ' with the later position.
            For Each mformat As TFormat In New TFormat() {m_InComFormat, m_OutComFormat}
                For Each field As TMsgStruct In New TMsgStruct() {mformat.DateMsgStruct, mformat.TimeMsgStruct, mformat.ExtMsgStruct, mformat.CoMsgStruct,
                                                                  mformat.NumberMsgStruct, mformat.RingMsgStruct, mformat.DurationMsgStruct,
                                                                  mformat.AccCodeMsgStruct, mformat.CIDStruct, mformat.CallTypeMsgStruct}
                    If field.iID = name Then field.iOrder = nOrder
                Next
                ' Set as soon as one field word is found, whichever it is, so a header naming only
                ' TIME still marks both formats valid.
                mformat.bValidFormat = True
            Next
            ' One table row is written for each matched word as soon as it is read, before later
            ' words are examined.
            Dim MsgFormatTable As New CDatabaseManager.CMsgFormatTable.CValue
            MsgFormatTable.nID = name
            MsgFormatTable.nOrder = nOrder
            m_DBMng.UpdateMsgFormatTable(MsgFormatTable)
            bFound = True
        Next
        ' When no word matched, both formats and the table are left unchanged and False is
        ' returned.
        Return bFound
    End Function
    ''' <summary>
    ''' Compares each slash-separated number with today's month, day and two-digit year to learn
    ''' their order, writing 1 for year, 2 for month and 3 for day in token order. For example, if
    ''' the clock gives month 3, day 15 and short year 24, "03/15/24" gives 231, "15/03/24" gives
    ''' 321 and "24/03/15" gives 123.
    ''' </summary>
    Public Function MakeDateFormat(ByVal strDate As String, ByRef bSure As Boolean, ByVal bOk As Boolean) As Integer
        Dim nDate, nMonth, nDay, nOrder, nShortYear As Integer
        Dim nYear As Integer = System.DateTime.Now.Year
        nShortYear = nYear Mod 100
        nMonth = DateTime.Now.Month
        nDay = DateTime.Now.Day

        ' Only slashes split; a token that Integer.Parse cannot read, such as "03-15-24" taken
        ' whole, throws out of the method because nothing here catches it.
        Dim Tokens() As String = strDate.Split(New Char() {"/"c})
        Dim strDateO As String = ""
        Dim iYear, iMonth, iDay, nToken As Integer
        iMonth = 0 : iDay = 0 : iYear = 0
        Dim token As String
        For Each token In Tokens
            ' A nonzero length counts as True, so empty tokens from "//" or a trailing slash are
            ' skipped and "03//15" is read as two numbers.
            If token.Length Then
                nToken = Integer.Parse(token)
                ' Month is tried before day and day before year, and each may be claimed once.
                ' When the month and day are both 5, "05/05/24" gives 231: the first 5 is taken as
                ' the month and the second as the day.
                If (nToken = nMonth And iMonth = 0) Then
                    strDateO = strDateO + "2"
                    iMonth = iMonth + 1
                ElseIf (nToken = nDay And iDay = 0) Then
                    strDateO = strDateO + "3"
                    iDay = iDay + 1
                ElseIf (nToken = nShortYear And iYear = 0) Then
                    strDateO = strDateO + "1"
                    iYear = iYear + 1
                Else
                    ' A number that matches no remaining role throws away what was built so far,
                    ' so one stray token, such as a four-digit year, turns the whole layout into
                    ' 000.
                    strDateO = "000"
                    Exit For
                End If
            End If
        Next
        ' The layout replaces the one below the thousands, which hold the date's position, so a
        ' second call keeps only its own result. For example, 1000 with "231" gives 1231. The
        ' store happens whether or not the result is marked sure, and a "000" result leaves only
        ' the position.
        m_InComFormat.DateMsgStruct.iOrder = (m_InComFormat.DateMsgStruct.iOrder \ 1000) * 1000 + Integer.Parse(strDateO)
        m_OutComFormat.DateMsgStruct.iOrder = (m_OutComFormat.DateMsgStruct.iOrder \ 1000) * 1000 + Integer.Parse(strDateO)
        ' Only when the year, month and day values all differ can a token be told apart by its
        ' value, so only then is the layout stored and marked sure. A 000 layout is stored and
        ' marked sure too, as long as bOk is True.
        If nShortYear <> nMonth And nShortYear <> nDay And nMonth <> nDay Then
            ' Both nID assignments take the date field's id, and the outgoing format's values are
            ' the ones that end up in the row.
            Dim MsgFormatTable As New CDatabaseManager.CMsgFormatTable.CValue
            MsgFormatTable.nID = m_InComFormat.DateMsgStruct.iID
            MsgFormatTable.nID = m_OutComFormat.DateMsgStruct.iID
            MsgFormatTable.nOrder = m_InComFormat.DateMsgStruct.iOrder
            MsgFormatTable.nOrder = m_OutComFormat.DateMsgStruct.iOrder
            ' With bOk False the row is not written and bSure keeps whatever value the caller
            ' passed in.
            If bOk Then
                m_DBMng.UpdateMsgFormatTable(MsgFormatTable)
                bSure = True
            End If
        Else
            bSure = False
        End If
        ' The return value reflects only the input string, not the position in iOrder above. With
        ' fewer than three tokens it has fewer digits; for example, "03/15" gives 23.
        Return Integer.Parse(strDateO)
    End Function
    ''' <summary>
    ''' Fills mformat in place from the message format table for one direction. Incoming reads rows
    ''' whose iInComming is 1, outgoing reads rows whose iInComming is 0, and rows with no direction
    ''' apply to both. A null column leaves the field's current value alone unless bFileFormat is
    ''' True, in which case each null column is reset to a fixed fallback.
    ''' </summary>
    Public Sub GetFormat(ByRef mformat As TFormat, ByVal bInComme As Boolean, Optional ByVal bFileFormat As Boolean = False)
        Try
            If True Then

                Dim FormatTable As DataSet = New DataSet
                ' The whole table is read again on every call, including each retry from the Catch
                ' below.
                m_DBMng.GetMsgFormatTable(FormatTable)
                Dim rows As DataRow()
                If bInComme Then
                    rows = FormatTable.Tables(0).Select(" iInComming = 1 Or iInComming is Null ")

                Else
                    rows = FormatTable.Tables(0).Select(" iInComming = 0 Or iInComming is Null ")
                End If
                ' Wrapped so that a failed debug send cannot trigger the retry path.
                Try
                    GVar.g_TCPServer.SendMsgToClients("", "DBG: in GetFormat msg, the length of dataset: " + rows.Length.ToString())
                Catch ex As Exception
                End Try
                ' With no matching rows, mformat keeps all its values and bValidFormat is not set,
                ' but the read still counts as a success and resets nTry.
                If Not (rows Is Nothing) AndAlso rows.Length <> 0 Then

                    Dim id As Integer = 0
                    ' This send and the ones inside the loop are not guarded, so if one throws,
                    ' control goes to the outer Catch and the whole read is retried.
                    GVar.g_TCPServer.SendMsgToClients("", "ar : " & rows.Length)
                    For i As Integer = 0 To rows.Length - 1
                        ' IDs of 11 and above are folded with Mod 11, so an ID of 14 is treated as
                        ' 3 and an ID of 22 as 0; IDs below 11 are used as they are.
                        If rows(i)("ID") < 11 Then
                            id = CType(rows(i)("ID"), Integer)
                            GVar.g_TCPServer.SendMsgToClients("", "id : " & id)
                        Else
                            id = CType(rows(i)("ID") Mod 11, Integer)
                        End If
                        ' The id is matched against the iID each field got in the TFormat
                        ' constructor. An id that matches no field is ignored, and a later row
                        ' with the same id overwrites an earlier one, so rows with no direction
                        ' and direction-specific rows override each other in table order.
                        Select Case id
                            Case mformat.DateMsgStruct.iID
                                ' Each field reads its three columns independently, so a row can
                                ' set the order and leave the character count and filter
                                ' untouched.
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.DateMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Date order Format : " & mformat.DateMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    ' The fallbacks differ by field: 0 here, 1 for time, -1 for
                                    ' extension, 21 for trunk, 5 for number, 15 for ring, 13 for
                                    ' duration, 3 for caller ID and 10 for call type.
                                    mformat.DateMsgStruct.iOrder = 0
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.DateMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Date chNumber Format : " & mformat.DateMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.DateMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.DateMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Date chFilter Format : " + mformat.DateMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.DateMsgStruct.chFilter = ""
                                End If
                            Case mformat.TimeMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.TimeMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Time Order Format : " & mformat.TimeMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.TimeMsgStruct.iOrder = 1
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.TimeMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Time chNumber Format : " & mformat.TimeMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.TimeMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.TimeMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Time chFilter Format : " + mformat.TimeMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.TimeMsgStruct.chFilter = ""
                                End If
                            Case mformat.ExtMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.ExtMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ext Order Format : " & mformat.ExtMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.ExtMsgStruct.iOrder = -1
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.ExtMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ext chNumber Format : " & mformat.ExtMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.ExtMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.ExtMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ext chFilter Format : " + mformat.ExtMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.ExtMsgStruct.chFilter = ""
                                End If
                            Case mformat.CoMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.CoMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Co Order Format : " & mformat.CoMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.CoMsgStruct.iOrder = 21
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.CoMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Co chNumber Format : " & mformat.CoMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.CoMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.CoMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Co chFilter Format : " + mformat.CoMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.CoMsgStruct.chFilter = ""
                                End If
                            Case mformat.NumberMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.NumberMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Number Order Format : " & mformat.NumberMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.NumberMsgStruct.iOrder = 5
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.NumberMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Number chNumber Format : " & mformat.NumberMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.NumberMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.NumberMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Number chFilter Format : " + mformat.NumberMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.NumberMsgStruct.chFilter = ""
                                End If
                            Case mformat.RingMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.RingMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ring Order Format : " & mformat.RingMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.RingMsgStruct.iOrder = 15
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.RingMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ring chNumber Format : " & mformat.RingMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.RingMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.RingMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Ring chFilter Format : " + mformat.RingMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.RingMsgStruct.chFilter = ""
                                End If
                            Case mformat.DurationMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.DurationMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Duration Order Format : " & mformat.DurationMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.DurationMsgStruct.iOrder = 13
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.DurationMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "Duration chNumber Format : " & mformat.DurationMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.DurationMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.DurationMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "Duration chFilter Format : " + mformat.DurationMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.DurationMsgStruct.chFilter = ""
                                End If
                            Case mformat.AccCodeMsgStruct.iID
                                ' Unlike the other fields, a null order here has no file fallback,
                                ' so the account code keeps its previous position even when
                                ' bFileFormat is True.
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.AccCodeMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "AccCode Order Format : " & mformat.AccCodeMsgStruct.iOrder)
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.AccCodeMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "AccCode chNumber Format : " & mformat.AccCodeMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.AccCodeMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.AccCodeMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "AccCode chFilter Format : " + mformat.AccCodeMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.AccCodeMsgStruct.chFilter = ""
                                End If
                            Case mformat.CIDStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.CIDStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "CID Order Format : " & mformat.CIDStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.CIDStruct.iOrder = 3
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.CIDStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "CID chNumber Format : " & mformat.CIDStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.CIDStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.CIDStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "CID chFilter Format : " + mformat.CIDStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.CIDStruct.chFilter = ""
                                End If
                            Case mformat.CallTypeMsgStruct.iID
                                If Not IsDBNull(rows(i)("iOrder")) Then
                                    mformat.CallTypeMsgStruct.iOrder = CType(rows(i)("iOrder"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "CallType Order Format : " & mformat.CallTypeMsgStruct.iOrder)
                                ElseIf bFileFormat Then
                                    mformat.CallTypeMsgStruct.iOrder = 10
                                End If
                                If Not IsDBNull(rows(i)("iChNumber")) Then
                                    mformat.CallTypeMsgStruct.iChNumber = CType(rows(i)("iChNumber"), Integer)
                                    GVar.g_TCPServer.SendMsgToClients("", "CallType chNumber Format : " & mformat.CallTypeMsgStruct.iChNumber)
                                ElseIf bFileFormat Then
                                    mformat.CallTypeMsgStruct.iChNumber = 0
                                End If
                                If Not IsDBNull(rows(i)("chFilter")) Then
                                    mformat.CallTypeMsgStruct.chFilter = CType(rows(i)("chFilter"), String)
                                    GVar.g_TCPServer.SendMsgToClients("", "CallType chFilter Format : " + mformat.CallTypeMsgStruct.chFilter)
                                ElseIf bFileFormat Then
                                    mformat.CallTypeMsgStruct.chFilter = ""
                                End If
                        End Select

                    Next
                    ' Set whenever rows were read, even if none of their ids matched a field.
                    mformat.bValidFormat = True
                    Try
                        GVar.g_TCPServer.SendMsgToClients("", "DBG: mGetFormat Is Valid, date: " + mformat.DateMsgStruct.iOrder.ToString())
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Reached only after a read with no exception, clearing retries counted by earlier
            ' failures.
            nTry = 0
        Catch Ex As Exception
            ' nTry is Shared by every instance and is reset when retries run out or a read
            ' succeeds. From zero, a read that keeps failing runs five times before the method
            ' returns silently with mformat partly filled.
            If nTry > 3 Then
                nTry = 0
                Exit Sub
            Else
                nTry = nTry + 1
            End If
            GetFormat(mformat, bInComme, bFileFormat)
        End Try
    End Sub
    
End Class
''' <summary>
''' Because this is a class, every holder of a TMsgStruct shares the same object; use Copy where an
''' independent value is needed.
''' </summary>
Public Class TMsgStruct
    Public iID As TMsgName
    Public iOrder As Integer
    Public iChNumber As Integer
    Public chFilter As String
    ''' <summary>
    ''' Copies each field into a new object; chFilter is a string, so sharing it between the two is
    ''' harmless.
    ''' </summary>
    Public Function Copy() As TMsgStruct
        Dim omsgSturct As New TMsgStruct
        omsgSturct.chFilter = Me.chFilter
        omsgSturct.iChNumber = Me.iChNumber
        omsgSturct.iID = Me.iID
        omsgSturct.iOrder = Me.iOrder
        Return omsgSturct
    End Function
End Class
''' <summary>
''' Groups the ten field settings of one layout; bValidFormat is set by MakeFormat and GetFormat
''' once they have written to it.
''' </summary>
Public Class TFormat
    Public DateMsgStruct As New TMsgStruct
    Public TimeMsgStruct As New TMsgStruct
    Public ExtMsgStruct As New TMsgStruct
    Public CoMsgStruct As New TMsgStruct
    Public NumberMsgStruct As New TMsgStruct
    Public CIDStruct As New TMsgStruct
    Public RingMsgStruct As New TMsgStruct
    Public DurationMsgStruct As New TMsgStruct
    Public CallTypeMsgStruct As New TMsgStruct
    Public AccCodeMsgStruct As New TMsgStruct
    Public bValidFormat As Boolean = False
    Public bValidDateFormat As Boolean = False
    ''' <summary>
    ''' Tags each field with its TMsgName, which is what MakeFormat and GetFormat match against to
    ''' find the field to change.
    ''' </summary>
    Public Sub New()
        DateMsgStruct.iID = TMsgName.msgDate
        TimeMsgStruct.iID = TMsgName.msgTime
        ExtMsgStruct.iID = TMsgName.msgExt
        CoMsgStruct.iID = TMsgName.msgCo
        NumberMsgStruct.iID = TMsgName.msgNumber
        RingMsgStruct.iID = TMsgName.msgRing
        DurationMsgStruct.iID = TMsgName.msgDuration
        AccCodeMsgStruct.iID = TMsgName.msgAccCodeCD
        CIDStruct.iID = TMsgName.msgCID
        CallTypeMsgStruct.iID = TMsgName.msgCallType
    End Sub
    ''' <summary>
    ''' Gives a deep copy: every field gets a new TMsgStruct through its own Copy, replacing the
    ''' ones the new TFormat's constructor created, so changing the copy leaves this format
    ''' unchanged.
    ''' </summary>
    Public Function Copy() As TFormat
        Dim mformat As New TFormat
        mformat.AccCodeMsgStruct = AccCodeMsgStruct.Copy()
        mformat.bValidDateFormat = bValidDateFormat
        mformat.bValidFormat = bValidFormat
        mformat.CallTypeMsgStruct = CallTypeMsgStruct.Copy
        mformat.CIDStruct = CIDStruct.Copy()
        mformat.CoMsgStruct = CoMsgStruct.Copy()
        mformat.DateMsgStruct = DateMsgStruct.Copy()
        mformat.DurationMsgStruct = DurationMsgStruct.Copy()
        mformat.ExtMsgStruct = ExtMsgStruct.Copy()
        mformat.NumberMsgStruct = NumberMsgStruct.Copy()
        mformat.RingMsgStruct = RingMsgStruct.Copy()
        mformat.TimeMsgStruct = TimeMsgStruct.Copy
        Return mformat
    End Function
End Class
