' Shows a live log of byte frames for one port and lets the user inspect and save them.
' AddHDLClogs filters incoming frames by m_nPort and puts each at the top of lvAll, keeping the
' raw bytes in the item's Tag. While paused, frames wait in m_arlog instead. Double-clicking a row
' dumps that frame into the hex and character text boxes, and the save buttons write list entries,
' the selected frame or a text box to a new file. InitHDLC sets the port and opens the channel,
' and closing the form calls CloseHDLC.
Imports System.IO
Imports System.Text
Imports ObneTorClient.modGeneral

Public Class frmViewHDLC
    ''' <summary>
    ''' Until InitHDLC sets a port, only calls to AddHDLClogs that pass -1 are accepted.
    ''' </summary>
    Public m_nPort As Integer = -1
    Private m_chs As clsChannelClient = Nothing
    ''' <summary>
    ''' Holds ListViewItems that arrive while paused; they are moved into lvAll on the first frame
    ''' after resuming.
    ''' </summary>
    Private m_arlog As New ArrayList
    Private m_bPause As Boolean = False
    Private m_bClear As Boolean = False

    ''' <summary>
    ''' Creates the channel only on the first call. Later calls set indexer (False, 1) to False and
    ''' then True on the existing channel, keeping the server from the first call. Exceptions are
    ''' ignored.
    ''' </summary>
    Public Sub InitHDLC(ByVal nPort As Integer, ByVal sServer As String)
        Try
            m_nPort = nPort
            If m_chs Is Nothing Then
                m_chs = New clsChannelClient(nPort, Nothing, sServer)
            Else
                m_chs(False, 1) = False
            End If
            m_chs(False, 1) = True
        Catch ex As Exception

        End Try
    End Sub

    Public Sub CloseHDLC()
        Try
            If Not m_chs Is Nothing Then
                m_chs(False, 1) = False
            End If
        Catch ex As Exception

        End Try
    End Sub
#Region "methodes 1"
    ''' <summary>
    ''' Returns the byte's bits with the most significant first, for example 5 gives "00000101".
    ''' </summary>
    Private Function GetBits(ByVal b As Byte) As String
        Dim sbits As String = ""
        sbits += IIf((b And 128) > 0, "1", "0")
        sbits += IIf((b And 64) > 0, "1", "0")
        sbits += IIf((b And 32) > 0, "1", "0")
        sbits += IIf((b And 16) > 0, "1", "0")
        sbits += IIf((b And 8) > 0, "1", "0")
        sbits += IIf((b And 4) > 0, "1", "0")
        sbits += IIf((b And 2) > 0, "1", "0")
        sbits += IIf((b And 1) > 0, "1", "0")
        Return sbits
    End Function
#End Region

    ''' <summary>
    ''' Changes zero bytes to 32 in the caller's own array before decoding it as ASCII.
    ''' </summary>
    Private Function GetAscii(ByRef b As Byte()) As String
        For i As Integer = 0 To b.Length - 1
            If b(i) = 0 Then b(i) = 32
        Next
        Return Encoding.ASCII.GetString(b)
    End Function
    Private Shared Function FindStart(ByVal b As Byte) As Boolean
        Return b <> 0
    End Function

    ''' <summary>
    ''' Locks on lvAll, as btnClear_Click does, so the buffer and list are not changed at the same
    ''' time.
    ''' </summary>
    Public Sub AddHDLClogs(ByVal nPort As Integer, ByVal sMsg As String, ByVal bHDLC() As Byte)
        SyncLock lvAll
            Try
                If m_nPort = nPort Then
                    Dim dt As DateTime = Now
                    ' Each row holds the time, the frame length and the message, and the Tag keeps
                    ' the bytes for the viewer and the save buttons.
                    Dim lv As New ListViewItem(dt.ToShortTimeString)
                    lv.SubItems.Add(bHDLC.Length.ToString)
                    lv.SubItems.Add(sMsg)
                    lv.Tag = bHDLC
                    If m_bPause Then
                        m_arlog.Add(lv)
                    Else
                        ' Buffered items are inserted at index 0 in the order they arrived, and
                        ' then the new item goes above them. So the newest stays on top: buffered
                        ' A and B plus a new C give C, B, A.
                        If m_arlog.Count > 0 Then
                            Dim i As Integer
                            For i = 0 To m_arlog.Count - 1
                                lvAll.Items.Insert(0, m_arlog.Item(i))
                            Next
                            m_arlog.Clear()
                        End If
                        lvAll.Items.Insert(0, lv)
                    End If
                End If
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        SyncLock lvAll
            Try
                lvAll.Items.Clear()
                m_arlog.Clear()
                m_bClear = True
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        If m_bPause Then
            m_bPause = False
            btnPause.Checked = False
        Else
            m_bPause = True
            btnPause.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per byte into each text box: hex in braces, and the character with zero
    ''' shown as a space. DoEvents and the title counter keep the form responsive during long
    ''' frames.
    ''' </summary>
    Private Sub lvAll_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvAll.MouseDoubleClick
        Me.Cursor = Cursors.WaitCursor
        Try
            m_bClear = False
            If lvAll.SelectedItems.Count > 0 Then
                Dim hdlc() As Byte = CType(lvAll.SelectedItems(0).Tag, Byte())
                If hdlc Is Nothing Then Return
                txtAscii.Text = ""
                txtHex.Text = ""
                Dim i As Integer
                For i = 0 To hdlc.Length - 1
                    ' Pads one-digit hex, so 10 gives "{0A}".
                    txtHex.Text += "{" + IIf(Hex(hdlc(i)).Length < 2, "0" & Hex(hdlc(i)), Hex(hdlc(i))) + "}" + vbCrLf

                    If hdlc(i) = 0 Then
                        txtAscii.Text &= " "
                    Else
                        txtAscii.Text &= Chr(hdlc(i))
                    End If
                    txtAscii.Text &= vbCrLf
                    Application.DoEvents()
                    Me.Text = "View HDLC(" & i.ToString & ")"
                Next
            End If
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
        Me.Text = "View HDLC"
    End Sub

#Region "Save"
    Private Sub btnSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAll.Click
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Text = "View HDLC"
            Try
                Dim sFile As String = SaveFileDialog1.FileName
                ' CreateNew throws if the file already exists, and the message box shows that
                ' error.
                Using fs As New FileStream(sFile, FileMode.CreateNew)
                    ' A .bin name writes the Tag bytes of every row back to back. Any other name
                    ' writes each row's message text with no separator. Both follow list order,
                    ' newest first, and leave out frames still held in m_arlog.
                    If sFile.ToUpper.EndsWith(".BIN") Then
                        For i As Integer = 0 To lvAll.Items.Count - 1
                            Application.DoEvents()
                            Dim b() As Byte = CType(lvAll.Items(i).Tag, Byte())
                            fs.Write(b, 0, b.Length)
                            fs.Flush()
                            Me.Text = "View HDLC(" & i.ToString & ")"
                        Next
                    Else
                        Dim b() As Byte
                        For i As Integer = 0 To lvAll.Items.Count - 1
                            Application.DoEvents()
                            b = Encoding.ASCII.GetBytes(lvAll.Items(i).SubItems(2).Text)
                            fs.Write(b, 0, b.Length)
                            fs.Flush()
                            Me.Text = "View HDLC(" & i.ToString & ")"
                        Next
                    End If
                    fs.Flush()
                End Using
                MsgBox("Succeded!")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Me.Text = "View HDLC"
        End If
    End Sub

    ''' <summary>
    ''' Saves the character view of the last frame opened by double-click as ASCII.
    ''' </summary>
    Private Sub btnSaveBits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBits.Click
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim s As String = txtAscii.Text
                Dim sFile As String = SaveFileDialog1.FileName
                Dim fs As New FileStream(sFile, FileMode.CreateNew)
                Dim b() As Byte = Encoding.ASCII.GetBytes(s)
                fs.Write(b, 0, b.Length)
                fs.Close()
                MsgBox("Sucessfully Finished.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnSaveBin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBin.Click
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim sFile As String = SaveFileDialog1.FileName
                Dim fs As New FileStream(sFile, FileMode.CreateNew)
                ' The raw bytes of the frame shown (the selected one).
                Dim b() As Byte = CType(lvAll.SelectedItems(0).Tag, Byte())
                fs.Write(b, 0, b.Length)
                fs.Close()
                MsgBox("Sucessfully Finished.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the hex view text exactly as displayed, braces and line breaks included.
    ''' </summary>
    Private Sub btnSaveHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHex.Click
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim s As String = txtHex.Text
                Dim sFile As String = SaveFileDialog1.FileName
                Dim fs As New FileStream(sFile, FileMode.CreateNew)
                Dim b() As Byte = Encoding.ASCII.GetBytes(s)
                fs.Write(b, 0, b.Length)
                fs.Close()
                MsgBox("Sucessfully Finished.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Calls CloseHDLC so the channel indexer is set to False when the form closes.
    ''' </summary>
    Private Sub frmViewHDLC_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            CloseHDLC()
        Catch ex As Exception

        End Try
    End Sub
End Class
