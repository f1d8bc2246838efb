''' <summary>
''' Edits a code/description table of the phone book (City, CJobGroup, PJobTitle, ...), named by
''' frmName, through cls_iCdDes.
''' </summary>
Public Class frmCdDes
    Inherits System.Windows.Forms.Form
    Private Shared m_GlobalForm As frmCdDes
    Public frmName As String = ""
    Friend WithEvents lblDes As New Label With {.AutoSize = True, .Dock = DockStyle.Left}
    Friend WithEvents txtDes As New TextBox With {.Dock = DockStyle.Fill}
    Friend WithEvents lvCdDes As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
    Friend WithEvents btnSave As New Button With {.Text = "Save", .Dock = DockStyle.Right}
    Friend WithEvents btnDelete As New Button With {.Text = "Delete", .Dock = DockStyle.Right}

    ''' <summary>The one shared instance; a closed one is built again.</summary>
    Public Shared ReadOnly Property GlobalForm() As frmCdDes
        Get
            If m_GlobalForm Is Nothing OrElse m_GlobalForm.IsDisposed Then m_GlobalForm = New frmCdDes
            Return m_GlobalForm
        End Get
    End Property

    Public Sub New()
        lvCdDes.Columns.Add("Code", 60)
        lvCdDes.Columns.Add("", 220)
        Dim top As New Panel With {.Dock = DockStyle.Top, .Height = 26}
        top.Controls.Add(txtDes) : top.Controls.Add(btnSave) : top.Controls.Add(btnDelete) : top.Controls.Add(lblDes)
        Me.Controls.Add(lvCdDes)
        Me.Controls.Add(top)
        Me.ClientSize = New Size(420, 360)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub RefreshList()
        lvCdDes.Items.Clear()
        Dim s As String = New cls_iCdDes().Load(frmName)
        If s Is Nothing OrElse s = "Z1" OrElse s = "Error" Then Return
        For Each row As String In s.Split("~"c)
            If row.Length = 0 Then Continue For
            Dim p() As String = row.Split("|"c)
            Dim it As New ListViewItem(p(0))
            it.SubItems.Add(IIf(p.Length > 1, p(1), ""))
            lvCdDes.Items.Add(it)
        Next
    End Sub

    Private Sub frmCdDes_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then RefreshList()
    End Sub

    Private Sub lvCdDes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvCdDes.SelectedIndexChanged
        If lvCdDes.SelectedItems.Count > 0 Then txtDes.Text = lvCdDes.SelectedItems(0).SubItems(1).Text
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If txtDes.Text.Trim.Length = 0 Then Return
        Dim r As String
        If lvCdDes.SelectedItems.Count > 0 Then
            r = New cls_iCdDes().Update(frmName, "", "", CInt(lvCdDes.SelectedItems(0).Text), txtDes.Text.Trim)
        Else
            r = New cls_iCdDes().Save(frmName, txtDes.Text.Trim)
        End If
        If r = "Z2" Then MsgBox("This item already exists.", MsgBoxStyle.Exclamation)
        txtDes.Clear()
        RefreshList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lvCdDes.SelectedItems.Count = 0 Then Return
        Dim r As String = New cls_iCdDes().Delete(frmName, "", "", CInt(lvCdDes.SelectedItems(0).Text))
        If r = "Z3" Then MsgBox("This item is in use.", MsgBoxStyle.Exclamation)
        RefreshList()
    End Sub
End Class
