' Defines two plain data holders, one for a channel and one for a per-item permission record, plus
' a helper that opens or reuses a SQL Server connection. SimpleConnectToDB takes an optional
' existing connection and checks it against the server and database in the application settings.
' When they differ, or when the connection fails a test query, it reopens the connection with the
' global connection string. It reports each state change to the main form through BeginInvoke and
' logs through the main log manager. Shared fields carry the last server and connection string
' across instances, and bTry acts as a switch that makes any call return Nothing.
Option Compare Text
Imports System.Data.SqlClient
Public Class TChannel
    Public m_sServer As String
    Public m_nCardNum As String
    Public m_channelnum As String
    Public m_sChannelName As String
    Public m_nChannelId As Integer
    Public m_bActive As Boolean
End Class

Public Class TCartabl
    Public m_sId As String
    Public m_bRead As Boolean
    Public m_bEdit As Boolean
    Public m_bDelete As Boolean
    Public m_bPlay As Boolean
End Class
Public Class clsSQLConnection
    ''' <summary>
    ''' Holds the server last used. Option Compare Text makes the comparison with the settings value
    ''' ignore case.
    ''' </summary>
    Shared m_sServer As String = ""
    Shared m_sDB As String = "NorvivexCo"
    Shared m_bInGetAccess As Boolean = False
    ''' <summary>
    ''' Checked before the loop and before every attempt, so setting it to False from elsewhere
    ''' stops a connect in progress.
    ''' </summary>
    Public Shared bTry As Boolean = True
    Shared m_tmpCon As SqlClient.SqlConnection
    Public Shared nTries As enmSqlConnectionTries = enmSqlConnectionTries.UserSetting

    Public Shared sConnectionString As String = ""
    ''' <summary>
    ''' Reports False for any exception the test query raises, whether the connection is broken or
    ''' the query itself fails.
    ''' </summary>
    Private Function TestConnection(ByRef c As SqlClient.SqlConnection) As Boolean
        Try
            Dim CMD As New SqlClient.SqlCommand("select * from sysobjects", c)
            CMD.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves nTries one step around a fixed cycle: DefaultTry, NextDefualtTry, SeconfDefaultTry,
    ''' ThirdDefaultTry, ForthDefaultTry, UserSetting, then back to DefaultTry.
    ''' </summary>
    Private Function FalidConnection() As Boolean
        Select Case nTries
            Case enmSqlConnectionTries.DefaultTry
                nTries = enmSqlConnectionTries.NextDefualtTry

            Case enmSqlConnectionTries.NextDefualtTry
                nTries = enmSqlConnectionTries.SeconfDefaultTry

            Case enmSqlConnectionTries.SeconfDefaultTry
                nTries = enmSqlConnectionTries.ThirdDefaultTry

            Case enmSqlConnectionTries.ThirdDefaultTry
                nTries = enmSqlConnectionTries.ForthDefaultTry

            Case enmSqlConnectionTries.ForthDefaultTry
                nTries = enmSqlConnectionTries.UserSetting

            Case enmSqlConnectionTries.UserSetting
                nTries = enmSqlConnectionTries.DefaultTry
        End Select
    End Function
    ''' <summary>
    ''' cn is ByRef because the method may dispose the caller's connection and set it to Nothing.
    ''' The result is the connection to use, or Nothing on failure or when bTry is False.
    ''' </summary>
    Public Function SimpleConnectToDB(ByRef cn As SqlClient.SqlConnection, Optional ByVal sDB As String = "NorvivexCo") As SqlClient.SqlConnection
        g_main.p_LogMgr.Addlog("SimpleConnectToDB called with cn=" & IIf(cn Is Nothing, "Nothing", "Not Nothing") & ", sDB=" & sDB, EnumMdl.enmLogState.high)
        Dim tmpcn As SqlClient.SqlConnection = Nothing
        Dim bIschange As Boolean = False
        If m_sServer.Length = 0 Then
            bIschange = True
        End If

        ' Upper-cased because String.Contains is ordinal and is not affected by Option Compare
        ' Text.
        Dim sConnect As String = UCase(EnumMdl.g_main.Setting.SqlServerName)
nexPartIteration:
        Do
            If cn Is Nothing Then
                tmpcn = New SqlClient.SqlConnection(gConnectionString.g_strConnectionString)
                m_sServer = sConnect
            Else
                tmpcn = cn
            End If
            If bTry = False Then Return Nothing
            ' For example, if the setting is SRV1 but the connection string names SRV2, the
            ' Contains check fails and the connection is closed so the inner loop reopens it.
            If m_sServer <> sConnect OrElse Not UCase(tmpcn.ConnectionString).Contains(sConnect) OrElse m_sDB <> EnumMdl.g_main.Setting.sDBName Then
                tmpcn.Close()
                bIschange = True
            End If

            ' Each pass of the outer loop allows up to four attempts.
            Dim nAttempt As Int16 = 0
            Dim bCnComplete As Boolean = False


            Do
                If bTry = False Then Return Nothing
                Try
                    nAttempt += 1
                    If tmpcn.State = ConnectionState.Closed Then
                        tmpcn.ConnectionString = gConnectionString.g_strConnectionString
                        EnumMdl.g_main.BeginInvoke(EnumMdl.g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.Connecting)
                        tmpcn.Open()
                        sConnectionString = gConnectionString.g_strConnectionString
                        m_sServer = sConnect
                        EnumMdl.g_main.BeginInvoke(EnumMdl.g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.Connect)
                    ElseIf Not TestConnection(tmpcn) AndAlso tmpcn.State <> ConnectionState.Connecting Then
                        tmpcn.Close()
                        ' If the caller's connection still reports Open, it is disposed and
                        ' cleared, and the outer loop starts again with a new connection built
                        ' from the global string.
                        If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                            EnumMdl.g_main.p_LogMgr.Addlog("An Error accored in close avilabel sqlconnection ", enmLogState.Mediume)
                            cn.Dispose()
                            cn = Nothing
                            GoTo nexPartIteration
                        End If

                        tmpcn.ConnectionString = gConnectionString.g_strConnectionString
                        EnumMdl.g_main.BeginInvoke(EnumMdl.g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.Connecting)
                        tmpcn.Open()

                        m_sServer = sConnect

                        EnumMdl.g_main.BeginInvoke(EnumMdl.g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.Connect)

                    Else
                        ' A connection that passed the test is closed on attempts one to three, so
                        ' the next pass reopens it through the Closed branch.
                        If nAttempt < 4 Then
                            tmpcn.Close()
                            Continue Do
                        End If
                    End If

                    Return tmpcn

                Catch ex As Exception
                    g_main.p_LogMgr.Addlog(ex.Message & " in Connecting to sqlServer", enmLogState.Mediume)
                    g_main.BeginInvoke(g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.UnKnown)
                    ' Only errors whose message contains "time" are retried, after a one-second
                    ' pause. Any other error, or a fourth failure, reports DisConnect and returns
                    ' Nothing.
                    If nAttempt < 4 AndAlso LCase(ex.Message).Contains("time") Then
                        System.Threading.Thread.Sleep(1000)
                        Continue Do
                    Else
                        EnumMdl.g_main.BeginInvoke(EnumMdl.g_main._dlgSqlConnectionStateChanged, sConnect, enmConnectionState.DisConnect)

                        EnumMdl.g_main.p_LogMgr.Addlog(ex.Message & " in Connecting to sqlServer", enmLogState.Mediume)
                        Return Nothing
                    End If

                End Try
            Loop
        Loop
    End Function


End Class
