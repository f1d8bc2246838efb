Imports NorvivexSqlConfig.Norvivex
Imports ObneTor.mdlmain

''' <summary>
''' Holds the service settings read from tblCentralizerSetting, plus the rows of tblActiveCheck.
''' </summary>
Public Class clsSetting

    Public m_bTAArchive As Boolean = True
    Public m_bTARecorder As Boolean = True
    Public m_chOther As String = ""
    Public m_bOfflinePhoneBookUpdater As Boolean = True
    Public m_iPriority As Integer = 0

    Public M_bEnableActiveChecker As Boolean = False
    Public tbActvieCheck As New DataTable
    Public da As New SqlClient.SqlDataAdapter
    Private com As New System.Data.SqlClient.SqlConnection
    Private mCommand As New SqlClient.SqlCommand


    ''' <summary>
    ''' Returns only after Fill succeeds, retrying once a second; when c is Nothing, a NorvivexCo
    ''' connection is opened and kept in com.
    ''' </summary>
    Sub GetDTMF(ByRef c As SqlClient.SqlConnection)
        g_main.m_dbglg.Addlog("clsSetting: GetDTMF")

        com = c

RepeatGetDTMF:
        Try
            If c Is Nothing Then
                Dim con As New clsSQLConnection
                com = con.ConnectToDB(com, "NorvivexCo")
            End If
            mCommand.Connection = com
            mCommand.CommandText = "SELECT [iId],[chLastNum],[bTibalSend],[bNorvivexAck] FROM [NorvivexCo].[dbo].[tblActiveCheck]"
            da.SelectCommand = mCommand

            ' Clearing first stops a retry or a repeated call from appending rows to earlier ones.
            tbActvieCheck.Clear()
            da.Fill(tbActvieCheck)
        Catch ex As Exception
            Threading.Thread.Sleep(1000)
            GoTo RepeatGetDTMF
        End Try

    End Sub
    ''' <summary>
    ''' Any error is swallowed, leaving the fields as they were before the call.
    ''' </summary>
    Sub GetSetting(ByRef c As SqlClient.SqlConnection)
        g_main.m_dbglg.Addlog("clsSetting: GetSetting")

        Dim dr As SqlClient.SqlDataReader = Nothing

        Dim com As System.Data.SqlClient.SqlConnection = c
        Try
            If c Is Nothing Then
                Dim tc As New clsSQLConnection
                com = tc.ConnectToDB(com, "NorvivexCo")
            End If
            Dim cmd As New System.Data.SqlClient.SqlCommand("", com)
            cmd.CommandText = "Select * from tblCentralizerSetting"
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                ' Only the first row is used.
                dr.Read()
                ' NULL columns fall back to defaults: archive, recorder and phone book updater
                ' True, active checker False.
                m_bTAArchive = IIf(IsDBNull(dr("bArchiveTA")), True, dr("bArchiveTA"))
                m_bTARecorder = IIf(IsDBNull(dr("bRecorderTA")), True, dr("bRecorderTA"))
                m_chOther = IIf(IsDBNull(dr("chOther")), True, dr("chOther"))

                If Not IsDBNull(dr("bOfflinePhoneBookUpdater")) Then
                    m_bOfflinePhoneBookUpdater = dr("bOfflinePhoneBookUpdater")
                Else
                    m_bOfflinePhoneBookUpdater = True
                End If
                If Not IsDBNull(dr("bEnableActiveChecker")) Then
                    M_bEnableActiveChecker = dr("bEnableActiveChecker")
                Else
                    M_bEnableActiveChecker = False
                End If
                If Not IsDBNull(dr("iPriority")) Then
                    m_iPriority = dr("iPriority")

                    Try
                        ' iPriority is 1-based: 1 Idle up to 6 RealTime, so 3 gives Normal. Values
                        ' above 6 give Idle, and 0 or less leaves the process priority unchanged.
                        If m_iPriority > 0 Then
                            Select Case m_iPriority - 1
                                Case 0
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Idle
                                Case 1
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.BelowNormal
                                Case 2
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Normal
                                Case 3
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.AboveNormal
                                Case 4
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High
                                Case 5
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.RealTime
                                Case Else
                                    Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Idle
                            End Select
                        End If
                    Catch ex As Exception

                    End Try
                End If

            End If
        Catch ex As Exception

        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            ' Closes only a connection opened here, so a connection passed in by the caller stays
            ' open.
            If c Is Nothing Then
                Try
                    If com IsNot Nothing Then com.Close()
                Catch ex As Exception

                End Try
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Opens its own connection and closes it in Finally, whatever the outcome.
    ''' </summary>
    Sub SaveSetting()
        g_main.m_dbglg.Addlog("clsSetting: SaveSetting")
        Dim com As System.Data.SqlClient.SqlConnection = Nothing

        Try
            Dim tc As New clsSQLConnection
            com = tc.ConnectToDB(com, "NorvivexCo")

            Dim stSQL As String
            stSQL = "Update tblCentralizerSetting set [bArchiveTA] = " & IIf(m_bTAArchive, "1", "0") & ", [bRecorderTA]= " & IIf(m_bTARecorder, "1", "0") & ", [chOther] = @chOther"
            Dim cmd As New System.Data.SqlClient.SqlCommand(stSQL, com)
            cmd.Parameters.AddWithValue("@chOther", If(m_chOther, ""))
            cmd.ExecuteNonQuery()

        Catch ex As Exception

        Finally
            Try
                If com IsNot Nothing Then com.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub
End Class
