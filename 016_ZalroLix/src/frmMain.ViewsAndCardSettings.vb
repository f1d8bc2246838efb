' Reads and changes the state of the selected channel (selchannel) and the active card
' (_ActiveCard) on a recorder server. Status text from UcObneTorClient1 (OnlineInfo, CardInfo) is
' split into CR-separated lines, and each "key:value" line is read by its fixed position; the
' values go into channel state and form controls. Commands go back through SendCommand as
' "server:command(args)!" strings. The signal and DC view buttons use their own back colour as an
' on/off flag and register channel clients in shared lists on frmMain.this. Card-wide checkbox and
' file-type changes are written to Recorder.m_db first and copied to each channel's info only when
' the database call returns an empty message.
Imports System.Data.SqlClient
Imports NorvivexOnlinePlayer
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Asks the server for selchannel's online info and parses it only when the reply contains
    ''' "HookState". Each field is read from a fixed line index, so the reply must keep that layout.
    ''' Each field has its own Try, so a missing or malformed line skips only that field. The outer
    ''' Try swallows a failed request.
    ''' </summary>
    Public Sub RefreshOnlineInfo()

        Try
            Dim strState As String = frmMain.this.UcObneTorClient1.OnlineInfo(selchannel.Card.Recorder.txtServerName.Text, CStr(selchannel.Card.Cardnum), CStr(selchannel.info.ChannelNum))
            Dim strLines() As String
            Dim strLineParts() As String

            If strState.Contains("HookState") Then

                ' LF is removed before splitting on CR, so CRLF endings give clean lines. In each
                ' line, part 1 is the text after the first colon; for example "X:1" gives
                ' {"X","1"}.
                strState = strState.Replace(vbLf, "")
                strLines = strState.Split(Chr(13))
                strLineParts = strLines(1).Split(":")
                Try

                    If CInt(strLineParts(1)) = 0 Then
                        selchannel.Card.RefreshState(selchannel.info.ChannelNum, ObneTorClient.EventType.re, "")
                        selchannel.binsave = False
                    Else
                        selchannel.Card.RefreshState(selchannel.info.ChannelNum, ObneTorClient.EventType.rs, "")
                        selchannel.binsave = True
                    End If
                Catch ex As Exception

                End Try
                Try
                    strLineParts = strLines(2).Split(":")
                    Dim HookState As enmHookState = CInt(strLineParts(1))
                    Select Case HookState

                        Case enmHookState.enmHookState_Hookoff
                            selchannel.Card.RefreshState(selchannel.info.ChannelNum, ObneTorClient.EventType.hf, "")

                        Case enmHookState.enmHookState_Hookon
                            selchannel.Card.RefreshState(selchannel.info.ChannelNum, ObneTorClient.EventType.hn, "")

                        Case enmHookState.enmHookState_SpecialDialing
                            selchannel.Card.RefreshState(selchannel.info.ChannelNum, ObneTorClient.EventType.specialdial, "")

                    End Select
                Catch ex As Exception

                End Try
                Try
                    strLineParts = strLines(6).Split(":")
                    selchannel.Port16 = CInt(strLineParts(1).Split(",")(0))

                Catch ex As Exception

                End Try
                Try
                    strLineParts = strLines(7).Split(":")
                    selchannel.Port = CInt(strLineParts(1))

                Catch ex As Exception

                End Try
                Try
                    strLineParts = strLines(11).Split(":")
                    If CInt(strLineParts(1)) = 0 Then
                        Me.chkchCheckDisConnected.Checked = False
                    Else
                        Me.chkchCheckDisConnected.Checked = True
                    End If
                    Me.chkchCheckDisConnected.ForeColor = Color.Firebrick
                Catch ex As Exception

                End Try
                Try
                    strLineParts = strLines(8).Split(":")
                    ' Spaces, LF and CR are stripped and the text is uppercased, so " hox"
                    ' followed by CR matches "HOX". The four names map to combo indices 0 to 3,
                    ' the same order cmbSaveMode_SelectedIndexChanged uses. An unknown name leaves
                    ' the selection unchanged.
                    Dim SaveMode = strLineParts(1).Replace(" ", "").Replace(vbLf, "").Replace(Chr(13), "").ToUpper()
                    Select Case SaveMode
                        Case "DEFHOX"
                            Me.cmbchsavetype.SelectedIndex = 0

                        Case "HOOK"
                            Me.cmbchsavetype.SelectedIndex = 1

                        Case "HOX"
                            Me.cmbchsavetype.SelectedIndex = 2

                        Case "NONE"
                            Me.cmbchsavetype.SelectedIndex = 3
                    End Select
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
        End Try



    End Sub

    ''' <summary>
    ''' Toggles recording for the selected channel. If its State text, uppercased, contains "RECORD"
    ''' it sends stopsave, otherwise startsave; for server "srv", card 2 and channel 5 that is
    ''' "srv:stopsave(2,5)!". Send errors are ignored.
    ''' </summary>
    Private Sub picStartSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStartSave.Click
        Try
            If selchannel.State.ToString().ToUpper.Contains("RECORD") Then
                frmMain.this.UcObneTorClient1.SendCommand(selchannel.Card.Recorder.txtServerName.Text & ":stopsave(" & selchannel.Card.Cardnum.ToString & "," & selchannel.info.ChannelNum.ToString & ")!")

            Else
                frmMain.this.UcObneTorClient1.SendCommand(selchannel.Card.Recorder.txtServerName.Text & ":startsave(" & selchannel.Card.Cardnum.ToString & "," & selchannel.info.ChannelNum.ToString & ")!")
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The button's back colour is the on/off flag: matching btnCommentSave's colour means off. A
    ''' click while on hides the channel's signal. Otherwise it creates a channel client if needed,
    ''' registers it and shows SignalForm. btnShowDC_Click also calls this with a Nothing sender.
    ''' </summary>
    Public Sub btnShowSignal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowSignal.Click

        Dim strChname As String
        If btnShowSignal.BackColor.ToString <> btnCommentSave.BackColor.ToString Then

            ' When the button shows on but no client exists, only the colour is reset.
            If selchannel.ChannelClient Is Nothing Then
                btnShowSignal.BackColor = btnCommentSave.BackColor
                Exit Sub
            End If
            Try

                selchannel.ChannelClient(Not selchannel.IsChannel16, 0) = False
                selchannel.ChannelClient.m_bShow = False

                If frmMain.this.SignalForm.m_Purechannels.Contains(selchannel.Port.ToString) Then
                    frmMain.this.SignalForm.m_Purechannels.Remove(selchannel.ChannelClient)
                End If
                btnShowSignal.BackColor = btnCommentSave.BackColor

                If frmMain.this.chShowSignalingmgr.Contains(selchannel) Then
                    frmMain.this.chShowSignalingmgr.Remove(selchannel)
                End If
                ' SignalForm is closed only once no channels remain in its list and it is visible.
                If frmMain.this.SignalForm.m_Purechannels.Count = 0 AndAlso frmMain.this.SignalForm.Visible Then
                    frmMain.this.SignalForm.Close()
                End If
            Catch ex As Exception

            End Try
            Exit Sub

        End If
        ' Records whether the client is built here, so only a new client takes a colour from
        ' LastColors; an existing client keeps its colour.
        Dim boolnewchannelclient As Boolean = False
        If selchannel.ChannelClient Is Nothing Then
            Dim nChannel As Integer = 0


            ' The channel number comes from info when present, otherwise from the card's
            ' ActivechannelsCount. The name comes from the label unless info supplies one.
            If selchannel.info IsNot Nothing Then
                nChannel = selchannel.info.ChannelNum
            Else
                nChannel = selchannel.Card.ActivechannelsCount
            End If
            strChname = selchannel.lblChannelName.Text

            If selchannel.info IsNot Nothing Then
                strChname = selchannel.info.Name
            End If
            selchannel.ChannelClient = New clsChannelClient(selchannel.Port, Nothing, selchannel.Card.Recorder.txtServerName.Text, selchannel.IsChannel16, selchannel.Card.Cardnum.ToString, strChname, nChannel)
            boolnewchannelclient = True
        End If

        selchannel.ChannelClient.m_nType = 0
        selchannel.ChannelClient(Not selchannel.IsChannel16 And Not selchannel.IsChannelZero, 0) = False
        selchannel.ChannelClient(Not selchannel.IsChannel16 And Not selchannel.IsChannelZero, 0) = True

        ' Once m_bShow is True it stays True, and any real click (sender not Nothing) sets it. A
        ' call from btnShowDC_Click with Nothing leaves a hidden client hidden, so the colour
        ' change and SignalForm.Show below are skipped.
        selchannel.ChannelClient.m_bShow = If(selchannel.ChannelClient.m_bShow = True OrElse sender IsNot Nothing, True, False)

        ' The Contains guard keeps each channel in chShowSignalingmgr only once, even across
        ' repeated clicks.
        If Not frmMain.this.chShowSignalingmgr.Contains(selchannel) Then
            frmMain.this.chShowSignalingmgr.Add(selchannel)
        End If

        If boolnewchannelclient Then selchannel.ChannelClient.m_color = frmMain.this.LastColors.Color

        If Not frmMain.this.SignalForm.m_Purechannels.Contains(selchannel.Port.ToString) Then
            frmMain.this.SignalForm.m_Purechannels.Add(selchannel.ChannelClient)
        End If

        Try
            If selchannel.ChannelClient.m_bShow = True Then
                btnShowSignal.BackColor = selchannel.ChannelClient.m_color
            End If
        Catch ex As Exception

        End Try
        Try
            If selchannel.ChannelClient.m_bShow = True Then

                frmMain.this.SignalForm.Show()

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same colour toggle as the signal button. Turning off clears m_bShowDC on the card's
    ''' Channel16_0 client, and removes the selected client from DCForm's lists and from the
    ''' Channel16_0 client's m_pureChannels. It then removes the channel from chShowDCmgr and closes
    ''' DCForm when its pure list is empty. Each group has its own Try, so one failure does not stop
    ''' the rest.
    ''' </summary>
    Private Sub btnShowDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDC.Click
        If btnShowDC.BackColor.ToString <> btnCommentSave.BackColor.ToString Then
            Try
                ' When Channel16_0 is Nothing, this Exit Sub leaves the method, so the button
                ' colour is not reset and chShowDCmgr is untouched.
                If selchannel.Card.Channel16_0 Is Nothing Then Exit Sub


                selchannel.Card.Channel16_0.ChannelClient.m_bShowDC = False

                If frmMain.this.DCForm.m_Purechannels.Contains(selchannel.ChannelClient) Then
                    frmMain.this.DCForm.m_Purechannels.Remove(selchannel.ChannelClient)
                End If

                If frmMain.this.DCForm.m_Ch16channels.Contains(CStr(selchannel.Card.Channel16_0.Port)) Then
                    frmMain.this.DCForm.m_Ch16channels.Remove(selchannel.Card.Channel16_0.ChannelClient)
                End If

                If selchannel.Card.Channel16_0.ChannelClient.m_pureChannels.Contains(selchannel.ChannelClient.port.ToString) Then
                    selchannel.Card.Channel16_0.ChannelClient.m_pureChannels.Remove(selchannel.ChannelClient)
                End If
            Catch ex As Exception


            End Try
            Try
                If frmMain.this.chShowDCmgr.Contains(selchannel) Then
                    frmMain.this.chShowDCmgr.Remove(selchannel)
                End If
            Catch ex As Exception

            End Try
            Try

                btnShowDC.BackColor = btnCommentSave.BackColor
                If frmMain.this.DCForm.m_Purechannels.Count = 0 Then

                    frmMain.this.DCForm.Close()
                End If

            Catch ex As Exception

            End Try
            Exit Sub
        End If

        Try
            ' Turning on stores InitShowDC's result as the card's Channel16_0. It then calls
            ' btnShowSignal_Click(Nothing, Nothing) so selchannel has a ChannelClient before the
            ' list additions below dereference it; that order matters.
            Dim ch16 = selchannel.Card.InitShowDC

            selchannel.Card.Channel16_0 = ch16
            ch16.ChannelClient.m_bShowDC = True

            btnShowSignal_Click(Nothing, Nothing)



            If Not frmMain.this.DCForm.m_Purechannels.Contains(selchannel.ChannelClient) Then
                frmMain.this.DCForm.m_Purechannels.Add(selchannel.ChannelClient)
            End If

            If Not frmMain.this.DCForm.m_Ch16channels.Contains(CStr(ch16.Port)) Then
                frmMain.this.DCForm.m_Ch16channels.Add(ch16.ChannelClient)
            End If

            ' The Channel16 client keeps its own list of pure channel clients, which the off
            ' branch later removes from.
            If Not ch16.ChannelClient.m_pureChannels.Contains(selchannel.ChannelClient.port.ToString) Then
                ch16.ChannelClient.m_pureChannels.Add(selchannel.ChannelClient)
            End If

        Catch ex As Exception

        End Try
        Try
            ' Copies hooklevel to the client and gives the button the client's colour, so the
            ' button matches the channel's trace.
            selchannel.ChannelClient.m_nHookLevel = selchannel.hooklevel

            btnShowDC.BackColor = selchannel.ChannelClient.m_color

        Catch ex As Exception

        End Try

        Try
            If Not frmMain.this.chShowDCmgr.Contains(selchannel) Then
                frmMain.this.chShowDCmgr.Add(selchannel)
            End If
        Catch ex As Exception

        End Try


        ' DCForm is shown even when earlier steps failed inside their Try blocks.
        frmMain.this.DCForm.Show()
    End Sub

    ''' <summary>
    ''' VOX settings for the selected channel are handled entirely by AdvanceVoxSetting.
    ''' </summary>
    Private Sub btnVoxSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVoxSetting.Click
        frmMain.this.AdvanceVoxSetting(selchannel)
    End Sub


    ''' <summary>
    ''' A new settings form is made on each click. The recorder name is set before btnRefresh_Click
    ''' so the refresh uses it.
    ''' </summary>
    Private Sub btnRecSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecSetting.Click
        Try
            Dim f As New frmRecorderSetting
            f.m_sRecorderName = txtrecname.Text
            f.btnRefresh_Click(Me, Nothing)
            f.Show()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnViewHDLC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewHDLC.Click
        Try

            Dim cardinfo = frmMain.this.UcObneTorClient1.CardInfo(_ActiveCard.Recorder.txtServerName.Text, _ActiveCard.Cardnum.ToString)

            Dim arLines As String() = cardinfo.Split(Chr(13))
            Dim arHDLCPort As String() = arLines(25).Split(":")
            frmMain.this.ViewHDLCForm.InitHDLC(CInt(arHDLCPort(1)), _ActiveCard.Recorder.txtServerName.Text)
            frmMain.this.ViewHDLCForm.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a new frmCardInfo when the field is empty or the form was disposed, so Show still
    ''' works after the user closes the window.
    ''' </summary>
    Public Property CardInfoForm As frmCardInfo

        Get
            If _cardinfo Is Nothing OrElse _cardinfo.IsDisposed Then
                _cardinfo = New frmCardInfo
            End If
            Return _cardinfo
        End Get
        Set(ByVal value As frmCardInfo)
            _cardinfo = value
        End Set
    End Property

    Private Sub btnCardInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCardInfo.Click
        Try

            ' The card number is the label text with "CARD" removed after uppercasing; for example
            ' "Card3" becomes "3".
            Dim cardinfo As String = frmMain.this.UcObneTorClient1.CardInfo(_ActiveCard.Recorder.txtServerName.Text, _ActiveCard.lblCardNum.Text.ToUpper.Replace("CARD", ""))
            Dim arLines As String() = cardinfo.Replace(vbLf, "").Split(Chr(13))
            Dim features As String = ""
            ' Indices up to 25 are read below. A reply of 6 to 25 lines raises an index error
            ' inside the Try, and nothing is shown.
            If arLines.Length > 5 Then

                Dim arFeatures As String() = arLines(12).Replace("feature: ", "").Split("|")
                For i = 0 To arFeatures.Length - 1
                    If arFeatures(i).Length > 2 Then
                        If features.Length > 1 Then
                            features = features & vbNewLine
                        End If
                        features = features & arFeatures(i)
                    End If
                Next
                arLines(1) = arLines(1).Replace("Jumber ID:", "")
                arLines(2) = arLines(2).Replace("Model: ", "")
                arLines(3) = arLines(3).Replace("CardSignallingType: ", "")
                arLines(4) = arLines(4).Replace("SampleCoding: ", "")
                arLines(5) = arLines(5).Replace("CardDspType: ", "")
                arLines(6) = arLines(6).Replace("Usb Index: ", "")
                arLines(7) = arLines(7).Replace("AvailableIoModes: ", "")
                arLines(8) = arLines(8).Replace("DataChannel Count: ", "")
                arLines(9) = arLines(9).Replace("E1 Chip Type 0: ", "")
                arLines(10) = arLines(10).Replace("E1 Chip Type 1: ", "")
                arLines(19) = arLines(19).Replace("Channel Special0: ", "")
                arLines(20) = arLines(20).Replace("Channel Special16 Count: ", "")
                arLines(25) = arLines(25).Replace("HDLC Port: ", "")

                CardInfoForm.Init(arLines(1), arLines(2), arLines(3), arLines(4), arLines(5), arLines(6), arLines(7), arLines(8), arLines(9), arLines(10), features, arLines(16), arLines(19), arLines(20), arLines(25))
                CardInfoForm.Show()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub chkCardAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCardAdd.Click

        Try

            ' Sends 1 when checked and 0 when not; for example "srv:ADDSTATE(2,1)!".
            frmMain.this.UcObneTorClient1.SendCommand(_ActiveCard.Recorder.txtServerName.Text & ":ADDSTATE(" & _ActiveCard.Cardnum.ToString & "," & IIf(chkCardAdd.Checked, "1", "0") & ")!")
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' _EditCards suppresses the send while the combo is filled by code. An index outside 0 to 3,
    ''' such as -1, keeps the DEFHOX default. The command applies to all channels of the card, with
    ''' a fixed 0 second argument.
    ''' </summary>
    Private Sub cmbSaveMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSaveMode.SelectedIndexChanged
        If _EditCards = True Then
            Exit Sub
        End If

        Dim sSaveMode = "DEFHOX"
        Select Case cmbSaveMode.SelectedIndex
            Case 0
                sSaveMode = "DEFHOX"
            Case 1
                sSaveMode = "HOOK"
            Case 2
                sSaveMode = "HOX"
            Case 3
                sSaveMode = "NONE"
        End Select
        cmbSaveMode.Focus()
        frmMain.this.UcObneTorClient1.SendCommand(_ActiveCard.Recorder.txtServerName.Text & ":ALLCHANNELSSAVEMODE(" & _ActiveCard.Cardnum.ToString & ",0," & sSaveMode & ")!")


    End Sub


    ''' <summary>
    ''' One Click handler serves five checkboxes, and the sender's name picks the database field.
    ''' _EditCards and _inEdit block writes while controls are being loaded.
    ''' </summary>
    Private Sub chkFaxDetect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFaxDetect.Click, chkMDC.Click, chkFaxDecode.Click, chkSlienceDetection.Click, chkDeleteStar.Click
        If _EditCards = True Then Exit Sub
        If _inEdit Then Exit Sub

        Try
            Dim fieldname As String = ""


            Select Case CType(sender, Control).Name
                Case chkMDC.Name
                    fieldname = "MdcDetection"
                Case chkDeleteStar.Name
                    fieldname = "DeleteStars"
                Case chkFaxDecode.Name
                    fieldname = "FaxDecoding"
                Case chkFaxDetect.Name
                    fieldname = "FaxDetection"
                Case chkSlienceDetection.Name
                    fieldname = "SilenceDetection"
            End Select
            ' The database is updated first, and an empty result means success. Only then does
            ' each channel that has info take 1 or 0 in the matching field; channels without info
            ' are skipped.
            Dim res = Recorder.m_db.UpdateCardCheckBoxes(_ActiveCard.CardId, fieldname, CType(sender, CheckBox).Checked)

            Dim bChecked As Boolean = CType(sender, CheckBox).Checked
            If res.Length = 0 Then
                Select Case CType(sender, Control).Name
                    Case chkMDC.Name

                        For i = 0 To _ActiveCard.arChannels.Count - 1
                            If _ActiveCard.arChannels(i).info Is Nothing = False Then
                                _ActiveCard.arChannels(i).info.MdcDetection = IIf(bChecked, 1, 0)
                            End If
                        Next

                    Case chkDeleteStar.Name

                        For i = 0 To _ActiveCard.arChannels.Count - 1
                            If _ActiveCard.arChannels(i).info Is Nothing = False Then
                                _ActiveCard.arChannels(i).info.DeleteStars = IIf(bChecked, 1, 0)
                            End If

                        Next
                    Case chkFaxDecode.Name

                        For i = 0 To _ActiveCard.arChannels.Count - 1

                            If _ActiveCard.arChannels(i).info Is Nothing = False Then
                                _ActiveCard.arChannels(i).info.FaxDecoding = IIf(bChecked, 1, 0)
                            End If
                        Next
                    Case chkFaxDetect.Name

                        For i = 0 To _ActiveCard.arChannels.Count - 1
                            If _ActiveCard.arChannels(i).info Is Nothing = False Then
                                _ActiveCard.arChannels(i).info.FaxDetection = IIf(bChecked, 1, 0)
                            End If
                        Next
                    Case chkSlienceDetection.Name

                        For i = 0 To _ActiveCard.arChannels.Count - 1
                            If _ActiveCard.arChannels(i).info Is Nothing = False Then
                                _ActiveCard.arChannels(i).info.SilenceDetection = IIf(bChecked, 1, 0)
                            End If
                        Next
                End Select
                ' A service restart is flagged only after the database and in-memory values both
                ' change.
                frmMain.this.RestartServiceNeed(True)
            Else
                ' A non-empty result is shown as is, and channel info keeps its old values.
                MsgBox(res)

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Index 0, 1 or 2 selects Wave8, Wave24 or Mp3; any other index keeps Wave8. The database is
    ''' updated first, and channel infos change only when it returns an empty message.
    ''' </summary>
    Private Sub cmbFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFileType.SelectedIndexChanged
        If _EditCards = True Then Exit Sub
        If _inEdit Then Exit Sub

        Try
            Dim type = enmFileSaveType.Wave8
            Dim typename = ""
            Select Case cmbFileType.SelectedIndex
                Case 0
                    type = enmFileSaveType.Wave8
                    typename = "Wave8"
                Case 1
                    type = enmFileSaveType.Wave24
                    typename = "Wave24"
                Case 2
                    type = enmFileSaveType.Mp3
                    typename = "Mp3"
            End Select
            Dim res = Recorder.m_db.ChangeCardFileSaveType(_ActiveCard.CardId, type)

            If res.Length = 0 Then

                For i = 0 To _ActiveCard.arChannels.Count - 1
                    If _ActiveCard.arChannels(i).info Is Nothing = False Then
                        _ActiveCard.arChannels(i).info.OutputFileType = type
                    End If

                Next
            Else
                MsgBox(res)

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
