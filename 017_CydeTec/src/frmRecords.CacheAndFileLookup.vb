' Keeps cached row arrays behind four grids in step with a record change, and finds the files that
' belong to a record on disk. UpdateCache stores the target GUID in a shared field, and
' Update_Played reads it as the Array.FindIndex predicate, so the field must be set before each
' search. K_Get_Record_FilePath tries the stored audio path first and then fallback paths.
' GetaiContent reads the AI analysis text at the path built by K_Get_ai_FilePath.
Option Compare Text
Partial Public Class frmRecords
    Inherits Form

    Private Shared Function Update_Played(row As DataRow) As Boolean
        ' Option Compare Text makes this GUID match case-insensitive.
        Return row(0).ToString = m_PlayedGuid
    End Function
    Public Sub UpdateCache(sGuid As String, tab As enmRecordListTabs, sFiled As String, Optional nVal As Int32 = 1, Optional sVal As String = "")
        ' Set first because the shared predicate takes only the row and reads the GUID from this
        ' field.
        m_PlayedGuid = sGuid
        ' Unknown falls into every branch below, so all four caches get updated.
        If tab = enmRecordListTabs.AllRecords OrElse tab = enmRecordListTabs.Unknown Then
            Try
                Dim n As Int32 = Array.FindIndex(m_ar, AddressOf Update_Played)
                If n >= 0 Then
                    ' IIf evaluates both values; an empty sVal stores nVal, so a call with only
                    ' the first three arguments stores 1.
                    m_ar(n).Item(sFiled) = IIf(sVal.Length = 0, nVal, sVal)
                    dgv.Refresh()
                End If
            Catch ex As Exception
            End Try
        End If
        If tab = enmRecordListTabs.RecordsSearchResult OrElse tab = enmRecordListTabs.Unknown Then
            Try
                ' Unlike m_ar, this cache is searched only when it is non-null and holds fewer
                ' than 20000 rows; the fax and cartable branches keep the same rule.
                If m_arSearch IsNot Nothing AndAlso m_arSearch.Length < 20000 Then
                    Dim n As Int32 = Array.FindIndex(m_arSearch, AddressOf Update_Played)
                    If n >= 0 Then
                        m_arSearch(n).Item(sFiled) = IIf(sVal.Length = 0, nVal, sVal)
                        dgvSearch.Refresh()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        If tab = enmRecordListTabs.CartablesCallCenter _
            OrElse tab = enmRecordListTabs.CartablesRecords _
            OrElse tab = enmRecordListTabs.Unknown Then
            Try
                If m_arCartabls IsNot Nothing AndAlso m_arCartabls.Length < 20000 Then
                    Dim n As Int32 = Array.FindIndex(m_arCartabls, AddressOf Update_Played)
                    If n >= 0 Then
                        m_arCartabls(n).Item(sFiled) = IIf(sVal.Length = 0, nVal, sVal)
                        dgvCartabls.Refresh()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        If tab = enmRecordListTabs.Fax OrElse tab = enmRecordListTabs.Unknown Then
            Try
                If m_arFax IsNot Nothing AndAlso m_arFax.Length < 20000 Then
                    Dim n As Int32 = Array.FindIndex(m_arFax, AddressOf Update_Played)
                    If n >= 0 Then
                        m_arFax(n).Item(sFiled) = IIf(sVal.Length = 0, nVal, sVal)
                        dgvFax.Refresh()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Tries paths in order: the given path, the rebuilt path, then the rebuilt path with .mp3,
    ''' then with .Wav. For example, a missing rebuilt x.ogg leads to checks of x.mp3 and then
    ''' x.Wav.
    ''' </summary>
    Public Function K_Get_Record_FilePath(ByVal sPath As String) As String
        Try
            Dim fi As New IO.FileInfo(sPath)
            If fi.Exists = True Then
                Return sPath
            End If
        Catch ex As Exception
        End Try
        g_main.p_LogMgr.Addlog(String.Format("database path is diffrent with real path: {0}...", sPath), enmLogState.None)
        sPath = ConstructPath(sPath, "Mp3_or_Wave")
        Try
            Dim fiConstructed As New IO.FileInfo(sPath)
            If fiConstructed.Exists = True Then
                Return sPath
            End If
            ' The extension changes inside the Try, so if the check throws, the next step tests
            ' the same path again.
            sPath = IO.Path.ChangeExtension(sPath, ".mp3")
        Catch ex As Exception
        End Try
        Try
            Dim fiMp3 As New IO.FileInfo(sPath)
            If fiMp3.Exists = True Then
                Return sPath
            End If
            sPath = IO.Path.ChangeExtension(sPath, ".Wav")
        Catch ex As Exception
        End Try
        Try
            Dim fiWav As New IO.FileInfo(sPath)
            If fiWav.Exists = False Then
                MsgBox("فایل مکالمه یافت نشد" & vbNewLine & sPath)
                ' An empty string means no candidate exists; an exception in this last check makes
                ' the function return Nothing.
                Return ""
            End If
            Return sPath
        Catch ex As Exception
        End Try
    End Function

    Private Function K_Get_ai_FilePath() As String
        Dim RecordId As String = ""
        Dim sPath As String = GetRealPath(RecordId, 0, True, GetActiveTab(), True)
        If String.IsNullOrEmpty(sPath) Then
            MsgBox("فایل تحلیل هوش مصنوعی یافت نشد")
            ' Returns Nothing here, so GetaiContent's File.Exists check fails and shows its own
            ' message as well.
            Exit Function
        End If
        Return ConstructPath(sPath, "ai")
    End Function

    Private Function GetaiContent() As String
        Try
            Dim sPath As String = K_Get_ai_FilePath()

            If Not IO.File.Exists(sPath) Then
                MsgBox("فایل تحليل هوش مصنوعي يافت نشد: " & sPath)
                Return ""
            End If

            ' Read as UTF-8; on any exception the error is shown and Nothing is returned.
            Return IO.File.ReadAllText(sPath, System.Text.Encoding.UTF8)

        Catch ex As Exception
            ShowError(ex.Message, "نمایش تحليل هوش مصنوعي", enmLogState.Mediume)
        End Try
    End Function

End Class
