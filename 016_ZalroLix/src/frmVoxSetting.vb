''' <summary>
''' Lets the user view and change the voice-activation (VOX) settings of one recorder card channel.
''' Init stores the recorder, card and channel and reads the current values from frmMain's client
''' with OnlineInfo. Those values fill linked controls: each track bar shows a percent and each
''' numeric box holds the raw value, and each keeps the other in step through GetVoxPercent and
''' SetVoxPercent. While chkStart is checked, a BackgroundWorker polls live values into two
''' plotters. Apply sends the new settings back and closes the form when the reply reports success.
''' </summary>
Public Class frmVoxSetting

    ''' <summary>
    ''' Together with m_sCard and m_sChannel, names the channel for every client call; these stay
    ''' empty until Init sets them.
    ''' </summary>
    Private m_sRecorder As String = ""
    Private m_sCard As String = ""
    Private m_sChannel As String = ""


    Public Sub ChangeUI()
        ' Called from Load, so these captions replace the designer text each time the form loads.
        Me.lblcSlienceTimeOut.Text = "زمان سکوت قبل از قطع:"
        Me.btnGetSample.Text = "ارزیابی محیط"
        Me.btnApply.Text = "اعمال"
        Me.lblcVoiceRange.Text = "محدوده صدا:"
    End Sub

    Private Sub frmVoxSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the polling loop in bw_DoWork, which checks CancellationPending at the top of each
        ' pass.
        Me.bw.CancelAsync()
    End Sub

    Private Sub frmVoxSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeUI()
    End Sub

    ''' <summary>
    ''' Maps a raw value to a percent where higher means more sensitive: 160 gives 100 - 1.52 =
    ''' 98.48, which CInt rounds to 98. Any value under 50 counts as 100%, and 10500 gives 0.
    ''' </summary>
    Public Function GetVoxPercent(ByVal nVariance As Integer) As Integer
        If nVariance < 50 Then Return 100
        Return CInt(100 - (nVariance / 105))
    End Function

    ''' <summary>
    ''' Inverse of GetVoxPercent: 98% gives (100 - 98) * 105 = 210, and GetVoxPercent(210) gives 98
    ''' again. 100% would give 0, so it is raised to 1 and gives 105.
    ''' </summary>
    Public Function SetVoxPercent(ByVal nVariance As Integer) As Integer
        nVariance = 100 - nVariance
        If nVariance = 0 Then nVariance = 1
        Return nVariance * 105
    End Function

    Public Sub Init(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String)
        Me.Text = "Vox Setting on " & sRecorder & ":Card" & sCard & ",Channel" & sChannel
        m_sRecorder = sRecorder
        m_sCard = sCard
        m_sChannel = sChannel
        ' Runs the sample read at once; the form only becomes visible if that read parses, because
        ' Me.Show is its last step.
        Me.btnGetSample_Click(Nothing, Nothing)
    End Sub

    Private Sub btnGetSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSample.Click
        Try
            Dim sOnInfo As String
            Dim sArrOnInfo() As String
            Dim sArrSensOnInfo() As String
            Dim sArrSlienceTimeOut() As String
            Dim nVoxSens As Integer
            Dim nSlienceTimeOut As Integer
            Dim nAverage As Integer
            Dim nSens As Integer

            Dim sReply As String = frmMain.this.UcObneTorClient1.OnlineInfo(m_sRecorder, m_sCard, m_sChannel)
            sOnInfo = sReply.Replace(vbLf, "")
            sArrOnInfo = sOnInfo.Split(vbCr)
            sArrSensOnInfo = sArrOnInfo(9).Split(":")
            sArrSlienceTimeOut = sArrOnInfo(10).Split(":")
            sArrOnInfo = sArrOnInfo(13).Split(":")


            sArrOnInfo = sArrOnInfo(1).Split(",")
            nVoxSens = CInt(sArrSensOnInfo(1).Split(",")(0))
            nSens = GetVoxPercent(nVoxSens)
            nSlienceTimeOut = CInt(sArrSlienceTimeOut(1))
            nAverage = CInt(sArrSensOnInfo(1).Split(",")(1))

            ' Setting a numeric box fires its ValueChanged handler, which moves the matching
            ' marker label. Any value out of a control's range throws and ends this method before
            ' Me.Show.
            tbSesitivity.Value = nSens
            nudSlienceTimeOut.Value = nSlienceTimeOut
            nudVariance.Value = nVoxSens
            nudAverage.Value = nAverage
            lblVarPercent.Text = nSens.ToString() & "%"
            lbldAverage.Text = sArrOnInfo(1)
            lbldVar.Text = sArrOnInfo(0)
            Me.Show()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tbSesitivity_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSesitivity.Scroll
        lblVarPercent.Text = tbSesitivity.Value.ToString & "%"
        nudVariance.Value = SetVoxPercent(tbSesitivity.Value)
    End Sub

    Private Sub nudVariance_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudVariance.ValueChanged
        Try
            Dim nPercent As Integer = GetVoxPercent(Convert.ToInt32(nudVariance.Value))
            If tbSesitivity.Value <> nPercent Then
                If nPercent <= tbSesitivity.Maximum Then
                    tbSesitivity.Value = nPercent
                Else
                    tbSesitivity.Value = tbSesitivity.Maximum
                End If
            End If
            lblVarPercent.Text = tbSesitivity.Value.ToString & "%"

            ' Raw values are scaled against a full range of 30000: a value of 3000 on a plotter
            ' 150 pixels tall puts the marker 15 pixels above the bottom.
            Dim nPos As Single = Convert.ToSingle((nudVariance.Value * PlotterVar.Height) / 30000)
            If lblVar.Top <> (PlotterVar.Bottom - nPos) Then
                lblVar.Top = CInt(PlotterVar.Bottom - nPos)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub nudAverage_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAverage.ValueChanged
        Try
            Dim nPercent As Integer = GetVoxPercent(Convert.ToInt32(nudAverage.Value))
            If tbAvg.Value <> nPercent Then
                If nPercent <= tbAvg.Maximum Then
                    tbAvg.Value = nPercent
                Else
                    tbAvg.Value = tbAvg.Maximum
                End If
            End If
            lblAvgPercent.Text = tbAvg.Value.ToString & "%"

            Dim nPos As Single = Convert.ToSingle((nudAverage.Value * PlotterAvg.Height) / 30000)
            If lblAvg.Top <> (PlotterAvg.Bottom - nPos) Then
                lblAvg.Top = CInt(PlotterAvg.Bottom - nPos)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Me.Cursor = Cursors.WaitCursor
        ' sReply keeps this initial value, so the close below depends only on the silence-timeout
        ' reply.
        Dim sReply As String = "SUCCESS"
        Dim sTimeOutReply As String = ""
        Try
            frmMain.this.UcObneTorClient1.SetVoxSensitivity(m_sRecorder, m_sCard, m_sChannel, nudVariance.Value.ToString, nudAverage.Value.ToString)
            sTimeOutReply = frmMain.this.UcObneTorClient1.SetSlienceTimeOut(m_sRecorder, m_sCard, m_sChannel, CStr(nudSlienceTimeOut.Value))
        Catch ex As Exception
            ' After an error, sTimeOutReply stays empty, so the form stays open for another try.
            MessageBox.Show(ex.Message)
        End Try
        Me.Cursor = Cursors.Default
        Try
            ' The check ignores case, so a reply of "Success" also closes the form.
            If (sTimeOutReply.ToUpper.Contains("SUCCESS") AndAlso sReply.ToUpper.Contains("SUCCESS")) Then

                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' Polls every 300 ms until cancelled. Errors are swallowed, so a failed read only skips
        ' that one pass.
        While True
            Try
                If bw.CancellationPending Then Return
                Dim sOnInfo As String = frmMain.this.UcObneTorClient1.OnlineInfo(m_sRecorder, m_sCard, m_sChannel)
                sOnInfo = sOnInfo.Replace(vbLf, "")
                Dim sArrOnInfo() As String = sOnInfo.Split(vbCr)
                If sArrOnInfo.Length > 14 Then
                    sArrOnInfo = sArrOnInfo(13).Split(":")(1).Replace(" ", "").Split(",")
                End If
                e.Result = sArrOnInfo

                bw.ReportProgress(0, sArrOnInfo)
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(300)
        End While
    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        Try
            Dim Variance As Single = CSng(e.UserState(0))
            Dim Average As Single = CSng(e.UserState(1))
            lbldAverage.Text = Average.ToString
            lbldVar.Text = Variance.ToString
            ' Turns raw values into a percent of 30000 for the plotters: 3000 becomes 10.
            Variance = ((Variance * 100) / 30000)
            Average = ((Average * 100) / 30000)

            PlotterAvg.Add(Average)
            PlotterVar.Add(Variance)
            ' Keeps the marker label as wide as its plotter and aligned with it.
            If lblVar.Width <> PlotterVar.Width Then
                lblVar.Width = PlotterVar.Width
                lblVar.Left = PlotterVar.Left
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStart.CheckedChanged
        If chkStart.Checked Then
            ' If the box is checked again while a cancel is still pending, IsBusy blocks this
            ' start; RunWorkerCompleted then restarts the worker.
            If Not bw.IsBusy Then bw.RunWorkerAsync()
        Else
            bw.CancelAsync()
        End If
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' The restart happens only while the form is alive and chkStart is still checked.
        If Not Me.IsDisposed AndAlso chkStart.Checked AndAlso Not bw.IsBusy Then bw.RunWorkerAsync()
    End Sub

    Private Sub tbAvg_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAvg.Scroll
        lblAvgPercent.Text = tbAvg.Value.ToString & "%"
        nudAverage.Value = SetVoxPercent(tbAvg.Value)
    End Sub

    Private Sub chkVar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVar.CheckedChanged
        Try
            nudVariance.Enabled = chkVar.Checked
            lblcVoiceRange.Enabled = chkVar.Checked
            lblVarPercent.Enabled = chkVar.Checked
            tbSesitivity.Enabled = chkVar.Checked
            If Not chkVar.Checked Then
                ' Keeps the user's value in Tag before forcing 100, so checking the box again can
                ' restore it. GetVoxPercent(100) shows as 99%.
                nudVariance.Tag = nudVariance.Value
                nudVariance.Value = 100
            Else
                If Not nudVariance.Tag Is Nothing Then
                    Try
                        nudVariance.Value = CDec(nudVariance.Tag)
                    Catch ex As Exception
                        ' 160 (shown as 98%) is the fallback when the saved Tag is missing or
                        ' cannot be converted.
                        nudVariance.Value = 160
                    End Try
                Else
                    nudVariance.Value = 160
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkAvg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAvg.CheckedChanged
        Try
            nudAverage.Enabled = chkAvg.Checked
            lblcVoiceAverage.Enabled = chkAvg.Checked
            lblAvgPercent.Enabled = chkAvg.Checked
            tbAvg.Enabled = chkAvg.Checked
            If Not chkAvg.Checked Then
                ' Works the same way as chkVar: the average is kept in Tag and forced to 100 while
                ' disabled.
                nudAverage.Tag = nudAverage.Value
                nudAverage.Value = 100
            Else
                If Not nudAverage.Tag Is Nothing Then
                    Try
                        nudAverage.Value = CDec(nudAverage.Tag)
                    Catch ex As Exception
                        nudAverage.Value = 160
                    End Try
                Else
                    nudAverage.Value = 160
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
