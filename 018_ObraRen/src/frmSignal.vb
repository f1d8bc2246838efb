Imports System.Threading

Namespace Global.Norvivex.Recorders.Players

    ''' <summary>
    ''' The live signal scope of the channels in m_Purechannels: each channel client draws its
    ''' samples into m_g (under m_mutex), and the timer shows that frame and hands out a fresh one.
    ''' Closing switches the shown channels' clients off.
    ''' </summary>
    Public Class frmSignal
        Inherits System.Windows.Forms.Form

        Public m_bitmap As Bitmap
        Public m_g As Graphics
        Public m_mutex As New Mutex(False)
        Public m_Purechannels As New ObraRen.clsChannelClientsMgr
        Private WithEvents Timer1 As New System.Windows.Forms.Timer
        Private m_brsh As New SolidBrush(Color.AliceBlue)

        Public Sub New()
            Me.Text = "Signal"
            Me.ClientSize = New Size(520, 240)
            Me.BackColor = Color.Black
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            m_bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            m_g = Graphics.FromImage(m_bitmap)
            Timer1.Interval = 200
            Timer1.Enabled = True
        End Sub

        Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
            Me.Invalidate()
        End Sub

        Private Sub frmSignal_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
            Try
                Dim bOwned As Boolean = m_mutex.WaitOne(100, True)
                Try
                    For i As Integer = 0 To m_Purechannels.Count - 1
                        m_brsh.Color = m_Purechannels(i).m_color
                        m_g.DrawString(m_Purechannels(i).m_sServer & ":Card" & m_Purechannels(i).m_sCard & " Ch" & m_Purechannels(i).m_sChannel, Me.Font, m_brsh, Me.ClientSize.Width - 160, (i + 1) * 15)
                    Next
                    e.Graphics.DrawImageUnscaled(m_bitmap, 0, 0)
                    ' Disposed only while the mutex is held, so a reader still drawing is never cut off.
                    If bOwned Then
                        m_g.Dispose()
                        m_bitmap.Dispose()
                    End If
                    m_bitmap = New Bitmap(Math.Max(1, Me.ClientSize.Width), Math.Max(1, Me.ClientSize.Height))
                    m_g = Graphics.FromImage(m_bitmap)
                Finally
                    m_mutex.ReleaseMutex()
                End Try
            Catch ex As Exception
            End Try
        End Sub

        Private Sub frmSignal_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            Timer1.Enabled = False
            For i As Integer = 0 To m_Purechannels.Count - 1
                Try
                    m_Purechannels(i).m_bShow = False
                    m_Purechannels(i).m_bFixed = False
                    m_Purechannels(i)(False, 0) = False
                    If m_Purechannels(i).m_node IsNot Nothing Then m_Purechannels(i).m_node.Checked = False
                Catch ex As Exception
                End Try
            Next
        End Sub
    End Class

End Namespace
