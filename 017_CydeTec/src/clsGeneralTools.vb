Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' SQL helpers the lists use: fill a table from a query, and spread a query over the monthly
''' copies of the call tables (OfflineCallInfo_xxx, CallCenterMessage_xxx) with UNION ALL.
''' </summary>
Public Class clsGeneralTools

    ''' <summary>Fills dt with the rows of sQuery; False with the message in sError when it fails.</summary>
    Public Shared Function FillDataTable(ByVal sConnectionString As String, ByVal sQuery As String, ByRef dt As DataTable, ByRef sError As String, ByVal sDataBase As String) As Boolean
        Try
            If dt Is Nothing Then dt = New DataTable
            Using cn As New SqlConnection(sConnectionString)
                cn.Open()
                If sDataBase IsNot Nothing AndAlso sDataBase.Length > 0 Then cn.ChangeDatabase(sDataBase)
                Using da As New SqlDataAdapter(sQuery, cn)
                    da.SelectCommand.CommandTimeout = 0
                    da.Fill(dt)
                End Using
            End Using
            sError = ""
            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>The base table and its monthly copies (base_xxx), base first.</summary>
    Public Shared Function GetMonthlyTables(ByVal sConnectionString As String, ByVal sBaseTable As String) As List(Of String)
        Dim r As New List(Of String)
        r.Add(sBaseTable)
        Dim dt As New DataTable
        Dim sErr As String = ""
        Dim q As String = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME LIKE '" & sBaseTable & "[_]%' ORDER BY TABLE_NAME"
        If FillDataTable(sConnectionString, q, dt, sErr, "") Then
            For Each row As DataRow In dt.Rows
                r.Add(row(0).ToString)
            Next
        End If
        Return r
    End Function

    ''' <summary>
    ''' Runs sQuery over every table named base or base_xxx: each copy replaces the table name in
    ''' the query, the copies are joined with UNION ALL and sOrder is put after the whole.
    ''' </summary>
    Public Shared Function MakeQueryForAllTables(ByVal sConnectionString As String, ByVal sQuery As String, ByVal sBaseTable As String, ByVal sOrder As String) As String
        Dim re As New Regex("\b" & sBaseTable & "(_\w+)?\b", RegexOptions.IgnoreCase)
        Dim parts As New List(Of String)
        For Each t As String In GetMonthlyTables(sConnectionString, sBaseTable)
            Dim sTable As String = t
            parts.Add(re.Replace(sQuery, Function(m As Match) sTable))
        Next
        Return "SELECT * FROM (" & String.Join(" UNION ALL ", parts) & ") AS AllTables " & sOrder
    End Function

    Public Shared Function MakeQueryForAllCallInfoTable(ByVal sConnectionString As String, ByVal sQuery As String, ByVal sOrder As String) As String
        Return MakeQueryForAllTables(sConnectionString, sQuery, "OfflineCallInfo", sOrder)
    End Function

    Public Shared Function MakeQueryForAllCallCenterMsgTable(ByVal sConnectionString As String, ByVal sQuery As String, ByVal sOrder As String) As String
        Return MakeQueryForAllTables(sConnectionString, sQuery, "CallCenterMessage", sOrder)
    End Function
End Class
