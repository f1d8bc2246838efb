''' <summary>
''' Repeatedly loads rows through CNorvivexCo.ImportAdd into a shared DataTable and registers each
''' row's cartable numbers with AddOfflineCartable. Init must run first: it connects the CNorvivexCo
''' instance and builds a worker thread around tr_Import. That loop runs while
''' GVal.g_TCPServer.Enable is true and hands non-empty results to ImportCartable. Failures go to
''' GVal.g_LogFile instead of ending the loop.
''' </summary>
Public Class clsImportOldCartable
    Public m_Telsaco As CNorvivexCo
    Private m_tr As Threading.Thread
    Private m_tb As DataTable
    Private m_bActive As Boolean = False


    Sub Init()
        m_Telsaco = New CNorvivexCo
        m_Telsaco.Connect()
        ' Constructing the thread does not start it.
        m_tr = New Threading.Thread(AddressOf tr_Import)
        m_tb = New DataTable
    End Sub

    Public Property Enable() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Private Sub ImportCartable()
        Try
            Dim ID As String = ""
            Dim Cartables = ""
            Dim CartNo As Integer = 0
            Dim arrcart() As String = Nothing
            Dim b_IsChanged As Boolean = False
            For i = 0 To m_tb.Rows.Count - 1
                ID = m_tb.Rows(i)(0).ToString()
                Cartables = m_tb.Rows(i)(1).ToString()
                b_IsChanged = False
                ' Column 1 holds numbers separated by '|'. For "3|x|7" the row's ID gets cartables
                ' 3 and 7, while "x" fails TryParse and is skipped.
                arrcart = Cartables.Split("|"c)
                For j = 0 To arrcart.Length - 1
                    If Int32.TryParse(arrcart(j), CartNo) Then
                        Try
                            If m_Telsaco.AddOfflineCartable(ID, CartNo) Then
                                b_IsChanged = False
                            End If
                        Catch ex As Exception
                            ' Errors are caught for each number, so one failing cartable does not
                            ' stop the rest of the row.
                            GVal.g_LogFile.AddLog("Error in add old cartable " & ID & ":" & ex.Message & "in import old cartables")
                        End Try
                    End If

                Next
            Next
        Catch ex As Exception
            GVal.g_LogFile.AddLog("Error in Import old cartables:" & ex.Message & "in import old cartables")
        End Try

    End Sub
    Private Sub tr_Import()
        While GVal.g_TCPServer.Enable
            Try
                ' The table is emptied on each pass so that rows from the previous import are not
                ' handled again.
                m_tb.Clear()
                If (m_Telsaco.ImportAdd(m_tb)) Then
                    If m_tb.Rows.Count > 0 Then
                        ImportCartable()
                    End If
                End If
            Catch ex As Exception
                GVal.g_LogFile.AddLog("Error in Last Import old cartables:" & ex.Message & "in import old cartables")
            End Try
        End While
    End Sub

End Class
