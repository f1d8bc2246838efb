' Shows live channel signals in a window repainted on a timer: Timer1 invalidates the form, and
' each Paint, holding m_mutex, labels every channel onto the off-screen m_bitmap, copies it to the
' screen and swaps in a blank bitmap. Menu items pause the timer, change the back colour, save the
' frame, and switch between top-most window and MDI child of g_main. Closing hides and resets
' rather than destroying the form.
Imports System.Drawing.Imaging
Imports ObneTorClient
Imports NorvivexSecurityManager
Imports System.Threading
Public Class frmSignal


    Public m_bitmap As Bitmap
    Public m_g As Graphics
    ''' <summary>
    ''' Created unowned; Paint holds it while it reads and replaces m_bitmap and m_g.
    ''' </summary>
    Public m_mutex As New Mutex(False)
    Public m_Purechannels As New clsChannelClientsMgr
    ''' <summary>
    ''' One brush reused for every label; Paint resets its Color per channel.
    ''' </summary>
    Public m_brsh As New SolidBrush(Color.AliceBlue)
    Public Event OnClose()
    ''' <summary>
    ''' Closing by the user is cancelled and the form only hidden, so the same instance is reused; the channels
    ''' stop showing and the list is emptied before OnClose is raised.
    ''' </summary>
    Private Sub frmSignal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled; for other close reasons the same cleanup runs and the
        ' form really closes.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then e.Cancel = True
        Me.Hide()
        g_main.StopAllShowsignals()
        For i As Integer = 0 To m_Purechannels.Count - 1
            If m_Purechannels(i).m_bShow Then
                m_Purechannels(i).m_bShow = False
                m_Purechannels(i).m_bFixed = False
                m_Purechannels(i).ShowSignalRWrapper(False) = False
            End If
        Next
        m_Purechannels.Clear()
        RaiseEvent OnClose()
    End Sub
    Private Sub ShowChannels()
        Try
            ' The Try wraps the whole loop, so an exception from one channel skips every channel
            ' after it.
            For i As Integer = 0 To m_Purechannels.Count - 1
                m_Purechannels(i).ShowSignal()
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmSignal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This first frame covers the whole form; after the first Paint, frames are Height-46 high.
        ' All frames are 32bpp (GDI+ here can't draw on a 16bpp frame).
        m_bitmap = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppRgb)
        m_g = Graphics.FromImage(m_bitmap)
        Me.SetStyle( _
            ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or _
           ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        If Me.TopMost = False Then
            Me.TopMustToolStripMenuItem.Tag = "0"
            Me.TopMustToolStripMenuItem.Text = "Enable Topmust"
        Else
            Me.TopMustToolStripMenuItem.Tag = Nothing
            Me.TopMustToolStripMenuItem.Text = "Disable Topmust"
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' False leaves child controls out; the resulting Paint draws one frame.
            Me.Invalidate(False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PauseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseToolStripMenuItem.Click
        ' Tag Nothing means running; "0" marks paused with the timer off, so no frames are
        ' painted.
        If Me.PauseToolStripMenuItem.Tag Is Nothing Then
            Me.PauseToolStripMenuItem.Tag = "0"
            Me.PauseToolStripMenuItem.Text = "Resume"
            Me.Timer1.Enabled = False
        Else
            Me.PauseToolStripMenuItem.Tag = Nothing
            Me.PauseToolStripMenuItem.Text = "Pause"
            Me.Timer1.Enabled = True
        End If
    End Sub

    Private Sub ChangeBackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeBackColorToolStripMenuItem.Click
        ColorDialog1.Color = Me.BackColor
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            Me.BackColor = ColorDialog1.Color
            ' Writes the application's user settings so they are kept for the next run.
            My.Settings.Save()
        Else

        End If
    End Sub

    Private Sub TopMustToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopMustToolStripMenuItem.Click
        ' Tag Nothing means currently top-most, in step with the Tag that Load sets; this branch
        ' makes it a non-top-most MDI child of g_main, the other detaches it as its own window.
        If Me.TopMustToolStripMenuItem.Tag Is Nothing Then
            Me.TopMustToolStripMenuItem.Tag = "0"
            Me.MdiParent = g_main
            Me.TopMustToolStripMenuItem.Text = "Enable Topmust"
            Me.TopMost = False
        Else
            Me.TopMustToolStripMenuItem.Tag = Nothing
            Me.TopMustToolStripMenuItem.Text = "Disable Topmust"
            Me.TopMost = True
            Me.MdiParent = Nothing
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            m_bitmap.Save("c:\tst.bmp")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmSignal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Waits at most 100 ms; if the lock is busy this frame is skipped and the next tick
            ' tries again.
            If Not m_mutex.WaitOne(100, True) Then Return
            Try

                For i As Integer = 0 To m_Purechannels.Count - 1
                    m_brsh.Color = m_Purechannels(i).m_color
                    ' Labels stack 110 px in from the right edge, 15 px apart: channel 0 at y=45,
                    ' channel 1 at y=60.
                    m_g.DrawString(m_Purechannels(i).m_sChannel, Me.Font, m_brsh, Me.Width - 110, (i + 1) * 15 + 30)

                Next
                e.Graphics.DrawImageUnscaled(m_bitmap, 0, 10)
                Dim oldBitmap As Bitmap = m_bitmap
                Dim oldG As Graphics = m_g
                ' A fresh bitmap makes every frame start empty; the old Graphics is disposed
                ' before the bitmap it draws on.
                m_bitmap = New Bitmap(Me.Width, Me.Height - 46, PixelFormat.Format32bppRgb)
                m_bitmap.MakeTransparent()
                m_g = Graphics.FromImage(m_bitmap)
                oldG.Dispose()
                oldBitmap.Dispose()
            Catch ex As Exception

            End Try
            ' Outside the inner Try, so a drawing exception still frees the lock.
            m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try
    End Sub
End Class
