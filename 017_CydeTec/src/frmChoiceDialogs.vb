''' <summary>
''' The two-way question dialogs of the records list and search windows. Each shows its question
''' and ends with DialogResult OK (first choice) or Cancel (second choice).
''' </summary>
Friend Module mdlChoiceDialog
    Friend Sub BuildChoice(ByVal f As Form, ByVal sTitle As String, ByVal sQuestion As String, ByVal sOk As String, ByVal sCancel As String)
        Dim lbl As New Label With {.Text = sQuestion, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Dim bCancel As New Button With {.Text = sCancel, .DialogResult = DialogResult.Cancel, .AutoSize = True}
        Dim bOk As New Button With {.Text = sOk, .DialogResult = DialogResult.OK, .AutoSize = True}
        p.Controls.Add(bCancel) : p.Controls.Add(bOk)
        f.Controls.Add(lbl) : f.Controls.Add(p)
        f.Text = sTitle
        f.AcceptButton = bOk
        f.ClientSize = New Size(360, 110)
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.StartPosition = FormStartPosition.CenterParent
    End Sub
End Module

''' <summary>Deleting on the cartable tab: OK deletes the records too, Cancel only removes them from the cartables.</summary>
Public Class frmGDelCartablOrRL
    Inherits System.Windows.Forms.Form
    Public Sub New()
        BuildChoice(Me, "Delete...", "Please choose the operation.", "Delete completely", "Remove from the shown cartables")
    End Sub
End Class

''' <summary>OK: the selected records; Cancel: all records.</summary>
Public Class frmGSelectedOrAll
    Inherits System.Windows.Forms.Form
    Public Sub New()
        BuildChoice(Me, "Records", "Apply to the selected records or to all records?", "Selected", "All")
    End Sub
End Class

''' <summary>OK: the selected records; Cancel: all records.</summary>
Public Class frmFSelectedOrAll
    Inherits System.Windows.Forms.Form
    Public Sub New()
        BuildChoice(Me, "مکالمات", "برای مکالمات انتخاب شده یا همه مکالمات؟", "انتخاب شده", "همه")
    End Sub
End Class

''' <summary>OK: search again in the current result; Cancel: reset and search all records.</summary>
Public Class frmResetOrSearch
    Inherits System.Windows.Forms.Form
    Public Sub New()
        BuildChoice(Me, "Search", "Search in the current result, or reset and search all records?", "Search", "Reset")
    End Sub
End Class
