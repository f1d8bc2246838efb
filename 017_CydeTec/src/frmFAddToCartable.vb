''' <summary>
''' Picks cartables (the cartable control of 020) for a call. OK raises OnOk with the DTMF codes
''' and ids of the checked cartables and the call's reference, recorder, card and channel.
''' </summary>
Public Class frmFAddToCartable
    Inherits System.Windows.Forms.Form
    Public Event OnOk(ByVal sDtmfs() As Object, ByVal sIds() As Object, ByVal sRef As String, ByVal sRecorder As String, ByVal sCard As String, ByVal sChannel As String)
    Friend WithEvents UcCartables1 As SolsaBex.ucCartables
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = Windows.Forms.DialogResult.Cancel}
    Public m_sRef As String = ""
    Public m_sRecorder As String = ""
    Public m_sCard As String = ""
    Public m_sChannel As String = ""
    ''' <summary>The ids of the cartables checked when OK was pressed.</summary>
    Public m_SelectedIds() As Object = New Object() {}
    Private m_bHideOnOk As Boolean

    ''' <param name="bHideOnOk">True: OK hides the window so it can be shown again; False: OK closes it.</param>
    Public Sub New(ByVal bHideOnOk As Boolean)
        m_bHideOnOk = bHideOnOk
        UcCartables1 = New SolsaBex.ucCartables
        UcCartables1.Dock = DockStyle.Fill
        Dim p As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        p.Controls.Add(btnOk) : p.Controls.Add(btnCancel)
        Me.Controls.Add(UcCartables1)
        Me.Controls.Add(p)
        Me.CancelButton = btnCancel
        Me.Text = "Add to cartable"
        Me.ClientSize = New Size(640, 420)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmFAddToCartable_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            ' The cartables are read through the signed-in user's security manager of 020.
            If SolsaBex.clsSolsaBex.m_uc Is Nothing Then
                SelveRia.clsSQLConnection.sConnectionString = gConnectionString.g_strConnectionString
                SelveRia.clsSQLConnection.iUserId = g_main.m_SimpleSecurityManager.m_UserInfo.iId
                SolsaBex.clsSolsaBex.m_uc = New SelveRia.clsSecurityManager
                SolsaBex.clsSolsaBex.m_uc.m_UserInfo = New SelveRia.TUserInfo
                SolsaBex.clsSolsaBex.m_uc.m_UserInfo.iId = g_main.m_SimpleSecurityManager.m_UserInfo.iId
                SolsaBex.clsSolsaBex.m_uc.GetUserAccesses(SolsaBex.clsSolsaBex.m_uc.m_UserInfo.iId.ToString, SolsaBex.clsSolsaBex.m_uc.m_UserInfo)
            End If
            UcCartables1.InitCartable()
        Catch ex As Exception
            ShowError(ex.Message, "Add to cartable", enmLogState.Mediume)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim dtmfs As New List(Of Object)
        Dim ids As New List(Of Object)
        For Each r As DataGridViewRow In UcCartables1.dgv.Rows
            If r.IsNewRow Then Continue For
            If r.Cells(1).Value IsNot Nothing AndAlso CBool(r.Cells(1).Value) Then
                ids.Add(IIf(r.Tag Is Nothing, r.Cells(0).Value, r.Tag))
                dtmfs.Add(IIf(r.Cells(4).Value Is Nothing, "", r.Cells(4).Value))
            End If
        Next
        m_SelectedIds = ids.ToArray
        RaiseEvent OnOk(dtmfs.ToArray, ids.ToArray, m_sRef, m_sRecorder, m_sCard, m_sChannel)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        If m_bHideOnOk Then Me.Hide() Else Me.Close()
    End Sub

    Private Sub frmFAddToCartable_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If m_bHideOnOk AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
