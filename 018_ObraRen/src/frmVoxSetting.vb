''' <summary>
''' The VOX setting of a channel: Init reads the channel's vox sensitivity and silence time-out from
''' its online info; OK sends VOXSENSIVITY and SLIENCETIMEOUT through the parent's centralizer
''' client.
''' </summary>
Public Class frmVoxSetting
    Inherits System.Windows.Forms.Form

    Private m_parent As ucRecorderStatus
    Private m_sRecorder As String = ""
    Private m_sCard As String = ""
    Private m_sChannel As String = ""
    Friend nudVariance As New NumericUpDown With {.Name = "nudVariance", .Maximum = 10000}
    Friend nudAverage As New NumericUpDown With {.Name = "nudAverage", .Maximum = 10000}
    Friend nudSlienceTimeOut As New NumericUpDown With {.Name = "nudSlienceTimeOut", .Maximum = 3600}
    Friend WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK"}
    Friend lblReply As New Label

    Public Sub New()
        Me.Text = "Vox Setting"
        Me.ClientSize = New Size(300, 150)
        Dim y As Integer = 8
        For Each p As KeyValuePair(Of String, NumericUpDown) In New KeyValuePair(Of String, NumericUpDown)() { _
                New KeyValuePair(Of String, NumericUpDown)("Vox sensitivity", nudVariance), _
                New KeyValuePair(Of String, NumericUpDown)("Average", nudAverage), _
                New KeyValuePair(Of String, NumericUpDown)("Silence time-out (s)", nudSlienceTimeOut)}
            Me.Controls.Add(New Label With {.Text = p.Key, .Left = 8, .Top = y + 3, .Width = 140})
            p.Value.SetBounds(150, y, 80, 20)
            Me.Controls.Add(p.Value)
            y += 28
        Next
        btnOk.SetBounds(150, y, 80, 24)
        lblReply.SetBounds(8, y + 30, 290, 20)
        Me.Controls.Add(btnOk)
        Me.Controls.Add(lblReply)
    End Sub

    Public Sub Init(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String, ByVal parent As ucRecorderStatus)
        m_parent = parent
        m_sRecorder = sRecorder
        m_sCard = sCard
        m_sChannel = sChannel
        Me.Text = "Vox Setting " & sRecorder & ":Card" & sCard & " Channel " & sChannel
        lblReply.Text = ""
        Try
            ' "key:value" lines of the online info: "Vox Sensitivity: variance,average" and
            ' "Silence TimeOut: seconds" give the current values.
            Dim sReply As String = parent.Client.OnlineInfo(sRecorder, sCard, sChannel)
            For Each sLine As String In sReply.Replace(vbLf, "").Split(vbCr)
                Dim kv() As String = sLine.Split(":"c)
                If kv.Length < 2 Then Continue For
                Dim ar() As String = kv(1).Split(","c)
                Dim n As Integer
                If Not Integer.TryParse(ar(0).Trim, n) Then Continue For
                Dim sKey As String = kv(0).ToUpper
                If sKey.Contains("VOX") Then
                    nudVariance.Value = Math.Min(n, nudVariance.Maximum)
                    If ar.Length > 1 AndAlso Integer.TryParse(ar(1).Trim, n) Then nudAverage.Value = Math.Min(n, nudAverage.Maximum)
                ElseIf sKey.Contains("SILENCE") OrElse sKey.Contains("SLIENCE") Then
                    nudSlienceTimeOut.Value = Math.Min(n, nudSlienceTimeOut.Maximum)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            m_parent.Client.SetVoxSensitivity(m_sRecorder, m_sCard, m_sChannel, nudVariance.Value.ToString, nudAverage.Value.ToString)
            lblReply.Text = m_parent.Client.SetSlienceTimeOut(m_sRecorder, m_sCard, m_sChannel, CStr(nudSlienceTimeOut.Value))
        Catch ex As Exception
            lblReply.Text = ex.Message
        End Try
    End Sub
End Class
