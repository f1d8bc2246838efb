''' <summary>
''' Collects a DTMF code for one recorder card and channel. Init stores the three identifiers,
''' labels and shows the form without blocking. The button then raises OnSet with them plus the
''' typed code and closes. Non-English settings swap the captions on load.
''' </summary>
Public Class frmSetDTMF
    Public Event OnSet(ByVal sRecordServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String)
    Private m_sRecorder As String
    Private m_sCard As String
    Private m_sChannel As String
    Public Sub ChangeUI()
        lblc.Text = "را وارد کنید DTMF لطفا کد "
        btn.Text = "تنظیم"
    End Sub
    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn.Click
        ' An empty entry keeps the form open and prompts in the configured language.
        If txt.Text.Length > 0 Then
            RaiseEvent OnSet(m_sRecorder, m_sCard, m_sChannel, txt.Text)
            Me.Close()
        Else
            If g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US Then
                MsgBox("Please enter dtmf code")
            Else
                MsgBox("را وارد کنید DTMF لطفا کد ")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Show the form through this, since the values OnSet reports are set only here.
    ''' </summary>
    Public Sub Init(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String)
        m_sRecorder = sRecorder
        m_sCard = sCard
        m_sChannel = sChannel
        lbl.Text = sRecorder & ": Card " & sCard & ",Channel " & sChannel
        Me.Show()
    End Sub

    Private Sub frmSetDTMF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If g_main.Setting.iLanguage <> EnumMdl.enmLanguage.English_US Then ChangeUI()

    End Sub
End Class
