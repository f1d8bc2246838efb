' Runs a background worker that fills in phone-book columns on call records. It repeatedly takes
' batches of rows from OfflineCallInfo and CallCenterMessage whose PhoneBookId is NULL or -2 and
' looks up a number from each row in a clsPhoneBook. It then writes the match's id and name back
' (zeros when there is no match) and sends a fixed-width status line through clsTCPServerMgr. The
' Enable property starts the worker thread and stops it through the shared m_bActive flag, which
' every loop checks between rows. m_iTotal and m_iRem, refreshed by GetPercent, feed both Remider
' and the percentage in each status message. Reads pass m_con to ConnectToDB, while per-row
' updates pass m_Upcon.
Option Strict Off
Imports NorvivexSqlConfig
Imports System.data
Imports System.data.sqlclient
Imports system.threading
Imports FireWallUtil
Public Class clsPhoneBookUpdate
    ''' <summary>
    ''' Worker thread running tr_Main; created unstarted in New and replaced by Enable once it has
    ''' stopped.
    ''' </summary>
    Dim m_tr As Thread
    ''' <summary>
    ''' Connection for the batch readers; tr_Main and IsPhoneBookEmpty store ConnectToDB's result
    ''' here, and the read loops close it after a batch.
    ''' </summary>
    Dim m_con As SqlConnection
    ''' <summary>
    ''' Connection argument handed to the per-row update methods and updateRow, so updates do not go
    ''' through the connection holding the reader.
    ''' </summary>
    Dim m_Upcon As SqlConnection
    Dim m_cnDB As New clsSQLConnection
    Dim m_phoneBook As clsPhoneBook
    Dim m_bReport As Boolean = True
    ''' <summary>
    ''' m_iRem counts rows still waiting for a phone-book id, and m_iTotal counts all
    ''' OfflineCallInfo rows; both keep the values from the last GetPercent run.
    ''' </summary>
    Dim m_iRem As Int64 = 0
    Dim m_iTotal As Int64 = 0
    ''' <summary>
    ''' Stop flag: Enable(False) clears it, and the row loops and tr_Main's sleep slices exit when
    ''' they see it false.
    ''' </summary>
    Dim m_bActive As Boolean = True
    ''' <summary>
    ''' Command reused by every updateRow call, which is why its parameters are cleared each time.
    ''' </summary>
    Dim m_cm As New SqlCommand("")
    ''' <summary>
    ''' sMsgEnd ends every status message; sDel (line feed then carriage return) separates lines
    ''' inside Remider and the message footer.
    ''' </summary>
    Public Const sMsgEnd As String = "." & vbLf & vbCr
    Public Const sDel As String = vbLf & vbCr
    ''' <summary>
    ''' Two lines built from the last counts, e.g. "Total : 120", sDel, "Reminded : 30"; both read 0
    ''' until GetPercent has run.
    ''' </summary>
    Public ReadOnly Property Remider() As String
        Get
            g_main.m_dbglg.addlog("Remider: clsPhoneBookUpdate")
            Return "Total : " & m_iTotal.ToString & sDel & _
                    "Reminded : " & m_iRem.ToString
        End Get
    End Property
    ''' <summary>
    ''' Treats both DBNull and an empty value as missing, so the caller's ElseIf chain moves on to
    ''' the next column.
    ''' </summary>
    Private Function CheckField(ByVal f) As Boolean
        If Not IsDBNull(f) AndAlso f <> "" Then
            Return True
        Else
            Return False
        End If
    End Function


   
    ''' <summary>
    ''' Pads with spaces or truncates to size-1 characters, not size: FormatMsg("0", 4) gives "0"
    ''' plus two spaces, and FormatMsg("UpdateRecords", 17) gives the 13 letters plus 3 spaces; a
    ''' size of 0 or 1 gives "".
    ''' </summary>
    Function FormatMsg(ByRef msg As String, ByVal size As Short) As String
        Dim s As String = ""
        Dim i As Short
        For i = 1 To size - 1
            If i <= msg.Length Then
                s &= msg.Chars(i - 1)
            Else
                s &= " "
            End If
        Next
        Return s
    End Function
    ''' <summary>
    ''' Share of rows already resolved, floored: with 200 total and 50 remaining, (150*100)/200 = 75
    ''' gives "75"; a zero total gives "UnKnown" instead of dividing by zero.
    ''' </summary>
    Private Function GetCachePercent() As String
        Try
            If m_iTotal > 0 Then
                Return System.Math.Floor(((m_iTotal - m_iRem) * 100) / m_iTotal).ToString
            End If
            Return "UnKnown"
        Catch ex As Exception
            Return "UnKnonw"
        End Try
    End Function
    ''' <summary>
    ''' Builds the status line from fixed fields of 2, 3, 16 and 18 characters, each followed by
    ''' "|". With percent 75 and an empty sMsg it reads "**0 |0  |UpdateRecords   |75" padded to 18,
    ''' then "||" and sMsgEnd; a non-empty sMsg goes on a new line after "***|".
    ''' </summary>
    Public Function EncodeMsg(ByVal sMsg As String) As String
        g_main.m_dbglg.addlog("EncodeMsg: clsPhoneBookUpdate")
        Dim sChannel As String
        Dim sCards As String
        Dim sValue As String
        Dim sPercent As String
        Dim sFooter As String
        sChannel = FormatMsg("0", 4) & "|"
        sCards = FormatMsg("0", 3) & "|"
        sValue = FormatMsg("UpdateRecords", 17) & "|"
        sPercent = GetCachePercent()
        sPercent = FormatMsg(sPercent, 19) & "|"
        sFooter = ""
        If sMsg.Length > 0 Then
            sFooter = sDel & "***|" & sMsg
        Else
            sFooter &= "|"
        End If
        ' Field order is card, then channel, then value, then percent. Every message starts with
        ' "**" and ends with sMsgEnd.
        Return "**" & sCards & sChannel & sValue & sPercent & sFooter & sMsgEnd
    End Function
    ''' <summary>
    ''' Writes the lookup result for one OfflineCallInfo row found by CallId and announces it. Any
    ''' failure in connecting, updating or sending is swallowed, so the row keeps its NULL or -2 id
    ''' and is selected again on a later pass.
    ''' </summary>
    Public Sub UpdatePhoneBookFields(ByRef p As clsPhoneInfo, ByVal sCallId As String, ByVal bReport As Boolean, Optional ByRef cn As SqlConnection = Nothing)
        Try

            g_main.m_dbglg.addlog("clsPhoneBookUpdate: UpdatePhoneBookFields")
            Dim con As SqlConnection = m_cnDB.ConnectToDB(cn, "NorvivexCo")
            Dim cmd As New SqlCommand("", con)
            Dim sMsg As String = ""
            If Not p Is Nothing Then

                ' Id and percent are concatenated into the text, while the name goes in as a
                ' parameter; the "00" format gives 7 as "07" and leaves 100 as "100".
                cmd.CommandText = "Update OfflineCallInfo set PhoneBookId = " & p.iId.ToString & " , PhoneBookName = @PhoneBookName, PhoneBookPercent = " & p.fPercent.ToString("00") & " Where CallId = @CallId"
                cmd.Parameters.AddWithValue("@PhoneBookName", If(p.sChName, ""))
                sMsg = EncodeMsg(p.sChName & "{" & sCallId & "} {" & p.iId.ToString & "}")
            Else
                ' No match still writes id 0, which takes the row out of the NULL-or-minus-2
                ' selection so it is not looked up again.
                cmd.CommandText = "Update OfflineCallInfo set PhoneBookId = 0 , PhoneBookName = '' ,PhoneBookPercent = 0  Where CallId = @CallId"
                sMsg = EncodeMsg("{" & sCallId & "} {0}")
            End If
            cmd.Parameters.AddWithValue("@CallId", If(sCallId, ""))

            cmd.ExecuteNonQuery()
            ' Reached only after ExecuteNonQuery succeeds, so a failed update sends no status
            ' message.
            Dim srv As New clsTCPServerMgr
            srv.GivMsg("ArchiveServer=>", "", sMsg)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as UpdatePhoneBookFields, but for CallCenterMessage rows keyed by MessageId, and
    ''' without a percent column.
    ''' </summary>
    Public Sub UpdatePhoneBookFieldsCC(ByRef p As clsPhoneInfo, ByVal sMessageId As String, ByVal bReport As Boolean, Optional ByRef cn As SqlConnection = Nothing)
        Try


            g_main.m_dbglg.addlog("clsPhoneBookUpdate: UpdatePhoneBookFieldsCC")
            Dim con As SqlConnection = m_cnDB.ConnectToDB(cn, "NorvivexCo")
            Dim cmd As New SqlCommand("", con)
            Dim sMsg As String = ""
            If Not p Is Nothing Then
                cmd.CommandText = "Update CallCenterMessage set PhoneBookId = " & p.iId.ToString & " , PhoneBookName = @PhoneBookName  Where MessageId = @MessageId"
                cmd.Parameters.AddWithValue("@PhoneBookName", If(p.sChName, ""))
                sMsg = EncodeMsg(p.sChName & "{" & sMessageId & "} {" & p.iId.ToString & "}")
            Else
                cmd.CommandText = "Update CallCenterMessage set PhoneBookId = 0 , PhoneBookName = ''   Where MessageId = @MessageId"
                sMsg = EncodeMsg("{" & sMessageId & "} {0}")
            End If
            cmd.Parameters.AddWithValue("@MessageId", If(sMessageId, ""))


            cmd.ExecuteNonQuery()
            Dim srv As New clsTCPServerMgr
            srv.GivMsg("ArchiveServer=>", "", sMsg)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes m_iTotal and m_iRem with two separate count queries; each has its own Try, so a
    ''' failure zeroes only that count. Callers ignore the returned value.
    ''' </summary>
    Private Function GetPercent() As Integer
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: GetPercent")
        Dim cmt As New SqlCommand("Select Count(*) as m from OfflineCallInfo")
        Dim dr As SqlDataReader = Nothing
        m_bReport = True
        Try
            cmt.Connection = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
            dr = cmt.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                m_iTotal = dr("M")
            End If
            dr.Close()
        Catch ex As Exception
            m_iTotal = 0
        Finally
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()

        End Try

        Try
            ' Same condition the worker selects on, so m_iRem is exactly the number of rows still
            ' waiting.
            cmt.CommandText = "Select Count(*) as m from OfflineCallInfo where phoneBookId is NULL or phoneBookId = -2 "
            cmt.Connection = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
            dr = cmt.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                m_iRem = dr("M")
            End If
            dr.Close()
        Catch ex As Exception
            m_iRem = 0
        Finally
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()

        End Try
        Return m_iRem
    End Function
    ''' <summary>
    ''' Get reports whether the thread is alive, not the flag, so it can stay True after
    ''' Enable(False) until the current row and sleep slice end.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return m_tr.IsAlive
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                g_main.m_dbglg.addlog("clsPhoneBookUpdate: Enable")
                REM Start the thread call.ing
                m_bActive = True
                If Not m_tr.IsAlive Then
                    ' A Thread that has already finished cannot be started again, so a new one
                    ' takes its place.
                    If (m_tr.ThreadState And ThreadState.Stopped) <> 0 Then m_tr = New Thread(AddressOf tr_Main)
                    m_tr.Start()
                End If

            Else
                REM Stop the tread call.ing
                m_bActive = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Handles one batch of the 10 newest unresolved OfflineCallInfo rows. For each row, the first
    ''' non-empty column in the ElseIf order supplies the number to look up; for example, an empty
    ''' CallerId and an OfflineCid of 1234 means 1234 is looked up.
    ''' </summary>
    Private Sub UpdateCallInfo(ByRef cm As SqlCommand, ByRef dr As SqlDataReader)
        Dim b As Boolean = True
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: UpdateCallInfo")
        cm.CommandText = "Select Top 10 * from OfflineCallInfo where phoneBookId is NULL or phoneBookId = -2  order by StartSaveDatePersian Desc,StartSaveTime Desc"
        Dim p As clsPhoneInfo = Nothing
        ' Refreshes the counts before the batch, so every message in this batch carries the
        ' percentage as of the batch start.
        GetPercent()
        cm.Connection = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
        dr = cm.ExecuteReader
        If dr.HasRows Then
            Do While dr.Read AndAlso m_bActive
                Try
                    p = Nothing

                    If CheckField(dr("CallerId")) Then
                        p = m_phoneBook.GetPhoneInformation(dr("CallerID"))
                    ElseIf CheckField(dr("OfflineCid")) Then
                        p = m_phoneBook.GetPhoneInformation(dr("OfflineCid"))
                    ElseIf CheckField(dr("CallNumbers")) Then
                        p = m_phoneBook.GetPhoneInformation(dr("CallNumbers"))
                    ElseIf CheckField(dr("OfflineTone")) Then
                        p = m_phoneBook.GetPhoneInformation(dr("OfflineTone"))
                    ElseIf CheckField(dr("CallCenterSubscriber")) Then
                        p = m_phoneBook.GetPhoneInformation(dr("CallCenterSubscriber"))
                    Else
                        ' If a PRI column lookup throws, the error is logged and p stays Nothing,
                        ' so the row below is still written with zeros.
                        Try
                            If CheckField(dr("PRINumber")) Then
                                p = m_phoneBook.GetPhoneInformation(dr("PRINumber"))
                            ElseIf CheckField(dr("PRICallerID")) Then
                                p = m_phoneBook.GetPhoneInformation(dr("PRICallerID"))
                            ElseIf CheckField(dr("PRISubscriber")) Then
                                p = m_phoneBook.GetPhoneInformation(dr("PRISubscriber"))
                            End If
                        Catch ex As Exception
                            g_main.m_l.Addlog(ex.Message & " in tr_main in check E1 in phoneBook")
                        End Try
                    End If
                    UpdatePhoneBookFields(p, dr("CallId").ToString, b And m_bReport, m_Upcon)

                Catch ex As Exception
                    g_main.m_l.Addlog(ex.Message & " in tr_main in phoneBookupdate")
                Finally
                End Try


            Loop
            Try
                ' m_con is closed only when rows were returned; the reader itself is left for
                ' tr_Main to close.
                m_con.Close()
            Catch ex As Exception
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Next row number is the count of numbered rows plus one, e.g. 41 numbered rows gives 42;
    ''' DBNull gives 1.
    ''' </summary>
    Private Function GetCount(ByRef cm As SqlCommand) As Integer
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: GetCount")
        cm.CommandText = " SELECT     Count(*) as M " & _
" FROM OfflineCallInfo " & _
 " WHERE  not(Row IS NULL) " & _
" "


        Dim o As Object = cm.ExecuteScalar
        If IsDBNull(o) Then
            Return 1
        End If
        Return CType(o, Integer) + 1
    End Function
    Private Sub UpdateRows(ByRef cm As SqlCommand, ByRef dr As SqlDataReader)
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: UpdateRows")
        ' Works oldest first, so Row numbers follow save order.
        cm.CommandText = "Select Top 10 * from OfflineCallInfo where (Row is null)  order by StartSaveDatePersian ASC,StartSaveTime ASC"
        cm.Connection = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
        dr = cm.ExecuteReader
        If dr.HasRows Then
            Do While dr.Read AndAlso m_bActive
                Try

                    updateRow(dr("CallId").ToString)
                Catch ex As Exception

                End Try
            Loop
        End If
    End Sub
    Private Sub updateRow(ByVal sCallId As String)
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: updateRow")
        Dim con As SqlConnection = m_cnDB.ConnectToDB(m_Upcon, "NorvivexCo")
        m_cm.Connection = con
        ' GetCount runs while this expression is built: it overwrites m_cm's text with the count
        ' query, executes it on the connection set just above, and then the update text replaces
        ' it. Parameters are cleared afterwards, so the update carries only the new @CallId.
        m_cm.CommandText = " Update OfflineCallInfo Set Row = " & GetCount(m_cm) & " Where CallId = @CallId"
        m_cm.Parameters.Clear()
        m_cm.Parameters.AddWithValue("@CallId", If(sCallId, ""))
        Try
            m_cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same batch process for CallCenterMessage, matching on CallerId, then CallNumber. There is no
    ''' ORDER BY, so which 10 rows come back is up to the server. A 300 ms pause follows each row.
    ''' </summary>
    Private Sub tr_UpdateCallcenterMessage(ByRef cm As SqlCommand, ByRef dr As SqlDataReader)
        Dim b As Boolean = True
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: tr_UpdateCallcenterMessage")
        cm.CommandText = " SELECT     TOP 10 * " & _
                            " FROM CallCenterMessage " & _
                            " WHERE  (PhoneBookId IS NULL) OR " & _
                            " (PhoneBookId = - 2) "
        Dim p As clsPhoneInfo = Nothing
        GetPercent()
        cm.Connection = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
        Try
            dr = cm.ExecuteReader
            If dr.HasRows Then
                Do While dr.Read AndAlso m_bActive
                    g_main.m_dbglg.addlog("clsPhoneBookUpdate: tr_UpdateCallcenterMessage in main")
                    Try
                        p = Nothing

                        If CheckField(dr("CallerId")) Then
                            p = m_phoneBook.GetPhoneInformation(dr("CallerID"))
                        ElseIf CheckField(dr("CallNumber")) Then
                            p = m_phoneBook.GetPhoneInformation(dr("CallNumber"))
                        End If
                        UpdatePhoneBookFieldsCC(p, dr("MessageId").ToString, b And m_bReport, m_Upcon)

                    Catch ex As Exception
                        g_main.m_l.Addlog(ex.Message & " in tr_main in phoneBookupdate")
                    Finally
                    End Try
                    REM Give some time getting use of sql server
                    Thread.Sleep(300)
                Loop
                Try
                    m_con.Close()
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message & " in tr_UpdateCallcenterMessage in phoneBookupdate")
        End Try
    End Sub
    ''' <summary>
    ''' Counts people not flagged deleted. An error returns False, so tr_Main goes on to the lookup
    ''' branch rather than zeroing every row.
    ''' </summary>
    Private Function IsPhoneBookEmpty() As Boolean
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: IsPhoneBookEmpty")
        Try
            Dim cm As New SqlCommand("Select Count(*) as m from tblIMS_CompanyPerson  WHERE bDelete <> 1 ")
            m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
            cm.Connection = m_con
            Dim o As Object = cm.ExecuteScalar
            If IsDBNull(o) Then Return True
            If o > 0 Then Return False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Worker loop: it prepares the tables through clsCreateTables, then runs passes until
    ''' m_bActive is cleared or the updater setting is off.
    ''' </summary>
    Private Sub tr_Main()
        g_main.m_dbglg.addlog("clsPhoneBookUpdate: tr_Main")
        Dim cm As SqlCommand
        'Creating an instance of phone book
        Dim g_phoneBook As New clsPhoneBook()

        Dim dr As SqlDataReader = Nothing
        m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
        Dim cT As New clsCreateTables(m_con)
        cT.AlterTableIndex()
        cT.Createtables(False)
        ' Table setup above runs even when the updater is off; the thread then ends here and
        ' Enable reads False.
        If Not g_Setting.m_bOfflinePhoneBookUpdater Then Exit Sub
        cm = New SqlCommand("Select Count(*) as m from tblIMS_CompanyPerson  WHERE bDelete <> 1 ")
        Do While m_bActive
            Try
                If Not g_Setting.m_bOfflinePhoneBookUpdater Then Exit Sub

                'Checking if any update is needed for offline cid
                If IsPhoneBookEmpty() Then
                    m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
                    ' With an empty phone book, every OfflineCallInfo row, including already
                    ' matched ones, gets id 0 on every pass, so none stays waiting.
                    cm.CommandText = "Update OfflineCallInfo Set phoneBookId = 0 "
                    cm.Connection = m_con
                    cm.ExecuteNonQuery()
                Else

                    cm.CommandText = "Select Count(*) as m from OfflineCallInfo where phoneBookId is NULL or phoneBookId = -2 "
                    m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
                    ' A SqlConnection allows one open reader unless multiple result sets are
                    ' enabled, so the reader is closed before each step opens another on m_con.
                    If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                    UpdateCallInfo(cm, dr)
                    If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                    tr_UpdateCallcenterMessage(cm, dr)
                    If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()

                End If
            Catch ex As Exception
                ' After a failure the reader and m_con are closed, and the next pass reconnects
                ' through ConnectToDB.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                Try
                    m_con.Close()
                Catch ex1 As Exception
                End Try
            End Try

            Try
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            Catch ex As Exception
            End Try
            ' Sleeps about 1.5 s in 500 ms slices, checking the flag after each, so a stop request
            ' is noticed within one slice.
            For i As Integer = 0 To 2
                Thread.Sleep(500)
                If Not m_bActive Then Exit For
            Next
        Loop
        Try
            m_con.Close()

        Catch ex As Exception

        End Try
        Try
            m_con.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only creates the thread; it starts when Enable is set to True.
    ''' </summary>
    Public Sub New()
        Dim dbLibrary As New clsSQLConnection
        m_tr = New Thread(AddressOf tr_Main)

        m_phoneBook = New clsPhoneBook
    End Sub
End Class
