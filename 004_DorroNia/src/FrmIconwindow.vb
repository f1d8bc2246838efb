' Shows one call's pop-up window: the caller's number, a running duration and a context menu for
' phone book, cartable, online play and contact details. A timer advances the duration every tick;
' once m_bEnableTimer is cleared it counts a few idle ticks, then asks the event manager to
' unregister the window and stops itself. Hiding, alarms and online play are posted as
' clsEventManager messages or raised through ucIconWindows.this. Reset puts the fields back to a
' fresh-call state and runs from the constructor. Several menu actions use CInt on m_sCardId and
' m_sChannelid, so these must hold integer text.
Imports System.Windows.Forms
Imports ObneTorClient
Imports SolsaBex.frmMain

Public Class frmIconwindow

    Public ID As Long
    ''' <summary>
    ''' While True each tick advances the duration; once False the tick counts idle ticks toward
    ''' unregistering.
    ''' </summary>
    Public m_bEnableTimer As Boolean

    Public m_sChannelName As String 'ChannelName and this subscriber
    Public m_sSqlChannelName As String 'Channelname(Extension) in database

    Public m_sServer As String
    Public m_sCardId As String
    Public m_sChannelid As String

    ''' <summary>
    ''' Set to -1 by Reset and after every hide, and sent with the Hide message before that.
    ''' </summary>
    Public m_iRank As Long 'myrank in norvivex

    Public m_clDarkBkColor As Color
    Public m_enmType As enmIconType

    Public m_iMyHeight As Integer
    Public m_iMyWidth As Integer
    Public m_enmStartSaveMode As enmSaveMode
    Public m_enmEndSaveMode As enmSaveMode
    ''' <summary>
    ''' Holds elapsed time, not a clock time: Reset sets it to Nothing (Date.MinValue, shown as
    ''' 00:00:00) and each tick adds one second.
    ''' </summary>
    Public m_dStartTime As Date

    Public m_enmCidType As enmCidType
    Public m_iCartablIndex As Long
    ''' <summary>
    ''' Set once the duration's minute reaches the long-call limit; a hide after that also stops the
    ''' later alarm pop-up.
    ''' </summary>
    Public m_bAlaram As Boolean
    Public m_sPhonenumber As String
    ''' <summary>
    ''' Idle tick counter used only after m_bEnableTimer turns False; Reset sets it back to zero.
    ''' </summary>
    Private m_iSleeptime As Integer
    ''' <summary>
    ''' Lets the long-call alarm be posted at most once until the next Reset.
    ''' </summary>
    Private m_bShowinLongTime As Boolean
    Public m_sRefrence As String
    'to save Info of Known and Announce Call for update in phone book 
    Public iPhoneBookID As Long

    ''' <summary>
    ''' Chooses the Start or Stop caption, and in picOnlinePlay_Click which message is posted when
    ''' there is no ucIconWindows.
    ''' </summary>
    Public m_bOnline As Boolean
    'the contact the archive server found for the call (clsMainManager.FindContact), for Show Item
    Public m_PhoneInfo As clsPhoneInfo

    ''' <summary>
    ''' A new window starts from Reset's state: its timer enabled (m_bEnableTimer), so the manager
    ''' finds it for the rest of the call, and the long-call alarm armed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Reset()
    End Sub

    Private Sub TimerIconWindow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If m_bEnableTimer Then
                m_dStartTime = m_dStartTime.AddSeconds(1)
                ' Formats the elapsed time as hh:mm:ss, e.g. 75 ticks after Reset show 00:01:15.
                lblDuration.Text = (m_dStartTime.Hour.ToString("00") + ":" + m_dStartTime.Minute.ToString("00") + ":" + m_dStartTime.Second.ToString("00"))
                'checks for LongTimeCall
                If m_dStartTime.Minute >= ucIconWindows.m_iLongtimeCall Then
                    ' The alarm is posted only for a hidden window, so a visible one just gets
                    ' m_bAlaram set.
                    If Me.Visible = False And m_bShowinLongTime = True Then
                        Dim myEventmanager As New clsEventManager()
                        myEventmanager.AddMessage(EventType.ShowLongtimeAlarm, "", "", "", "", Me, "", "")
                        m_bShowinLongTime = False
                    End If
                    m_bAlaram = True
                End If
            Else
                ' With the counter starting at 0, three ticks raise it to 3 and the fourth posts
                ' UnregisterMe and stops the timer.
                If m_iSleeptime > 2 Then
                    Dim myEventmanager As New clsEventManager()
                    myEventmanager.AddMessage(EventType.UnregisterMe, "", "", "", "", Me, "", "")
                    Timer1.Enabled = False
                Else
                    m_iSleeptime += 1
                End If
            End If
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "in TimerIconWindow")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the window and posts Hide with its rank; HideMnu_Click does the same steps.
    ''' </summary>
    Private Sub CloseLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClose.Click
        Try
            Me.Hide()
            Me.Visible = False
            If m_bAlaram = True Then
                m_bShowinLongTime = False
            End If
            Dim myEventmanager As New clsEventManager()
            myEventmanager.AddMessage(EventType.Hide, "", m_iRank, "", "", Nothing, "", "")
            m_iRank = -1
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "in CloseLabel")
        End Try
    End Sub

    Private Sub Iconwindow_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Users without online play access get neither the picture button nor its menu item.
            If Not ucIconWindows.m_uc.m_UserInfo.bAccessToOnlinePlay Then
                picOnlinePlay.Visible = False
                StartStopOnlinePlayToolStripMenuItem.Visible = False
            End If
        Catch ex As Exception
            Call ucIconWindows.AddLog(ex.Message, "Iconwindow_Load")
        End Try
    End Sub


    Private Sub HideMnu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideMnu.Click
        Try
            Me.Hide()
            Me.Visible = False
            If m_bAlaram = True Then
                m_bShowinLongTime = False
            End If
            Dim myEventmanager As New clsEventManager()
            myEventmanager.AddMessage(EventType.Hide, "", m_iRank, "", "", Nothing, "", "")
            m_iRank = -1
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "HideMnu_Click")
        End Try
    End Sub

    Private Sub frmIconwindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Stretches the panel from its top to the form's bottom and keeps equal side margins,
            ' e.g. width 300 and left 5 give 290.
            pnl.Height = Me.Height - pnl.Top
            pnl.Width = Me.Width - (2 * ((pnl.Left)))
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "frmIconwindow_Resize")
        End Try
    End Sub

    Private Sub AddToPhoneBookMnu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToPhoneBookMnu.Click
        Try
            ' A lookup runs only when no phone book ID is known yet and a name is shown; the
            ' update is raised either way with whatever ID results.
            If iPhoneBookID <= 0 AndAlso lblName.Text.Length > 0 Then
                ' This query takes its server from lblServer, while
                ' OnlineInfoToolStripMenuItem_Click uses m_sServer.
                Dim sAnswer As String = ucIconWindows.this.UcObneTorClient1.OnlineInfo(lblServer.Text, m_sCardId, m_sChannelid)
                If sAnswer.Length > 0 AndAlso sAnswer <> cNoAnswer Then
                    sAnswer = sAnswer.Replace(vbLf, "")
                    ' Line feeds are removed first so a CR LF pair splits as one break, giving a
                    ' flat list of colon and CR separated fields.
                    Dim ar() As String = sAnswer.Split(New Char() {":"c, ControlChars.Cr})
                    If ar.Length > (8) Then
                        ' Field 3, with its "t" and "p" letters removed, must match the shown
                        ' number, so an answer for another call is ignored.
                        If Trim(lblPhone.Text) = Trim(ar(3).Replace("t", "").Replace("p", "")) Then
                            If Trim(ar(5)) <> "Not Find" AndAlso IsNumeric(Trim(ar(7))) Then
                                ' Field 7 becomes the ID only when field 5 is not "Not Find" and
                                ' field 7 is numeric; otherwise iPhoneBookID keeps its old value.
                                Long.TryParse(ar(7), iPhoneBookID)
                            End If
                        End If
                    End If
                End If
            End If
            ucIconWindows.this.RaiseOnWantUpdateInPhoneBook(iPhoneBookID, m_sServer, m_sCardId, m_sChannelid, m_sPhonenumber)
        Catch ex As Exception
            Call ucIconWindows.AddLog(ex.Message, "AddToPhoneBookMnu_Click")
        End Try
    End Sub

    Private Sub cmsIconWindow_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsIconWindow.Opening
        Try
            ' A phone book ID above zero shows Edit; zero or a negative ID shows Add.
            If iPhoneBookID > 0 Then
                AddToPhoneBookMnu.Text = "&Edit in PhoneBook"
            Else
                AddToPhoneBookMnu.Text = "&Add To PhoneBook"
            End If
            ' The Tag holds the caption; an unset or empty Tag hides the item.
            If AdditionalInfoToolStripMenuItem.Tag IsNot Nothing AndAlso Not AdditionalInfoToolStripMenuItem.Tag = "" Then
                AdditionalInfoToolStripMenuItem.Text = AdditionalInfoToolStripMenuItem.Tag
                AdditionalInfoToolStripMenuItem.Visible = True
            Else
                AdditionalInfoToolStripMenuItem.Visible = False
            End If

            If m_bOnline Then
                StartStopOnlinePlayToolStripMenuItem.Text = "&Stop OnlinePlay"
            Else
                StartStopOnlinePlayToolStripMenuItem.Text = "&Start OnlinePlay"
            End If

        Catch ex As Exception
            Call ucIconWindows.AddLog(ex.Message, "AddToPhoneBookMnu_Click")
        End Try
    End Sub


    Public Function Reset() As Boolean
        Try
            ' Layout is suspended so the many label and visibility changes lay out once at
            ' ResumeLayout.
            Me.SuspendLayout()
            lblPhone.Text = ""
            lblRing.Text = ""
            lblServer.Text = ""
            lblSubscriber.Text = ""
            m_sCardId = ""
            m_sChannelid = ""
            picDiall.Visible = False
            picCID.Visible = True

            m_bAlaram = False
            ' A reset window counts as a live call again, so the duration runs and the unregister
            ' countdown is off.
            m_bEnableTimer = True
            m_bShowinLongTime = True
            ' Nothing gives Date.MinValue, so the duration restarts at 00:00:00.
            m_dStartTime = Nothing
            m_enmCidType = enmCidType.Signalling
            m_enmEndSaveMode = enmSaveMode.UNKNOWN
            m_enmStartSaveMode = enmSaveMode.UNKNOWN
            m_enmType = enmIconType.None
            m_iCartablIndex = -1
            m_iRank = -1
            m_iSleeptime = 0
            m_sChannelName = ""
            m_sPhonenumber = ""

            ' ID, m_sServer, m_sRefrence, m_sSqlChannelName, iPhoneBookID, m_PhoneInfo, m_bOnline
            ' and lblName are not changed here and carry over to the next call.
            Me.Location = New Point(1000, 1000)
            Me.pnl.BackColor = Color.FromArgb(170, 213, 255)

            Me.ResumeLayout(False)

        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "Reset")
        End Try
    End Function

    Private Sub StartStopOnlinePlayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartStopOnlinePlayToolStripMenuItem.Click
        ' Both captions lead to the same handler, which decides start or stop itself from
        ' m_bOnline or the button border, not from this text; a caption with neither word does
        ' nothing.
        If StartStopOnlinePlayToolStripMenuItem.Text.Contains("Start") Then
            picOnlinePlay_Click(Me, Nothing)
        ElseIf StartStopOnlinePlayToolStripMenuItem.Text.Contains("Stop") Then
            picOnlinePlay_Click(Me, Nothing)
        End If
    End Sub

    Private Sub OnlineInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineInfoToolStripMenuItem.Click
        Try
            Dim sAnswer As String = ucIconWindows.this.UcObneTorClient1.OnlineInfo(m_sServer, m_sCardId, m_sChannelid)
            ' The raw server answer is shown unparsed, in the same form AddToPhoneBookMnu_Click
            ' splits into fields.
            MsgBox(sAnswer, MsgBoxStyle.Information)
        Catch ex As Exception
            Call ucIconWindows.AddLog(ex.Message, "OnlineInfoToolStripMenuItem_Click")
        End Try
    End Sub

    Private Sub AddToCartablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToCartablesToolStripMenuItem.Click
        ' CInt throws on non-integer card or channel text, and no Try here catches it.
        ucIconWindows.this.RaiseOnWantAddToCartable(m_sServer, m_sRefrence, CInt(m_sCardId), CInt(m_sChannelid))
    End Sub

    Private Sub CancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click
        cmsIconWindow.Close()
    End Sub

    ''' <summary>
    ''' Show Item: the found contact's address, note, quarantine or creator in the info line.
    ''' </summary>
    Private Sub ShowItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressToolStripMenuItem.Click, NoteToolStripMenuItem.Click, QurantineToolStripMenuItem.Click, CreatorToolStripMenuItem.Click
        Try
            If m_PhoneInfo Is Nothing Then
                ' Without a found contact every Show Item choice clears the info line.
                lblInfo.Text = ""
            ElseIf sender Is AddressToolStripMenuItem Then
                lblInfo.Text = m_PhoneInfo.sAddress
            ElseIf sender Is NoteToolStripMenuItem Then
                lblInfo.Text = m_PhoneInfo.sNotes
            ElseIf sender Is QurantineToolStripMenuItem Then
                ' Quarantine shows who set it, then a start and end time on the next line.
                lblInfo.Text = "قرنطینه توسط: " & m_PhoneInfo.sQuratin & vbLf & vbCr & "از " & m_PhoneInfo.sQStartTime & " تا " & m_PhoneInfo.sQEndTime
            ElseIf sender Is CreatorToolStripMenuItem Then
                ' Creator shows who made the contact, then its date on the next line.
                lblInfo.Text = "ایجاد شده توسط: " & m_PhoneInfo.sCauser & vbLf & vbCr & m_PhoneInfo.sDate
            End If
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message, "ShowItemToolStripMenuItem_Click")
        End Try
    End Sub

    Private Sub picOnlinePlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picOnlinePlay.Click
        ' No border means start (-1, True); any border means stop (1, False). m_sCardId and
        ' m_sChannelid must hold integer text for CInt. Without a ucIconWindows the main client's
        ' pop-up manager owns this window: it plays the channel (the window as Obj) or stops it.
        If ucIconWindows.this Is Nothing Then
            Call New clsEventManager().AddMessage(If(m_bOnline, EventType.EventStopOnlinePlay, EventType.EventStartOnlinePlay), m_sServer, m_sCardId, m_sChannelid, "", If(m_bOnline, Nothing, Me))
        ElseIf picOnlinePlay.BorderStyle = BorderStyle.None Then
            ucIconWindows.this.RaiseOnWantOnlinePlay(m_sServer, CInt(m_sCardId), CInt(m_sChannelid), -1, True)
        Else
            ucIconWindows.this.RaiseOnWantOnlinePlay(m_sServer, CInt(m_sCardId), CInt(m_sChannelid), 1, False)
        End If
    End Sub

End Class
