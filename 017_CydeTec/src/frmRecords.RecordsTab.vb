Imports System.Globalization

''' <summary>
''' The records tab: its data caches are made when the window loads, bwRefresh reads the page of
''' calls (clsVirtualCache) in the background, and the virtual grid dgv takes its cells from m_ar.
''' </summary>
Partial Public Class frmRecords

    Private Sub frmRecords_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        s_Vch = New clsVirtualCache
        m_vcCC = New clsCallCenterVirtualCache
        m_vcFax = New clsFaxVirtualCache
        m_vcCartabls = New clsCartablsVirtualCache
        m_rec = New clsRecord
        m_srec = New clsRecord
        m_PCal = New PersianCalendar
    End Sub

    ''' <summary>Reads the current page of calls (the first 30 only while m_bTop30) and their total.</summary>
    Private Sub bwRefresh_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwRefresh.DoWork
        If m_bTop30 Then
            s_Vch.Top30()
        Else
            s_Vch.All()
        End If
        Dim ds As DataSet = s_Vch.Ds
        Dim total As Long = s_Vch.RecordsCount()
        e.Result = New Object() {ds, total}
    End Sub

    Private Sub bwRefresh_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwRefresh.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            g_main.p_LogMgr.Addlog(e.Error.ToString, enmLogState.Mediume)
            ShowError(e.Error.Message, "Refresh records", enmLogState.Mediume)
            Return
        End If
        Dim r() As Object = CType(e.Result, Object())
        Dim ds As DataSet = CType(r(0), DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return
        m_ds = ds
        m_ar = m_ds.Tables(0).Select()
        m_count = CLng(r(1))
        ' The count handler only grows the grid, so a shorter page shrinks it here first.
        If dgv.RowCount > m_ar.Length Then dgv.RowCount = m_ar.Length
        RaiseEvent OnCountChanged(m_ar.Length, m_count)
        dgv.Refresh()
    End Sub

    Private Shared Function CellText(ByVal o As Object) As String
        If o Is Nothing OrElse IsDBNull(o) Then Return ""
        Return o.ToString.Trim
    End Function

    ''' <summary>The cell of the records grid, from the row of m_ar behind it.</summary>
    Private Sub dgv_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles dgv.CellValueNeeded
        RecordCellValue(dgv.Columns(e.ColumnIndex).Name, e, m_ar, s_Vch.m_iStart)
    End Sub

    ''' <summary>
    ''' A cell of a records grid (records, search result, cartables, fax), by the name of the
    ''' records grid's column at the same place, from the row of ar behind it.
    ''' </summary>
    Private Sub RecordCellValue(ByVal sColumn As String, ByVal e As DataGridViewCellValueEventArgs, ByVal ar() As DataRow, ByVal iStart As Integer)
        Try
            If ar Is Nothing OrElse e.RowIndex >= ar.Length Then Return
            Dim row As DataRow = ar(e.RowIndex)
            Select Case sColumn
                Case "colPlayed"
                    Dim n As Integer = 0
                    Integer.TryParse(CellText(row("played")), n)
                    If n >= 0 AndAlso n < imgPlayed.Images.Count Then e.Value = imgPlayed.Images(n)
                Case "colRow"
                    e.Value = iStart + e.RowIndex + 1
                Case "colPhoneBookName" : e.Value = CellText(row("PhoneBookName"))
                Case "colServer" : e.Value = CellText(row("ServerName"))
                Case "colCardId" : e.Value = CellText(row("CardId"))
                Case "colChannelId" : e.Value = CellText(row("ChannelId"))
                Case "colChannelName" : e.Value = CellText(row("ChannelName"))
                Case "colCid" : e.Value = m_rec.CheckHWCid(e, ar, s_Vch.m_RepPhoneDataTable)
                Case "colCidType" : e.Value = CellText(row("CIDType"))
                Case "colCallType"
                    e.Value = s_Vch.GetCallType(CShort(Val(CellText(row("CallType")))))
                Case "colCallNumbers" : e.Value = m_rec.CheckHWCall(e, ar)
                Case "colDuration" : e.Value = m_rec.Getduration(CULng(Val(CellText(row("Duration")))))
                Case "colSubscriber" : e.Value = m_rec.CheckHWSubscriber(e, ar)
                Case "colRingCount" : e.Value = CellText(row("RingCount"))
                Case "colStartSaveType" : e.Value = CellText(row("StartSaveMode"))
                Case "colEndSaveType" : e.Value = CellText(row("EndSaveMode"))
                Case "colSWCall" : e.Value = CellText(row("SWCall"))
                Case "colSWCid" : e.Value = CellText(row("SWCid"))
                Case "colPBXCall" : e.Value = CellText(row("PBXCall"))
                Case "colPBXCid" : e.Value = CellText(row("PBXCid"))
                Case "colGregoriansaveDate" : e.Value = m_rec.FormatDate(CellText(row("GregorianSaveDate")))
                Case "colPersiansaveDate" : e.Value = m_rec.FormatDate(CellText(row("PersianSaveDate")))
                Case "colSaveTime" : e.Value = m_rec.formatTime(CInt(Val(CellText(row("SaveTime")))))
                Case "colPath" : e.Value = CellText(row("Path"))
                Case "colWeekDay" : e.Value = m_rec.GetdayOfWeek(g_main.Setting.iLanguage, CShort(Val(CellText(row("DayOfweek")))))
                Case "colComment" : e.Value = CellText(row("Comment"))
                Case "colMDC" : e.Value = CellText(row("Mdc"))
                Case "colIsMark" : e.Value = CellText(row("IsMark")) = "1" OrElse CellText(row("IsMark")).ToLower = "true"
                Case "colLock"
                    ' The lock images are blank placeholders (no .resx came with the code).
                    e.Value = imgPlayed.Images(IIf(CellText(row("lock")) = "1", 1, 0))
            End Select
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in the records grid", enmLogState.high)
        End Try
    End Sub
End Class
