Public Class frmSetDTMF
    Dim m_sRecorder, m_sCard, m_sChannel As String
    Public Event OnSet(ByVal sRecordServer As String, ByVal sCard As String, ByVal sChannel As String, ByVal sDTMF As String)
    Public Sub ChangeUI()
        lblc.Text = "را وارد کنید DTMF لطفا کد "
        btn.Text = "تنظیم"
    End Sub
    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn.Click
        ' An empty code keeps the form open. OnSet is raised before Close.
        If txt.Text.Length > 0 Then
            RaiseEvent OnSet(m_sRecorder, m_sCard, m_sChannel, txt.Text)
            Me.Close()
        Else
            MsgBox("را وارد کنید DTMF لطفا کد ")
        End If
    End Sub

    ''' <summary>
    ''' Stores the target so OnSet reports the same recorder, card and channel. The form is shown
    ''' modeless.
    ''' </summary>
    Public Sub Init(ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String)
        m_sRecorder = sRecorder
        m_sCard = sCard
        m_sChannel = sChannel

        lbl.Text = sRecorder & ": Card " & sCard & ",Channel " & sChannel
        Me.Show()
    End Sub

    Private Sub frmSetDTMF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeUI()
    End Sub
End Class
