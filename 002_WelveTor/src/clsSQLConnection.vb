' Opens and checks SQL Server connections from one shared connection string, and turns permission
' codes from the security manager into yes/no answers. Callers set sConnectionString and iUserId
' first. SimpleConnectToDB builds on that string and retries on timeouts. The two bGetAccess
' functions fetch a code for a fixed object name and hand it to IsAccessed. Setting bTry to False
' makes a pending connect return Nothing.
Imports System.Data.SqlClient

Public Class clsSQLConnection

    Private Shared m_tmpCon As SqlConnection
    Public Shared bTry As Boolean = True
    Public Shared sConnectionString As String = ""
    Public Shared iUserId As Integer = 0

    Public Const RECORDSLIST As String = "RECORDSLIST"
    Public Const SERVICEMONITORING As String = "ServiceMonitoring"

    ''' <summary>
    ''' Any error from running the query, including one from a broken or closed connection, counts
    ''' as a failed test.
    ''' </summary>
    Private Function TestConnection(ByRef c As SqlConnection) As Boolean
        Try
            Dim cmd As SqlCommand = New SqlCommand("select * from sysobjects", c)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function GetConnectionString() As String
        Return sConnectionString

    End Function

    Public Function SimpleConnectToDB(ByRef cn As SqlConnection _
        , Optional ByVal sDB As String = "NorvivexCo") As SqlConnection
        SimpleConnectToDB = Nothing
        Dim iCount As Int16
        Dim bOnceEver As Boolean = False
        Dim tmpCon As SqlConnection = Nothing
' A new connection is made only when the caller passes none; otherwise the caller's object is
' reused.
TRY_AGAIN:
        If cn Is Nothing Then
            tmpCon = New SqlConnection(GetConnectionString())
        Else
            tmpCon = cn
        End If
        If Not bTry Then Exit Function
        iCount = 0
        bOnceEver = False
TRY_AGAIN1:
        If Not bTry Then Exit Function
        Try
            ' iCount caps the retries: with the checks against 4 below, at most four attempts are
            ' made.
            iCount += 1S
            If tmpCon.State = ConnectionState.Closed Then
                tmpCon.ConnectionString = GetConnectionString()
                tmpCon.Open()
                sConnectionString = GetConnectionString()
            Else
                If Not TestConnection(tmpCon) AndAlso tmpCon.State <> ConnectionState.Connecting Then
                    tmpCon.Close()
                    If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                        cn.Dispose()
                        cn = Nothing
                        GoTo TRY_AGAIN
                    End If
                    tmpCon.ConnectionString = GetConnectionString()
                    tmpCon.Open()
                Else
                    ' An open connection that passes the test is closed and tried again: on the
                    ' second pass iCount is 2, the state is Closed, and the first branch reopens
                    ' it.
                    If iCount < 4 Then
                        tmpCon.Close()
                        GoTo TRY_AGAIN1
                    End If
                End If
            End If
            SimpleConnectToDB = tmpCon
        Catch ex As Exception
            ' Only errors whose message contains "time", such as timeouts, are retried; any other
            ' error returns Nothing.
            If iCount < 4 AndAlso LCase(ex.Message).Contains("time") Then
                GoTo TRY_AGAIN1
            Else
                SimpleConnectToDB = Nothing
            End If
        End Try
    End Function
    Public Function bGetAccessToRR() As Boolean
        Try
            Dim secur As New NorvivexSecurityManager.clsSecurityObjects
            Dim iAccess As Integer = secur.GetAccess(CStr(iUserId), RECORDSLIST)
            Return IsAccessed(iAccess, NorvivexSecurityManager.enmSecurityAccessMod.Read)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function IsAccessed(ByRef ac As Integer, ByVal mode As NorvivexSecurityManager.enmSecurityAccessMod) As Boolean
        If ac = -1 Then Return True
        Dim iMode As Integer = mode
        Dim sAccess As String = ac.ToString, sMode As String = iMode.ToString, sTail As String
        If sAccess.Length < sMode.Length Then Return False
        ' Only the trailing digits of the code are compared, as many as the mode has. Both are
        ' equal-length digit strings, so the text comparison orders them as numbers would. For
        ' example, a code of 31 against a mode of 2 gives the tail "1", which is below "2", so
        ' access is denied.
        sTail = sAccess.Substring(sAccess.Length - sMode.Length)
        If sTail >= sMode Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function bGetAccessToServiceMonitoring() As Boolean
        Try
            Dim secur As New NorvivexSecurityManager.clsSecurityObjects
            Dim iAccess As Integer = secur.GetAccess(CStr(iUserId), SERVICEMONITORING)
            Return IsAccessed(iAccess, NorvivexSecurityManager.enmSecurityAccessMod.Read)
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
