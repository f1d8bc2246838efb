' Compares the typed code with a fixed value, stores the result in g_bNorvivexUser, warns on a
' mismatch and closes the form. The Text compare mode makes string comparisons in this file
' case-insensitive.
Option Compare Text
Public Class frmNorvivexPassword
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text = "335" Then
            g_bNorvivexUser = True
        Else
            g_bNorvivexUser = False
            MsgBox("Incorrect Lisence Code!")
        End If
        ' The form closes whether or not the code matched, and g_bNorvivexUser holds the result.
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Pressing Enter runs the same check as the button.
        If e.KeyCode = Keys.Enter Then
            If TextBox1.Text = "335" Then
                g_bNorvivexUser = True
            Else
                g_bNorvivexUser = False
                MsgBox("Incorrect Lisence Code!")
            End If
            Me.Close()
        End If
    End Sub
End Class
