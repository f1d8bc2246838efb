' Shows a periodically refreshed picture built in an off-screen bitmap, whose public Graphics is
' shared with other code under m_mutex. Timer1 invalidates the form. Paint stamps channel labels
' into the bitmap, copies it to the form, then swaps in a blank bitmap, so each image shows for
' one frame. Closing only hides the form and detaches every channel client, so the instance can be
' shown again.
Imports System.Threading
Imports TesterDirectXWrapper
Imports System.Drawing
Imports System.Security.Permissions

Public Class frmDC

    Public m_bitmap As System.Drawing.Bitmap
    Public m_g As System.Drawing.Graphics
    Public m_mutex As New System.Threading.Mutex(False)

    Public m_Purechannels As New ArrayList
    Public m_Ch16channels As New clsChannelClientsMgr


    Private Sub frmDC_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close keeps the form object alive; the Hide at the end makes closing
        ' behave like hiding.
        e.Cancel = True

        ' Each client drops its channel list, stops showing, and gets its EnableConnection
        ' property set to False before both lists are emptied.
        For i As Integer = 0 To m_Ch16channels.Count - 1
            m_Ch16channels.Item(i).m_pureChannels.Clear()
            m_Ch16channels.Item(i).m_bShowDC = False
            m_Ch16channels.Item(i).EnableConnection(False) = False
        Next
        m_Purechannels.Clear()
        m_Ch16channels.Clear()

        Me.Hide()
    End Sub


    ''' <summary>
    ''' The table value is scaled by 16 and shifted up by Int16.MaxValue, then mapped inversely onto
    ''' hMax-2 pixels, so larger samples give smaller y. Example: a table value of 0 gives pcm
    ''' 32767; with hMax 102, 100 - 50 = 50, so the result is 52. The Min keeps the result at 2 or
    ''' more.
    ''' </summary>
    Public Shared Function ComputePCMPoint(ByVal b As Short, ByVal hMax As Integer) As Integer
        Dim pcm As Integer = (CInt(DCSearchEngine.CDC.g_pMulawToLinearTable(b)) * 16) + System.Int16.MaxValue
        ComputePCMPoint = CInt(hMax - System.Math.Min((hMax - 2) - ((pcm * (hMax - 2)) / 65534), hMax - 2))
    End Function


    Private Sub frmDC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' 32-bpp RGB: Mono's GDI+ makes no drawing surface for 16-bpp 555 bitmaps.
        m_bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
        m_g = Graphics.FromImage(m_bitmap)

        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)
        ' The Tag doubles as toggle state: a non-Nothing Tag pairs with the "Enable" text.
        If Me.TopMost = False Then
            Me.TopMustToolStripMenuItem.Tag = "0"
            Me.TopMustToolStripMenuItem.Text = "Enable Topmust"
        Else
            Me.TopMustToolStripMenuItem.Tag = Nothing
            Me.TopMustToolStripMenuItem.Text = "Disable Topmust"
        End If

        dash.DashStyle = Drawing2D.DashStyle.Dash
    End Sub

    ''' <summary>
    ''' Invalidate only queues a repaint, so the actual drawing happens in frmDC_Paint.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Me.Invalidate()
        Catch ex As Exception

        End Try
    End Sub

    Private m_brsh As New System.Drawing.SolidBrush(System.Drawing.Color.AliceBlue)
    Private dash As New System.Drawing.Pen(System.Drawing.Color.Black)
    ''' <summary>
    ''' Labels go into the shared bitmap, not onto the form, at x = Width-70 and y = 35, 50, 65 and
    ''' so on. Members are late-bound on ArrayList items. Any failure skips the remaining labels.
    ''' </summary>
    Private Sub ShowChannels()
        Try

            For i As Integer = 0 To m_Purechannels.Count - 1
                m_brsh.Color = m_Purechannels(i).m_color
                m_g.DrawString("Card" + m_Purechannels(i).m_sCard + "Ch" + m_Purechannels(i).m_sChannel, Me.Font, m_brsh, Me.Width - 70, (i + 1) * 15 + 20)
            Next

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PauseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseToolStripMenuItem.Click
        ' A Nothing Tag means running. Pausing stops Timer1, so no further repaints are requested.
        If PauseToolStripMenuItem.Tag Is Nothing Then
            PauseToolStripMenuItem.Tag = "0"
            PauseToolStripMenuItem.Text = "Resume"
            Timer1.Enabled = False
        Else
            PauseToolStripMenuItem.Tag = Nothing
            PauseToolStripMenuItem.Text = "Pause"
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub ChangeBackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeBackColorToolStripMenuItem.Click
        ' The dialog opens on the current colour, so cancelling leaves it unchanged.
        ColorDialog1.Color = Me.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub TopMustToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopMustToolStripMenuItem.Click

    End Sub

    Private Sub frmDC_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Try
            ' The wait lasts at most 100 ms. On timeout, drawing still goes ahead without
            ' ownership.
            Dim bOwned As Boolean = m_mutex.WaitOne(100, True)
            Try
                ShowChannels()
                ' The image is drawn 30 pixels down, leaving a strip at the top of the form
                ' uncovered.
                e.Graphics.DrawImage(m_bitmap, 0, 30, Me.Width, Me.Height - 30)
                ' Disposed only while the mutex is held, so a reader still drawing is never cut off.
                If bOwned Then
                    m_g.Dispose()
                    m_bitmap.Dispose()
                End If
                ' A fresh transparent bitmap, 30 pixels shorter than the one made in Load,
                ' replaces the old one. This clears the picture for the next frame.
                m_bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height - 30, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
                m_bitmap.MakeTransparent()
                m_g = Graphics.FromImage(m_bitmap)
            Catch ex As Exception
            End Try
            m_mutex.ReleaseMutex()
        Catch ex As Exception

        End Try

    End Sub

End Class
