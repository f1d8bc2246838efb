' Queues caller-number lookups keyed by server, cards and channel, resolves them one at a time on
' a worker thread through clsPhoneBook, and sends each found contact as a formatted text message
' through clsTCPServerMgr. GiveMsg is called from outside and adds or overwrites an entry, then
' sets the ManualResetEvent m_evt. tr_Main waits on that event while the queue is empty and
' handles the oldest entry. Both sides lock on m_evt itself, so queue changes and event resets
' cannot interleave. Enable starts the worker, or sets m_bStop and signals the event so a waiting
' worker wakes and leaves its loop.
Imports System.Threading
Public Class clsOnlineFindContact
    Inherits Collections.ObjectModel.KeyedCollection(Of String, clsSearchInfo)

    Dim m_trMain As Thread
    Dim m_evt As System.Threading.ManualResetEvent

    Dim m_bStop As Boolean = False
    Dim m_phoneBook As New clsPhoneBook
    ''' <summary>
    ''' Marks the end of a message: a period, then LF followed by CR.
    ''' </summary>
    Public Const sMsgEnd As String = "." + vbLf + vbCr
    Public Const sDel As String = vbLf + vbCr

    ''' <summary>
    ''' Pads with spaces or cuts msg to exactly size-1 characters. FormatMsg("12", 4) gives "12 ",
    ''' and FormatMsg("FindContactName", 17) gives the 15-letter name plus one space. A size of 1 or
    ''' less gives an empty string.
    ''' </summary>
    Public Function FormatMsg(ByRef msg As String, ByVal size As Short) As String
        Dim s As String = ""
        Dim i, j As Short
        j = size - 1
        For i = 1 To j
            If i <= msg.Length Then
                s += msg(i - 1)
            Else
                s = s + " "
            End If

        Next
        Return s
    End Function

    ''' <summary>
    ''' Builds a comma-separated record from the contact fields. The Replace calls below write back
    ''' into SI, so the caller's clsPhoneInfo is changed too. Any exception, such as a Nothing
    ''' company, address or notes, is logged and gives an empty string.
    ''' </summary>
    Private Function DecodeSeachInfo(ByRef SI As clsPhoneInfo) As String
        Dim s As String
        Dim percent As String
        Dim i As Integer
        Try

            If SI Is Nothing Then
                g_main.m_l.Addlog("clsOnlineFindContact: SI IS Nothing")
                Return ""
            End If

            If SI.sChName Is Nothing Then
                g_main.m_l.Addlog("clsOnlineFindContact: SI chname IS Nothing")
                Return ""
            End If

            If (SI.sChName Is Nothing) Then
                SI.sChName = ""
            Else
                ' Dots and commas are removed from name, company, address and notes so these
                ' fields cannot add separators to the record.
                SI.sChName = SI.sChName.Replace(".", "")
                SI.sChName = SI.sChName.Replace(",", "")
            End If
            SI.sCompany = SI.sCompany.Replace(".", "")
            SI.sCompany = SI.sCompany.Replace(",", "")
            SI.sAddress = SI.sAddress.Replace(".", "")
            SI.sAddress = SI.sAddress.Replace(",", "")
            SI.sNotes = SI.sNotes.Replace(".", "")
            SI.sNotes = SI.sNotes.Replace(",", "")
            percent = ""
            Try

                ' fPercent is handled as a fraction: 0.876 gives Floor(87.6) = 87, so "-%87
                ' (kind)" is appended to the name.
                i = CInt(Math.Floor(SI.fPercent * 100))
                percent = i.ToString
                percent = "-%" + percent + " (" + SI.sKind + ")"
                SI.sChName += percent
            Catch ex As Exception
                g_main.m_l.Addlog(ex.Message & " iDecodeSeachInfo ")

            End Try

            ' Ten fields in fixed order, with the record id last.
            s = SI.sChName + "," + SI.sDate + "," + SI.sCauser + "," + SI.sCompany + "," + SI.sQuratin + "," + SI.sQStartTime + "," + SI.sQEndTime + "," + SI.sAddress + "," + SI.sNotes + "," + SI.iId.ToString

        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message & " iDecodeSeachInfo 2 ")
            s = ""
        End Try
        Return s

    End Function

    ''' <summary>
    ''' Layout: "**", then cards padded to 2, channel to 3, the fixed name to 16 and the contact id
    ''' to 18, each followed by "|", then the detail part and sMsgEnd.
    ''' </summary>
    Public Function EncodeMsg(ByRef msg As clsSearchInfo) As String
        Dim sContactId, sFindName, sCards, sChannel As String


        sChannel = FormatMsg(msg.m_sChannel, 4) + "|"
        sCards = FormatMsg(msg.m_sCards, 3) + "|"
        sFindName = FormatMsg("FindContactName", 17) + "|"

        sContactId = IIf(Not (msg.m_PhoneInfo Is Nothing), msg.m_PhoneInfo.iId.ToString, "0")
        sContactId = FormatMsg(sContactId, 19) + "|"

        Dim sInfo As String
        sInfo = ""
        ' With an original phone, a new line (LF CR) starts a detail record "***|server|" followed
        ' by the decoded fields. Otherwise only a bare "|" comes before the end marker.
        If Not (msg.m_sOriginalPhone Is Nothing) Then
            sInfo = vbLf + vbCr + "***" + "|" + msg.m_sServer + "|" + DecodeSeachInfo(msg.m_PhoneInfo)
        Else
            sInfo += "|"
        End If


        Return "**" + sCards + sChannel + sFindName + sContactId + sInfo + sMsgEnd

    End Function

    Public Sub GiveMsg(ByVal Ph As clsSearchInfo)
        Dim Key As String
        Dim obj As clsSearchInfo

        Try
            If Not (Ph Is Nothing) Then
                SyncLock m_evt
                    Try
                        ' Same key as GetKeyForItem, so a second request for the same server,
                        ' cards and channel overwrites the queued one in place. m_sServer is not
                        ' copied because it is part of the key.
                        Key = Ph.m_sServer + "|" + Ph.m_sCards + "|" + Ph.m_sChannel
                        If Me.Contains(Key) Then
                            obj = Me.Item(Key)
                            obj.m_PhoneInfo = Ph.m_PhoneInfo
                            obj.m_sCards = Ph.m_sCards
                            obj.m_sChannel = Ph.m_sChannel
                            obj.m_sOriginalPhone = Ph.m_sOriginalPhone
                        Else
                            Me.Add(Ph)
                        End If
                    Catch ex As Exception
                        g_main.m_l.Addlog(ex.Message & " in Enabeling Contact 2:" + Ph.m_sOriginalPhone)
                    End Try

                    ' Set is inside the same lock as the worker's empty-check-and-Reset, so a new
                    ' entry cannot be signalled between that check and the Reset.
                    m_evt.Set()
                End SyncLock


            ElseIf Ph Is Nothing Then
                SyncLock m_evt
                    m_evt.Set()
                End SyncLock

            End If
        Catch ex As Exception
            g_main.m_l.Addlog(ex.Message & " in Enabeling Contact :" + Ph.m_sOriginalPhone)
        End Try


    End Sub

    Public Property Enable() As Boolean
        Get
            Return m_trMain.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_bStop = False
                ' A stopped Thread cannot be started again, so a new one is created first.
                If (m_trMain.ThreadState And ThreadState.Stopped) <> 0 Then m_trMain = New Thread(AddressOf tr_Main)
                m_trMain.Start()
            Else
                ' m_bStop is set before the event, so the worker sees it when it wakes and its
                ' loop condition ends the thread.
                m_bStop = True
                m_evt.Set()
                GiveMsg(Nothing)
            End If

        End Set
    End Property
    Private Sub tr_Main()
        Dim i As Integer
        Try
            g_main.m_dbglg.Addlog("tr_Main:clsOnlineFindContact119")
            ' The result of this lookup is discarded, and any exception from it is ignored so the
            ' loop still starts.
            m_phoneBook.GetPhoneInformation2("119")
        Catch ex As Exception

        End Try

        ' One server manager is used for the worker's whole life.
        Dim srv As New clsTCPServerMgr

        Do While (m_bStop = False)

            g_main.m_dbglg.Addlog("tr_Main:clsOnlineFindContact reset")
            Try
                ' Checks again under the lock before Reset, so an entry added between the two
                ' checks is not lost. WaitOne runs outside the lock so GiveMsg can take it
                ' meanwhile.
                If (Me.Count <= 0) Then
                    SyncLock m_evt
                        If (Me.Count <= 0) Then
                            m_evt.Reset()
                        End If
                    End SyncLock
                    m_evt.WaitOne()
                End If


                ' More than 30 waiting entries are all discarded, and the worker then waits for
                ' the next GiveMsg.
                If (Me.Count > 30) Then
                    SyncLock m_evt
                        Me.Clear()
                        m_evt.Reset()
                    End SyncLock
                    m_evt.WaitOne()
                End If
                If Me.Count > 0 Then
                    SyncLock m_evt
                        Dim si As clsSearchInfo
                        Dim s As String
                        ' Index 0 is the oldest entry, because Add appends and an overwrite keeps
                        ' the entry's position.
                        si = Me.Item(0)

                        ' Above 20 the rest of the queue is dropped, but si, already taken, is
                        ' still looked up.
                        If Me.Count > 20 Then
                            Me.Clear()
                        End If

                        If si.m_sOriginalPhone.Length > 0 Then
                            ' The lookup and the short sleep run while the lock is held, so
                            ' GiveMsg callers block until this entry is done.
                            si.m_PhoneInfo = m_phoneBook.GetPhoneInformation2(si.m_sOriginalPhone)
                            Thread.Sleep(10)
                            ' Sent only when phone info exists, fPercent is above zero and the
                            ' name is not empty.
                            If Not ((si.m_PhoneInfo Is Nothing) OrElse Not (si.m_PhoneInfo.fPercent > 0) OrElse si.m_PhoneInfo.sChName Is Nothing OrElse si.m_PhoneInfo.sChName.Length <= 0) Then
                                s = EncodeMsg(si)
                                srv.GivMsg("ArchiveServer=>", "", s)
                            Else
                                If Not si.m_PhoneInfo Is Nothing Then

                                Else
                                    g_main.m_l.Addlog("Can not find because null phoneinfo")

                                End If

                            End If
                        End If

                        ' The Count check is needed because the Clear above may already have
                        ' emptied the queue, and si with it.
                        If Me.Count > 0 Then
                            Me.RemoveAt(0)
                        End If
                    End SyncLock
                End If

            Catch ex As Exception
                g_main.m_l.Addlog(ex.Message & " in finding contacts thread")
            End Try
            ' Pauses up to 1.5 seconds between entries in three 500 ms steps, checking m_bStop at
            ' each step so a stop is seen within about half a second.
            For i = 0 To 2
                If m_bStop = True Then
                    Exit For
                End If
                Thread.Sleep(500)
            Next
        Loop
    End Sub

    Sub New()
        m_trMain = New Thread(AddressOf Me.tr_Main)
        m_evt = New System.Threading.ManualResetEvent(False)
    End Sub


    ''' <summary>
    ''' The key leaves out the phone number, so each server, cards and channel combination holds at
    ''' most one pending lookup.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As clsSearchInfo) As String
        Return item.m_sServer + "|" + item.m_sCards + "|" + item.m_sChannel

    End Function
End Class

''' <summary>
''' One lookup request. m_PhoneInfo starts as Nothing and is filled in by the worker of
''' clsOnlineFindContact.
''' </summary>
Public Class clsSearchInfo

    Public m_sOriginalPhone As String
    Public m_PhoneInfo As clsPhoneInfo
    Public m_sCards As String
    Public m_sChannel As String
    Public m_sServer As String


    Public Sub New(ByVal OriginalPhone As String, ByVal sCard As String, ByVal sChannel As String, ByVal sServer As String)
        m_sCards = sCard
        m_sChannel = sChannel
        m_sOriginalPhone = OriginalPhone
        m_sServer = sServer
        m_PhoneInfo = Nothing

    End Sub

End Class
