' Deletes the recordings or call-center messages selected in the records list window, choosing a
' routine by the active tab. The toolbar handler checks delete access and routes call-center tabs
' to the message routines and other tabs to DeleteRecords, while DeleteFromCartabls works on the
' cartable records grid. Each routine asks for confirmation, captures the selected rows, then
' calls one database helper per item: Delete and DeleteCC set an IsDeleted flag, DeleteFromCartabl
' strips one id from a record's pipe-separated SecurityCartablID list, and CheckLock reads
' PlayLock. Each helper opens its own connection and closes it in a Finally block. Afterwards the
' selection is cleared and a nearby row is reselected or the cartable list is reloaded.
Option Compare Text
Imports System.Data.SqlClient
Imports MSIAuthentication
Partial Public Class mdiRecordsList
    Inherits System.Windows.Forms.Form

#Region " Inherited "

    ''' <summary>
    ''' Form whose active tab the toolbar handler reads through GetActiveTab; it is declared
    ''' WithEvents so its events can be handled here with Handles clauses.
    ''' </summary>
    Public WithEvents m_Records As frmRecords

#End Region
 
#Region " Delete "

    ''' <summary>
    ''' Removes the selected cartable records, mapping each selected grid row index into
    ''' Records.m_arCartabls. On the cartable records tab a language-specific dialog decides the
    ''' mode: Cancel removes the rows from their cartables only, OK also flags them deleted in
    ''' Records, and any other result aborts. On other tabs bStayInRecords is simply set True.
    ''' </summary>
    Private Sub DeleteFromCartabls()
        ' With no selected rows in the active grid the whole routine does nothing.
        If Me.Records.GetActiveDGV(enmRecordListTabs.Unknown).SelectedRows.Count > 0 Then

            Dim DelCorR As System.Windows.Forms.DialogResult

            Dim bStayInRecords As Boolean
             
            DelCorR = System.Windows.Forms.DialogResult.None
            bStayInRecords = False

            If Me.Records.GetActiveTab = enmRecordListTabs.CartablesRecords Then

                If g_main.Setting.iLanguage = enmLanguage.English_US Then
                    DelCorR = GDelCorR.ShowDialog()
                Else
                    DelCorR = FDelCorR.ShowDialog()
                End If

                ' Cancel leaves bStayInRecords False, so later steps edit cartable membership but
                ' never call Delete.
                If DelCorR = System.Windows.Forms.DialogResult.Cancel Then
                    bStayInRecords = False
                ElseIf DelCorR = System.Windows.Forms.DialogResult.OK Then
                    'Stay in Records List.

                    bStayInRecords = True
                Else
                    ' Closing the dialog any other way returns before anything is confirmed or
                    ' deleted.
                    Exit Sub
                End If
            Else
                bStayInRecords = True
            End If

            ' Row indexes are captured up front; they stay valid as positions in m_arCartabls
            ' because that array is not reloaded until RefreshCartabls near the end.
            Dim arSelectedItem As ArrayList
            Dim i As Integer
            arSelectedItem = New ArrayList
            For i = 0 To Me.Records.GetActiveDGV(enmRecordListTabs.Unknown).SelectedRows.Count - 1
                arSelectedItem.Add(Me.Records.GetActiveDGV(enmRecordListTabs.Unknown).SelectedRows(i).Index)
            Next
            Dim SecurityCartable As TCartabl = Nothing
            If bStayInRecords = False Then
                ' The count shown comes from dgvCartabls, while the rows collected above come from
                ' the active grid.
                If MsgBox("Are you sure you want to delete " & Me.Records.dgvCartabls.SelectedRows.Count.ToString() & " record(s) from cartabls list?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            If bStayInRecords Then
                If MsgBox("Are you sure you want to delete " & Me.Records.dgvCartabls.SelectedRows.Count.ToString() & " record(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                'DeleteFromRecordsListAccessibility
                If Not g_main.m_SimpleSecurityManager.m_UserInfo.bAccessToDRecordsList Then
                End If
            End If
            Dim strLastCartableName As String
            strLastCartableName = ""
            For i = 0 To arSelectedItem.Count - 1
                Dim arLastCartableName() As String

                ' Rows are processed only on the cartable records tab; on any other tab this loop
                ' runs without deleting anything.
                If Me.Records.GetActiveTab = enmRecordListTabs.CartablesRecords Then
                    ' A DBNull SecurityCartablId means the record belongs to no cartable, so a
                    ' Delete play log entry is written and, only if that succeeds and
                    ' bStayInRecords is True, the record is flagged deleted and its grid row
                    ' updated.
                    If IsDBNull(Records.m_arCartabls(arSelectedItem.Item(i))("SecurityCartablId")) Then
                        strLastCartableName = Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId").ToString

                        If m_Playedlogs.AddPlayedLogs(strLastCartableName, False, enmCallInfoActionType.Delete, "") = True Then
                            'deleted in playlog

                            If bStayInRecords Then
                                If Delete(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId"), "") Then  'Delete from Records 
                                    'DeleteFromTableAccessibility
                                    g_main.Mdi.Records.UpdateRows(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId"), "", "")

                                End If
                            End If

                        Else
                            'Error In PlayLog
                        End If
                    Else
                        strLastCartableName = Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("SecurityCartablId")
                        ' The list is pipe-delimited with leading and trailing pipes, e.g. "|3|7|"
                        ' splits into "", "3", "7", "", and the empty pieces are skipped below.
                        arLastCartableName = strLastCartableName.Split("|"c)
                        Dim iCartablIndex As Integer
                        For iCartablIndex = 0 To arLastCartableName.Length - 1

                            If arLastCartableName(iCartablIndex).Length = 0 Then Continue For
                            ' Inactive cartables are skipped, leaving their ids in the record's
                            ' list.
                            If Not IsActiveCartable(arLastCartableName(iCartablIndex)) Then
                                Continue For
                            End If

                            SecurityCartable = g_main.m_SimpleSecurityManager.GetCartablAccessiblility(arLastCartableName(iCartablIndex))

                            ' A found accessibility entry that forbids deletion aborts the whole
                            ' routine; rows already handled in earlier iterations stay changed,
                            ' and the selection clearing and refresh at the end are skipped.
                            If SecurityCartable IsNot Nothing AndAlso SecurityCartable.m_bDelete = False Then
                                If g_main.Setting.iLanguage = enmLanguage.English_US Then
                                    MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                                Else
                                    MsgBox("شما به اين صفحه دسترسي نداريد", MsgBoxStyle.Exclamation)
                                End If
                                Exit Sub
                            End If

                            If bStayInRecords Then
                                ' While the record is locked the user is asked whether to
                                ' continue; Cancel leaves the inner cartable loop, so the rest of
                                ' this row's cartables are skipped and the next selected row is
                                ' processed.
                                While CheckLock(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId").ToString())
                                    If g_main.Setting.iLanguage = EnumMdl.enmLanguage.English_US Then
                                        ' OkCancel (1) Or YesNo (4) gives 5, the RetryCancel
                                        ' button set, and Critical (16) Or Question (32) gives 48,
                                        ' the Exclamation icon, so the user sees Retry and Cancel;
                                        ' Retry continues with the deletion.
                                        If MsgBox("This record is locked! " & vbNewLine & "do you want to continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                                            Exit For
                                        End If
                                        Exit While
                                    Else
                                        ' In this branch there is no Exit While, so any answer
                                        ' other than Cancel re-checks the lock and prompts again
                                        ' until the lock clears or the user cancels.
                                        If MsgBox("اين رکورد قفل شده است" & vbNewLine & "آيا مايل به ادامه هستيد؟", MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                                            Exit For
                                        End If
                                    End If
                                End While

                            End If

                            Dim sCallID, sPath As String
                            sCallID = Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId").ToString
                            sPath = Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("path").ToString
                            sPath = clsFileInfo.GetFilePath(sPath)
                            ' Removes this one cartable id from the record; the record itself is
                            ' only flagged deleted below when it belonged to a single cartable.
                            If DeleteFromCartabl(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId"), arLastCartableName(iCartablIndex), sPath) Then ' Delete from Cartable List 
                                If bStayInRecords Then
                                    'Delete from Records 
                                    strLastCartableName = Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("SecurityCartablId")
                                    ' The in-memory row still holds the list from before this
                                    ' removal, so fewer than four split pieces means one cartable:
                                    ' "|3|" gives 3 pieces and leads to Delete, while "|3|7|"
                                    ' gives 4 and keeps the record. An empty string fails both
                                    ' tests.
                                    If Nothing Is strLastCartableName OrElse (strLastCartableName.Length > 0 AndAlso strLastCartableName.Split("|"c).Length < 4) Then
                                        If Delete(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId"), "") Then
                                            'DeleteFromTableAccessibility
                                            g_main.Mdi.Records.UpdateRows(Me.Records.m_arCartabls(arSelectedItem.Item(i)).Item("CallId"), "", "")
                                        End If
                                    End If
                                End If

                            End If

                        Next
                    End If
                Else

                End If

            Next

            ' Deselecting a row removes it from SelectedRows, so this loop ends once every row is
            ' cleared.
            While (Me.Records.dgvCartabls.SelectedRows.Count > 0)
                Me.Records.dgvCartabls.SelectedRows.Item(0).Selected = False
            End While

            Try

                ' The cartable list is reloaded only when it already had rows, and any exception
                ' from the reload is ignored.
                If Not Me.Records.m_arCartabls Is Nothing AndAlso Me.Records.m_arCartabls.Length > 0 Then
                    Me.Records.RefreshCartabls(True)
                End If
            Catch ex As Exception

            End Try

            Me.Records.dgvCartabls.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Flags selected call-center messages as deleted, on either the call center tab (rows map into
    ''' m_arCC) or the cartable call center tab (rows map into m_arCartabls); only those two tabs
    ''' set arCC.
    ''' </summary>
    Private Sub DeleteFromCC()

        If Me.Records.GetActiveDGV(enmRecordListTabs.Unknown).SelectedRows.Count > 0 Then
            Dim msg As String = "Are you sure you want to delete "
            ' The count shown comes from dgvCC even when the cartable call center grid is active.
            If MsgBox(msg & Me.Records.dgvCC.SelectedRows.Count.ToString() & " Message(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            Dim arSelectedItem As ArrayList
            Dim i As Integer

            arSelectedItem = New ArrayList
            Dim arCC() As DataRow = Nothing
            Dim iTab As enmRecordListTabs = Me.Records.GetActiveTab()
            If iTab = enmRecordListTabs.CallCenter Then
                arCC = Me.Records.m_arCC
            ElseIf iTab = enmRecordListTabs.CartablesCallCenter Then
                arCC = Me.Records.m_arCartabls
            End If
            ' Message ids are read out before any deletion so each one is tied to its row data at
            ' the moment of selection.
            For i = 0 To Me.Records.GetActiveDGV(iTab).SelectedRows.Count - 1
                arSelectedItem.Add(arCC(Me.Records.GetActiveDGV(iTab).SelectedRows(i).Index)("MessageId"))
            Next

            For i = 0 To arSelectedItem.Count - 1
                ' Rows whose database update fails keep their grid state; only successful ids are
                ' passed to UpdateRowsCC.
                If DeleteCC(arSelectedItem(i)) Then ' Delete from CC
                    'DeleteFromTableAccessibility
                    g_main.Mdi.Records.UpdateRowsCC(arSelectedItem(i), "", "")
                End If
            Next
            ' While clearing the selection, the smallest selected index is kept so that row
            ' position can be reselected; e.g. rows 4 and 7 selected give ind = 4, and row 4 is
            ' selected again if the grid still has at least five rows.
            Dim ind As Integer = Integer.MaxValue
            While (Me.Records.GetActiveDGV(iTab).SelectedRows.Count > 0)
                If ind > Me.Records.GetActiveDGV(iTab).SelectedRows.Item(0).Index Then
                    ind = Me.Records.GetActiveDGV(iTab).SelectedRows.Item(0).Index
                End If
                Me.Records.GetActiveDGV(iTab).SelectedRows.Item(0).Selected = False
            End While
            Try
                ' The RowCount check skips reselection when the grid has become shorter than ind;
                ' any other error is ignored.
                If Me.Records.GetActiveDGV(iTab).RowCount > ind Then
                    Me.Records.GetActiveDGV(iTab).Rows(ind).Selected = True
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same flow as DeleteFromCC but fixed to dgvCartablsCC, with row indexes mapped into
    ''' m_arCartabls.
    ''' </summary>
    Private Sub DeleteFromCCCartable()

        If Me.Records.dgvCartablsCC.SelectedRows.Count > 0 Then
            Dim msg As String = "Are you sure you want to delete "
            If MsgBox(msg & Me.Records.dgvCartablsCC.SelectedRows.Count.ToString() & " Message(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            Dim arSelectedItem As ArrayList
            Dim i As Integer

            arSelectedItem = New ArrayList

            For i = 0 To Me.Records.dgvCartablsCC.SelectedRows.Count - 1
                arSelectedItem.Add(Me.Records.m_arCartabls(Me.Records.dgvCartablsCC.SelectedRows(i).Index).Item("MessageId"))
            Next

            For i = 0 To arSelectedItem.Count - 1

                If DeleteCC(arSelectedItem(i)) Then ' Delete from CC
                    'DeleteFromTableAccessibility
                    g_main.Mdi.Records.UpdateRowsCC(arSelectedItem(i), "", "")
                End If
            Next
            ' Same smallest-index reselection as in DeleteFromCC, applied to the cartable call
            ' center grid.
            Dim ind As Integer = Integer.MaxValue
            While (Me.Records.dgvCartablsCC.SelectedRows.Count > 0)
                If ind > Me.Records.dgvCartablsCC.SelectedRows.Item(0).Index Then
                    ind = Me.Records.dgvCartablsCC.SelectedRows.Item(0).Index
                End If
                Me.Records.dgvCartablsCC.SelectedRows.Item(0).Selected = False
            End While
            Try
                If Me.Records.dgvCartablsCC.RowCount > ind Then
                    Me.Records.dgvCartablsCC.Rows(ind).Selected = True
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as DeleteFromCC for the call-center search results, mapping rows of dgvSearchCC
    ''' into m_arSearchCC.
    ''' </summary>
    Private Sub DeleteFromCCSearch()

        If Me.Records.dgvSearchCC.SelectedRows.Count > 0 Then
            Dim msg As String = "Are you sure you want to delete "
            If MsgBox(msg & Me.Records.dgvSearchCC.SelectedRows.Count.ToString() & " Message(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            Dim arSelectedItem As ArrayList
            Dim i As Integer

            arSelectedItem = New ArrayList

            For i = 0 To Me.Records.dgvSearchCC.SelectedRows.Count - 1
                arSelectedItem.Add(Me.Records.m_arSearchCC(Me.Records.dgvSearchCC.SelectedRows(i).Index).Item("MessageId"))
            Next

            For i = 0 To arSelectedItem.Count - 1
                If DeleteCC(arSelectedItem(i)) Then ' Delete from CC
                    'DeleteFromTableAccessibility
                    g_main.Mdi.Records.UpdateRowsCC(arSelectedItem(i), "", "")
                End If
            Next
            ' Same smallest-index reselection as in DeleteFromCC, applied to the search results
            ' grid.
            Dim ind As Integer = Integer.MaxValue
            While (Me.Records.dgvSearchCC.SelectedRows.Count > 0)
                If ind > Me.Records.dgvSearchCC.SelectedRows.Item(0).Index Then
                    ind = Me.Records.dgvSearchCC.SelectedRows.Item(0).Index
                End If
                Me.Records.dgvSearchCC.SelectedRows.Item(0).Selected = False
            End While
            Try
                If Me.Records.dgvSearchCC.RowCount > ind Then
                    Me.Records.dgvSearchCC.Rows(ind).Selected = True
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Menu handler for Delete: CheckAccess must pass before any routine runs. The cartable records
    ''' tab does nothing here, both call-center tabs go to DeleteFromCC, search results go to
    ''' DeleteFromCCSearch, and any other tab goes to DeleteRecords.
    ''' </summary>
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        If Not CheckAccess(enmSecurityAccessMod.Delete, enmRecordListTabs.Unknown) Then
            Exit Sub
        End If


        ' Exceptions from the chosen routine are caught and ignored, so a failure mid-delete shows
        ' no message from here.
        Try

            Dim iTab As enmRecordListTabs = m_Records.GetActiveTab()
            Select Case iTab
                Case enmRecordListTabs.CartablesRecords

                Case enmRecordListTabs.CartablesCallCenter
                    DeleteFromCC()
                Case enmRecordListTabs.CallCenter
                    DeleteFromCC()
                Case enmRecordListTabs.CallCentersSearchResult
                    DeleteFromCCSearch()
                Case Else
                    DeleteRecords(iTab)
            End Select

        Catch ex As Exception

        End Try
        Exit Sub


    End Sub

#End Region

    ''' <summary>
    ''' Reports whether a call is play-locked by reading its PlayLock value: DBNull or 0 gives
    ''' False, 1 gives True, and a query error gives False. With no connection, or with any other
    ''' value, the function ends without a Return and yields the Boolean default False.
    ''' </summary>
    Private Function CheckLock(ByVal sCallId As String) As Boolean
        ' PlayLock
        Dim objcon As New MSIDatabase.clsSQLConnection
        Dim cmd As New SqlCommand("", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then
            Exit Function
        End If

        Dim sql As String = "Select PlayLock From " + g_main.Setting.strCallInfoTable + "  Where CallId = @CallId"
        cmd.CommandText = sql
        ' The call id is passed as a parameter rather than placed in the SQL text.
        cmd.Parameters.AddWithValue("@CallId", sCallId)
        Try

            Dim obj As Object = cmd.ExecuteScalar()
            If IsDBNull(obj) Then
                Return False
            End If
            If obj = 0 Then
                Return False
            End If
            If obj = 1 Then
                Return True
            End If

        Catch ex As Exception
            Return False
        Finally
            If Not cmd.Connection Is Nothing Then
                cmd.Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Marks one call record as deleted after writing a Delete entry to the play log, whose result
    ''' is ignored. It returns False only when no connection is opened; once the update is attempted
    ''' the result is True whether or not it succeeded.
    ''' </summary>
    Private Function Delete(ByRef g As Guid, ByVal sPath As String) As Boolean

        Dim objcon As New MSIDatabase.clsSQLConnection
        Dim cmd As New SqlCommand("", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then

            Exit Function
        End If

        Try
            If m_Playedlogs.AddPlayedLogs(g.ToString(), False, enmCallInfoActionType.Delete, "") = True Then
                'deleted in playlog

            Else
                'Error In PlayLog
            End If
        Catch ex As Exception

        End Try

        ' The PlayLock condition leaves locked calls untouched, so a locked record stays undeleted
        ' even though the function reports True.
        Dim sql As String = "Update " + g_main.Setting.strCallInfoTable + " set IsDeleted = 1 " _
                               & " Where CallId = '" & g.ToString() & "' And (PlayLock = 0 or PlayLock is Null)"

        cmd.CommandText = sql


        Try
            cmd.ExecuteNonQuery()
            Delete = True

        Catch ex As Exception
            Delete = True
        Finally
            If Not cmd.Connection Is Nothing Then
                cmd.Connection.Close()
            End If
        End Try

        Try
            Delete = True
        Catch ex As Exception
            Delete = False
        End Try

    End Function

    ''' <summary>
    ''' Removes one cartable id from a call's SecurityCartablID list and then lets
    ''' DeleteFromCartablePath finish using the same command. Example: with the stored list "|3|7|",
    ''' removing "7" replaces "7|" and leaves "|3|", while removing "3" from "|3|" matches the whole
    ''' string and stores an empty list.
    ''' </summary>
    Private Function DeleteFromCartabl(ByRef g As Guid, ByVal sCartableId As String, ByVal path As String) As Boolean
        Dim objcon As New MSIDatabase.clsSQLConnection
        Dim cmd As New SqlCommand("", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If (cmd.Connection Is Nothing) Then
            Exit Function
        End If
        Dim obSecurityCartabls As New clsSecurityCartabls
        Dim strCartableIds As String = obSecurityCartabls.GetLastCartableSetting(g.ToString())
        ' Under Option Compare Text this equality test ignores letter case.
        If strCartableIds = "|" & sCartableId & "|" Then
            strCartableIds = ""
        Else
            strCartableIds = strCartableIds.Replace(sCartableId & "|", "")
        End If
        Dim strsql As String = "UPDATE " + g_main.Setting.strCallInfoTable + " SET " + g_main.Setting.strCallInfoTable + ".SecurityCartablID = @SecurityCartablID " _
                               & " Where CallId = '" & g.ToString() & "'"

        cmd.CommandText = strsql
        cmd.Parameters.AddWithValue("@SecurityCartablID", strCartableIds)
        Try
            cmd.ExecuteNonQuery()
            ' Parameters are cleared so the command and its still-open connection can be reused by
            ' DeleteFromCartablePath; the connection is closed in Finally only after that call.
            cmd.Parameters.Clear()
            DeleteFromCartablePath(g.ToString(), sCartableId, path, cmd)

            DeleteFromCartabl = True

        Catch ex As Exception
            ' Errors from either update are shown to the user and reported as False.
            ShowError(ex.Message, "Save Comment", enmLogState.Mediume)
            DeleteFromCartabl = False
        Finally
            If Not cmd.Connection Is Nothing Then
                cmd.Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Flags one call-center message as deleted by MessageID; returns False when no connection is
    ''' opened or the update throws, otherwise True.
    ''' </summary>
    Private Function DeleteCC(ByRef iMessageId As Integer) As Boolean
        DeleteCC = False
        Dim objcon As New MSIDatabase.clsSQLConnection
        Dim cmd As New SqlCommand("", objcon.SimpleConnectToDB(Nothing, "NorvivexCo"))
        If cmd.Connection Is Nothing Then
            Exit Function
        End If

        Dim sql As String = "Update " + g_main.Setting.strCallCenterTable + " set IsDeleted = 1 " _
                               & " Where MessageID = " & iMessageId.ToString()

        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()
            DeleteCC = True

        Catch ex As Exception
            ShowError(ex.Message, "Save Comment", enmLogState.Mediume)
            DeleteCC = False
        Finally
            If Not cmd.Connection Is Nothing Then
                cmd.Connection.Close()
            End If
        End Try
    End Function

End Class
