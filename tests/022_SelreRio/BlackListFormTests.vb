Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

' The black list as the client opens it: clsMain.Main(connection, user, password) shows frmMain with
' ucBlackList; a timer plays the user: types a number and adds it, picks it in the grid and edits it,
' then deletes the row as the grid's Delete key does. Needs a display (CI runs the tests under xvfb-run).
Public Class BlackListFormTests
    Private Const Server As String = "Data Source=127.0.0.1,1433;User ID=sa;Password=NorvivexSa2026;Pooling=False"

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Stored(ByVal conn As String) As DataTable
        Dim tb As New DataTable
        Using c As New SqlConnection(conn)
            Call New SqlDataAdapter("SELECT chNum, chDes, iUserId FROM OfflineBlackList", c).Fill(tb)
        End Using
        Return tb
    End Function

    <Fact>
    Public Sub Main_FormAddsEditsAndDeletesANumber()
        Using c As New SqlConnection(Server & ";Initial Catalog=master")
            c.Open()
            Dim cmd As New SqlCommand("IF EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'SelreRioForm') DROP DATABASE [SelreRioForm]", c)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "CREATE DATABASE [SelreRioForm]"
            cmd.ExecuteNonQuery()
        End Using
        Dim conn = Server & ";Initial Catalog=SelreRioForm"

        Dim steps As New List(Of String)
        Dim failure As String = Nothing
        Dim state As Integer = 0
        Dim ticks As Integer = 0
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                Dim frm = Application.OpenForms.OfType(Of SelreRio.frmMain)().FirstOrDefault()
                If frm Is Nothing Then Return
                Try
                    Dim dgv = Find(Of DataGridView)(frm, "dgv")
                    Select Case state
                        Case 0 ' the list has loaded: type a number and add it
                            If dgv.DataSource Is Nothing Then Return
                            Find(Of TextBox)(frm, "txtPoneNumber").Text = "09121234567"
                            Find(Of TextBox)(frm, "txtDes").Text = "added on the form"
                            Find(Of Button)(frm, "btnAdd").PerformClick()
                            state = 1
                        Case 1 ' the new row shows: pick it and edit its description
                            If dgv.Rows.Count <> 1 Then Return
                            steps.Add("added")
                            dgv.ClearSelection()
                            dgv.Rows(0).Selected = True
                            Find(Of TextBox)(frm, "txtDes").Text = "edited on the form"
                            Find(Of Button)(frm, "btnAdd").PerformClick()
                            state = 2
                        Case 2 ' the edit shows: delete the row as the Delete key does
                            If dgv.Rows.Count <> 1 OrElse CStr(dgv.Rows(0).Cells("chDes").Value) <> "edited on the form" Then Return
                            steps.Add("edited")
                            dgv.ClearSelection()
                            dgv.Rows(0).Selected = True
                            dgv.CurrentCell = dgv.Rows(0).Cells(1)
                            ' .NET's grid raises UserDeletingRow on the Delete key before it removes the row;
                            ' Mono's grid never raises it, so the test raises it as .NET does.
                            Dim e As New DataGridViewRowCancelEventArgs(dgv.Rows(0))
                            GetType(DataGridView).GetMethod("OnUserDeletingRow", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, New Object() {e})
                            If Not e.Cancel Then dgv.Rows.RemoveAt(0)
                            state = 3
                        Case 3
                            If Stored(conn).Rows.Count <> 0 Then Return
                            steps.Add("deleted")
                            Find(Of Button)(frm, "btnOk").PerformClick()
                            state = 4
                    End Select
                Catch ex As Exception
                    failure = ex.ToString()
                    frm.DialogResult = DialogResult.Abort
                End Try
                If ticks > 300 Then failure = "timed out in state " & state : frm.DialogResult = DialogResult.Abort
            End Sub
        timer.Start()
        Dim result = New SelreRio.clsMain().Main(conn, "7", "")
        timer.Stop()

        Assert.Null(failure)
        Assert.Equal(New String() {"added", "edited", "deleted"}, steps.ToArray())
        Assert.Equal("Cancel", result)
    End Sub
End Class
