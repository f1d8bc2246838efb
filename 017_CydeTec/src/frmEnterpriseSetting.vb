' Maps each root tree node's position onto a panel enum and raises the matching settings panel
' when that node is selected, or opens a web settings page on the SQL server host. The help button
' toggles the form cursor between the help and default cursors, and clearing the Farsi option sets
' English captions on the tree nodes.
Imports System.ComponentModel
Public Class frmEnterpriseSetting
    ''' <summary>
    ''' The member order must match the order of the tree's root nodes, because node indexes are
    ''' cast to this enum and the enum is used to index tv.Nodes.
    ''' </summary>
    Private Enum enmpnl
        General
        IconWindow
        LogFile
        Security
        RecordServers
        ArchiveServer
        OnlineLogs
        Connectionstatus
        Alarms
        WebSetting
    End Enum
    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        ' Index is the node's position among its siblings; an index past the last member matches
        ' no case and nothing happens.
        Select Case CType(e.Node.Index, enmpnl)
            Case enmpnl.General
                Me.pnlGeneral.BringToFront()
            Case enmpnl.IconWindow
                Me.pnlIWApearance.BringToFront()
            Case enmpnl.LogFile
                Me.pnlLogFile.BringToFront()
            Case enmpnl.Security
            Case enmpnl.RecordServers
                Me.pnlRecordServer.BringToFront()
            Case enmpnl.ArchiveServer
                Me.pnlArchiveServer.BringToFront()
            Case enmpnl.OnlineLogs
                Me.pnlOnlineLogs.BringToFront()
            Case enmpnl.Connectionstatus
                Me.pnlConnectionStatus.BringToFront()
            Case enmpnl.Alarms
                Me.pnlAlarms.BringToFront()
            Case enmpnl.WebSetting
                Try
                    Process.Start("http://" + EnumMdl.g_main.Setting.SqlServerName + "/index.php")
                Catch ex As Exception

                End Try

        End Select
    End Sub

    Private Sub frmEnterpriseSetting_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Each click flips the cursor, so a second click returns it to Default.
        If Me.Cursor Is System.Windows.Forms.Cursors.Help Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Help
        End If
    End Sub

    Private Sub frmEnterpriseSetting_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    End Sub

    Private Sub rbFarsi_CheckedChanged(sender As Object, e As EventArgs) Handles rbFarsi.CheckedChanged
        ' Captions change only when Farsi becomes unchecked.
        If rbFarsi.Checked Then
            Return
        End If
        Me.tv.Nodes(enmpnl.Alarms).Text = "Alarms"
        Me.tv.Nodes(enmpnl.ArchiveServer).Text = "Archive Server"
        Me.tv.Nodes(enmpnl.Connectionstatus).Text = "connection Status"
        Me.tv.Nodes(enmpnl.General).Text = "General"
        Me.tv.Nodes(enmpnl.IconWindow).Text = "Icon Windows"
        Me.tv.Nodes(enmpnl.LogFile).Text = "Log Files"
        Me.tv.Nodes(enmpnl.OnlineLogs).Text = "Online Logs"
        Me.tv.Nodes(enmpnl.RecordServers).Text = "Record Servers"
        Me.tv.Nodes(enmpnl.Security).Text = "Security"
    End Sub
End Class
