Imports System.Data.SqlClient
Public Class clsSQLConnection
    Public Const RECORDSLIST As String = "RECORDSLIST" 'RecordsList
    Public Const SERVICEMONITORING As String = "ServiceMonitoring"
    Shared m_tmpCon As SqlConnection

    ''' <summary>
    ''' Shared switch read before each connection attempt: while it is False, SimpleConnectToDB
    ''' returns Nothing instead of connecting.
    ''' </summary>
    Public Shared bTry As Boolean = True
    ''' <summary>
    ''' Shared connection string that GetConnectionString returns for every connection opened here.
    ''' </summary>
    Public Shared sConnectionString As String = ""
    ''' <summary>
    ''' User whose rights bGetAccessToRR and bGetAccessToServiceMonitoring look up.
    ''' </summary>
    Public Shared iUserId As Integer = 0

    ''' <summary>
    ''' Probes the connection by running a query against sysobjects; any exception, including one on
    ''' a closed connection, gives False.
    ''' </summary>
    Private Function TestConnection(ByRef c As SqlConnection) As Boolean
        Try
            Dim cc As New SqlCommand("select * from sysobjects", c)
            cc.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function GetConnectionString() As String
        Return sConnectionString
    End Function

    ''' <summary>
    ''' Returns an open connection, reusing cn when given, or Nothing when bTry is False or opening
    ''' fails.
    ''' </summary>
    Public Function SimpleConnectToDB(ByRef cn As SqlConnection, Optional ByVal sDB As String = "NorvivexCo") As SqlConnection
        Dim cn1 As SqlConnection = Nothing
        Do
            If cn Is Nothing Then
                cn1 = New SqlConnection(GetConnectionString)
            Else
                cn1 = cn
            End If

            If bTry = False Then Return Nothing

            Dim i As Short = 0
            Dim bGoOut As Boolean = False

            Do
                If bTry = False Then Return Nothing
                Try
                    i += 1
                    ' A closed connection is opened with the shared string and returned straight
                    ' away.
                    If cn1.State = ConnectionState.Closed Then
                        cn1.ConnectionString = GetConnectionString()
                        cn1.Open()
                        sConnectionString = GetConnectionString()
                    Else
                        ' An already open, working connection is closed and reopened while fewer
                        ' than four attempts have been made, so a passed-in open connection comes
                        ' back freshly opened.
                        If TestConnection(cn1) OrElse cn1.State = ConnectionState.Connecting Then
                            'OK
                            If i < 4 Then
                                cn1.Close()
                                Continue Do
                            End If
                        Else

                            cn1.Close()
                            If Not cn Is Nothing Then
                                If cn.State = ConnectionState.Open Then
                                    cn.Dispose()
                                    cn = Nothing
                                    Exit Do
                                End If
                            End If
                            cn1.ConnectionString = GetConnectionString()
                            cn1.Open()
                        End If
                    End If

                Catch ex As Exception

                    ' Errors whose message contains "time" are retried within the same attempt
                    ' limit; any other error, or a fourth failure, returns Nothing.
                    If i < 4 AndAlso LCase(ex.Message).Contains("time") Then
                        Continue Do
                    End If

                    Return Nothing
                End Try
                Return cn1
            Loop
        Loop
    End Function


    Function bGetAccessToRR() As Boolean
        Try
            Dim clsSec As New clsSecurityObjects
            Dim ac As Integer = clsSec.GetAccess(iUserId, RECORDSLIST)
            bGetAccessToRR = clsSQLConnection.IsAccessed(ac, enmSecurityAccessMod.Read)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' An access value of -1 grants every mode. Otherwise the trailing digits of ac, as many as
    ''' mode has, are compared as text with mode's digits. For example, ac 13 checked against a mode
    ''' of 2 gives tail "3", which is at least "2", so True.
    ''' </summary>
    Public Shared Function IsAccessed(ByRef ac As Integer, ByVal mode As enmSecurityAccessMod) As Boolean
        If ac = -1 Then Return True

        Dim iMode As Integer = mode
        Dim sAccess As String = ac.ToString
        Dim sMode As String = iMode.ToString
        If (sAccess.Length < sMode.Length) Then Return 0
        Dim sTail As String = sAccess.Substring(sAccess.Length - sMode.Length)
        If (sTail >= sMode) Then Return 1
        IsAccessed = 0
    End Function

    ''' <summary>
    ''' Any exception while reading the rights counts as no access.
    ''' </summary>
    Function bGetAccessToServiceMonitoring() As Boolean
        Try
            Dim clsSec As New clsSecurityObjects
            Dim ac As Integer = clsSec.GetAccess(iUserId, SERVICEMONITORING)
            bGetAccessToServiceMonitoring = clsSQLConnection.IsAccessed(ac, enmSecurityAccessMod.Read)
        Catch ex As Exception
            Return False
        End Try

    End Function
End Class
