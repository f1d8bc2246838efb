Imports System.Text

''' <summary>
''' The HDLC view of a card: InitHDLC opens the card's HDLC port as an HDLC channel client (its
''' reader hands each block to the parent control's OnHDLC, which calls AddHDLClogs here) and the
''' list shows each block's time, port, text and bytes in hex.
''' </summary>
Public Class frmViewHDLC
    Inherits System.Windows.Forms.Form

    Public m_nPort As Integer = -1
    Private m_chs As clsChannelClient = Nothing
    Friend lvAll As New ListBox

    Public Sub New()
        Me.Text = "HDLC"
        Me.ClientSize = New Size(640, 360)
        lvAll.Dock = DockStyle.Fill
        lvAll.HorizontalScrollbar = True
        Me.Controls.Add(lvAll)
    End Sub

    Public Sub InitHDLC(ByVal nPort As Integer, ByVal sCard As String, ByVal parent As ucRecorderStatus, ByVal node As TreeNode)
        Try
            Me.Text = "HDLC " & sCard
            If m_chs IsNot Nothing AndAlso m_nPort <> nPort Then CloseHDLC()
            m_nPort = nPort
            If m_chs Is Nothing Then
                m_chs = New clsChannelClient(nPort, parent.GetNodeServerName(node), False, parent.GetNodeCardNumber(node), "", 0, node)
                m_chs.m_Parent = parent
            End If
            m_chs(False, 1) = True
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CloseHDLC()
        Try
            If m_chs IsNot Nothing Then m_chs(False, 1) = False
            m_chs = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AddHDLClogs(ByVal nPort As Integer, ByVal sMsg As String, ByVal bHDLC() As Byte)
        Dim sb As New StringBuilder
        If bHDLC IsNot Nothing Then
            For Each b As Byte In bHDLC
                sb.Append(b.ToString("X2")).Append(" "c)
            Next
        End If
        lvAll.Items.Add(Now.ToString("HH:mm:ss") & "  " & nPort.ToString & "  " & sMsg.Replace(vbCr, " ").Replace(vbLf, " ") & "  [" & sb.ToString.Trim & "]")
        lvAll.TopIndex = lvAll.Items.Count - 1
    End Sub

    Private Sub frmViewHDLC_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        CloseHDLC()
    End Sub
End Class
