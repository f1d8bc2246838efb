''' <summary>
''' The centralizer console's line protocol (024 ObneTor, TCP 2022). Every message ends with ".";
''' a message is "SERVER=>text" when 024 relays it from a recorder (dots of the server's address
''' sent as "$"), "SERVER&lt;-text" for a command 024 sent to a recorder, and plain text for 024's own
''' answers. "*" starts a comment (welcome, login prompts), "**" an event:
''' recorder (TVS) and 024's own events "card|channel|EventName|EventType|data...|", NORDAREX
''' recorder events "EVENTNAME|time|card|channel|data|".
''' </summary>
Public Class clsProtocol
    Public Const cArchiveServer As String = "ARCHIVESERVER"

    ''' <summary>One parsed "**" event, as OnEvent hands it on.</summary>
    Public Class clsEvent
        Public Type As EventType
        Public Server As String = ""
        Public Card As Short = -1
        Public Channel As Short = -1
        Public ChannelName As String = ""
        Public Info As String = ""
        Public AdditionalInfo As String = ""
        Public Others As String = ""
    End Class

    ''' <summary>
    ''' Splits the sender from a message: "127$0$0$1=>CARDS:2" gives "127.0.0.1" and leaves
    ''' "CARDS:2" in sMsg (bOut True); "SRV&lt;-CMD" gives "SRV" and "CMD" (bOut False); text without
    ''' either is 024's own ("ARCHIVESERVER").
    ''' </summary>
    Public Shared Function GetServer(ByRef sMsg As String, ByRef bOut As Boolean) As String
        Dim i As Integer = sMsg.IndexOf("=>")
        Dim j As Integer = sMsg.IndexOf("<-")
        bOut = True
        If i > 0 AndAlso (j < 0 OrElse i < j) Then
            Dim s As String = sMsg.Substring(0, i)
            sMsg = sMsg.Substring(i + 2)
            Return NormalizeServer(s)
        ElseIf j > 0 Then
            Dim s As String = sMsg.Substring(0, j)
            sMsg = sMsg.Substring(j + 2)
            bOut = False
            Return NormalizeServer(s)
        End If
        Return cArchiveServer
    End Function

    ''' <summary>Upper case without spaces, "$" back to "."; 024's "Archive Server" becomes ARCHIVESERVER.</summary>
    Public Shared Function NormalizeServer(ByVal s As String) As String
        Return UCase(s.Trim(ControlChars.Cr, ControlChars.Lf, " "c).Replace(" ", "")).Replace("$", ".")
    End Function

    ''' <summary>The host part of a server name: "127.0.0.1,1433" and "HOST\SQLEXPRESS" give the machine.</summary>
    Public Shared Function HostOf(ByVal sServerName As String) As String
        Dim s As String = If(sServerName, "").Trim
        Dim i As Integer = s.IndexOfAny(New Char() {","c, "\"c})
        If i >= 0 Then s = s.Substring(0, i)
        If s.StartsWith("tcp:", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(4)
        If s = "." OrElse s.ToLower = "(local)" Then s = "localhost"
        Return s
    End Function

    ''' <summary>The event of a recorder's or 024's event name (and its type field for STARTSAVE).</summary>
    Public Shared Function GetEventType(ByVal sName As String, ByRef bKnown As Boolean) As EventType
        bKnown = True
        Select Case UCase(Trim(sName))
            Case "OFFHOOK" : Return EventType.OffHook
            Case "ONHOOK" : Return EventType.OnHook
            Case "RING" : Return EventType.RING
            Case "CID" : Return EventType.CID
            Case "DTMFDETECT", "PULSEDETECT" : Return EventType.NUMBER
            Case "SUBSCRIBERDETECT" : Return EventType.SubDetect
            Case "USERDTMF" : Return EventType.UserDTMF
            Case "STARTSAVE" : Return EventType.RecordStarted
            Case "STOPSAVE" : Return EventType.RecordStopped
            Case "FINDCONTACTNAME" : Return EventType.ExchgeInfoWithArchive
            Case "WANTSTARTONLINEPLAY" : Return EventType.WantOnlinePlay
            Case "WANTSTOPONLINEPLAY" : Return EventType.StopOnlinePlay
            Case "CONNECTIONCHANGE", "CONNECTIONCHANGED" : Return EventType.ServerStatus
            Case "CARDATTACHED", "CARDREATTACHED" : Return EventType.ServerAttached
            Case "CARDDETACHED", "CARDERROR" : Return EventType.ServerDetached
            Case "DOWNLOADFIRMWARE", "DOWNLOADFIRMAWARE" : Return EventType.DownloadFirmwareStatus
            Case "DOWNLOADTMS" : Return EventType.DownloadCptStatus
            Case "HDLC" : Return EventType.HDLC
            Case "HDLCERROR" : Return EventType.HDLCError
        End Select
        Dim t As EventType
        If [Enum].TryParse(Trim(sName), True, t) AndAlso Not IsNumeric(Trim(sName)) Then Return t
        bKnown = False
        Return EventType.NULL
    End Function

    ''' <summary>
    ''' Parses the text of a "**" event (without the "**") that sServer sent; Nothing when the line is
    ''' too short or names no known event.
    ''' </summary>
    Public Shared Function ParseEvent(ByVal s As String, ByVal sServer As String) As clsEvent
        Dim st() As String = s.Replace("***", "").Split("|"c)
        If st.Length < 4 Then Return Nothing
        For i As Integer = 0 To st.Length - 1
            st(i) = st(i).Trim(ControlChars.Cr, ControlChars.Lf, " "c)
        Next
        Dim e As New clsEvent
        Dim bKnown As Boolean
        e.Server = sServer
        Dim sCard As String, sChannel As String
        If IsNumeric(st(0)) Then
            ' card|channel|EventName|EventType|data...
            sCard = st(0) : sChannel = st(1)
            e.Type = GetEventType(st(2), bKnown)
            If Not bKnown Then Return Nothing
            e.Info = st(3)
            Select Case e.Type
                Case EventType.ExchgeInfoWithArchive
                    ' card|channel|FindContactName|contact id||server|name,date,...,id
                    If st.Length > 6 Then
                        e.Server = NormalizeServer(st(5))
                        e.AdditionalInfo = st(6)
                    End If
                Case EventType.ServerStatus
                    ' 0|0|ConnectionChange|server|Connected|
                    e.Server = NormalizeServer(st(3))
                    e.Info = If(st.Length > 4, st(4), "")
                    e.AdditionalInfo = e.Info
                Case EventType.WantOnlinePlay, EventType.StopOnlinePlay
                    ' card|channel|WantStartOnlinePlay|client ip|server|command|time
                    If st.Length > 4 Then e.Server = NormalizeServer(st(4))
                    e.AdditionalInfo = st(3).Replace("-", ".")
                    If st.Length > 6 Then e.Others = st(6)
                Case Else
                    ' card|channel|Cid|DTMF|time|number
                    If st.Length > 5 Then
                        e.AdditionalInfo = st(5)
                        e.Others = st(4)
                    ElseIf st.Length > 4 Then
                        e.AdditionalInfo = st(4)
                    End If
            End Select
        Else
            ' NORDAREX: EVENTNAME|time|card|channel|data|...
            e.Type = GetEventType(st(0), bKnown)
            If Not bKnown OrElse st.Length < 4 Then Return Nothing
            e.Info = st(1)
            sCard = st(2) : sChannel = st(3)
            If st.Length > 4 Then e.AdditionalInfo = st(4)
            If st.Length > 5 Then e.Others = String.Join("|", st, 5, st.Length - 5).Trim("|"c)
        End If
        Short.TryParse(sCard, e.Card)
        Short.TryParse(sChannel, e.Channel)
        e.ChannelName = "Card " & sCard & " Channel " & sChannel
        Return e
    End Function

    ''' <summary>
    ''' Whether sAnswer, which sServer sent, answers sCommand: a recorder command ("SRV:NAME(..)?")
    ''' is answered by that recorder with a text holding NAME (or "UNKNOWN COMMAND"), or by 024's
    ''' "UNKNOWN HOST: SRV"; 024's own commands by 024 with a text holding their keyword.
    ''' </summary>
    Public Shared Function IsAnswer(ByVal sCommand As String, ByVal sServer As String, ByVal sAnswer As String) As Boolean
        Dim sCmd As String = UCase(sCommand).Replace(" ", "").Trim(ControlChars.Cr, ControlChars.Lf)
        Dim sAns As String = UCase(sAnswer).Replace(" ", "")
        Dim i As Integer = sCmd.IndexOf(":")
        If i > 0 Then
            Dim sTo As String = sCmd.Substring(0, i)
            If sServer = cArchiveServer Then Return sAns.Contains("UNKNOWNHOST:" & sTo)
            If sServer <> sTo Then Return False
            If sAns.Contains("UNKNOWNCOMMAND") Then Return True
            Return sAns.Contains(Keyword(sCmd.Substring(i + 1)))
        End If
        If sServer <> cArchiveServer Then Return False
        Select Case sCmd
            Case "SERVERSSTATUS?" : Return sAns.Contains("SERVERSSTATUS")
            Case "CLIENTSLIST?" : Return sAns.Contains("CLIENTSLIST")
            Case "TIMEADJUSTING?" : Return sAns.Contains("ARCHIVESERVER:")
            Case "ABOUT?" : Return sAns.Contains("VERSION")
        End Select
        Return sAns.Contains(Keyword(sCmd)) OrElse sAns.Contains("UNKNOWNCOMMAND")
    End Function

    ''' <summary>"CARDS?" gives "CARDS", "ONLINEINFO(0,1)?" gives "ONLINEINFO".</summary>
    Private Shared Function Keyword(ByVal s As String) As String
        Dim i As Integer = s.IndexOfAny(New Char() {"("c, "?"c, "!"c})
        If i > 0 Then s = s.Substring(0, i)
        Return s
    End Function
End Class
