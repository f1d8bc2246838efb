''' <summary>
''' Shows Attention.bmp from the program's folder in PictureBox1 and closes itself if the image
''' cannot be loaded. Each Timer1 tick restores and activates the window, and the third tick closes
''' it. Closing disposes the loaded image.
''' </summary>
Public Class frmAttention
    ''' <summary>
    ''' Count of Timer1 ticks, reset to 0 on each load.
    ''' </summary>
    Public ntime As Integer
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmAttention_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ntime = 0
            Dim filename As String = System.Windows.Forms.Application.ExecutablePath
            filename = System.IO.Path.GetDirectoryName(filename)
            ' The path is the executable's own directory followed by \Attention.bmp.
            filename = filename & "\Attention.bmp"
            Dim newimage As Image = Image.FromFile(filename)
            If Not newimage Is Nothing Then
                Me.PictureBox1.Image = newimage
            Else
                Me.Close()
            End If
        Catch ex As Exception
            ' A missing or unreadable file makes Image.FromFile throw, so the form closes.
            Me.Close()
        End Try

    End Sub

    Private Sub frmAttention_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not Me.PictureBox1.Image Is Nothing Then
            ' Image.FromFile keeps the file locked until the image is disposed.
            Me.PictureBox1.Image.Dispose()
            Me.PictureBox1.Image = Nothing
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ntime += 1
            ' Ticks 1 and 2 only bring the window forward, and tick 3 closes the form.
            If ntime >= 3 Then
                Me.Close()
            End If
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
            Me.TopLevel = True
        Catch ex As Exception

        End Try
    End Sub
End Class
