' Writes an audit row to tblPlayLog each time a user acts on a call, and lists the distinct system
' user names already logged. AddLog looks up the user's nickname and builds the insert from the
' local IP, the Persian and Gregorian dates and the time. It then marks the call as played through
' a clsOfflineCallInfo instance. AddPlayedLogs supplies the signed-in user id, and AddLog reuses
' the connection and command fields across calls, closing the connection after each insert
' attempt.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Net.Dns
Imports System.Globalization


Public Class clsPlayedLog
    Public m_connecion As SqlConnection = Nothing
    Public m_command As SqlCommand = Nothing
    ''' <summary>
    ''' Used only to set the Played column after a successful insert.
    ''' </summary>
    Public m_callInfo As New clsOfflineCallInfo
    Public m_sql As New NorvivexSecurityManager.clsSQLConnection


    ''''''''''''''''DB Field 
    Public Shared m_stblPlayLog As String = "tblPlayLog"
    ''' <summary>
    ''' Names tblPlayLog columns; AddLog writes its column names as literal text instead of using
    ''' this enum.
    ''' </summary>
    Public Enum ColumnFileld
        iId
        iCPId
        chSystemUserName
        chUserName
        iUserId
        chIP
        CallId
        chDateP
        chDateG
        chTime
        bProfPlay
        iProjectCd
        iType
        chCommet
        chComment
    End Enum

    ''' <summary>
    ''' Returns each distinct chSystemUserName followed by '~', so rows 'a' and 'b' give 'a~b~'. An
    ''' empty table or any error gives ''.
    ''' </summary>
    Public Function GetSystemNames() As String
        Dim myReader As SqlDataReader = Nothing
        Dim con As SqlConnection = Nothing
        Try
            con = m_sql.SimpleConnectToDB(con)
            Dim sql As String = "select chSystemUserName from tblplaylog l " & " group by l.chSystemUserName"
            Dim cmd As SqlCommand = New SqlCommand(sql, con)
            ' CloseConnection ties the connection to the reader, so closing the reader also closes
            ' the connection.
            myReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Dim sNames As String = ""
            If myReader.HasRows Then
                While myReader.Read
                    sNames += (myReader("chSystemUserName") + "~")
                End While
            End If
            myReader.Close()
            Return sNames

        Catch ex As Exception
            Try
                If myReader IsNot Nothing Then myReader.Close()
                If con IsNot Nothing Then con.Close()
            Catch
            End Try
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the first address of the local host. Quotes, colons and percent signs are stripped
    ''' and the text is cut to 18 characters, because AddLog places it inside a quoted SQL literal;
    ''' fe80::1%12 becomes fe80112.
    ''' </summary>
    Private Function GetIp() As String
        Try

            If My.Computer.Network.IsAvailable = False Then
                Return "127.0.0.1"
            End If
            Dim strIP As String = GetHostEntry(My.Computer.Name).AddressList(0).ToString()
            strIP = strIP.Replace("'", "").Replace(":", "").Replace("%", "")
            If strIP.Length > 18 Then
                strIP = strIP.Substring(0, 18)
            End If
            Return strIP
        Catch ex As Exception
            Return "UnKnown"
        End Try
    End Function
    ''' <summary>
    ''' Persian-calendar date as year/month/day, with month and day padded to two digits.
    ''' </summary>
    Private Function GetPDate() As String
        Dim pc As New PersianCalendar()
        Return pc.GetYear(Now).ToString & "/" & pc.GetMonth(Now).ToString("00") & "/" & pc.GetDayOfMonth(Now).ToString("00")
    End Function

    Private Function GetGDate() As String
        Return Now.Year.ToString & "/" & Now.Month.ToString("00") & "/" & Now.Day.ToString("00")
    End Function

    ''' <summary>
    ''' 24-hour time as hours:minutes:seconds, each padded to two digits.
    ''' </summary>
    Private Function GetTime() As String
        Return Now.Hour.ToString("00") & ":" & Now.Minute.ToString("00") & ":" & Now.Second.ToString("00")
    End Function
    ''' <summary>
    ''' AddLog stores a member's ordinal in iType, so Play is 0 and Stored is 10; reordering or
    ''' inserting members changes what existing rows mean.
    ''' </summary>
    Public Enum CallInfoActionType
        Play
        SendTo
        Cartable
        Archive
        ViewFax
        FindDirectory
        GetProperties
        Lock
        UnLock
        Delete
        Stored
    End Enum
    ''' <summary>
    ''' Declared without a return type, so the True or False it returns is boxed as Object. sError
    ''' is written only when the caller passes a non-Nothing string, so pass "" to receive the
    ''' exception message.
    ''' </summary>
    Public Function AddLog(ByVal iUserId As Integer, ByVal CallId As String, ByVal bProfPlay As Boolean, ByVal type As CallInfoActionType, Optional ByRef sError As String = Nothing)
        m_connecion = m_sql.SimpleConnectToDB(m_connecion)
        If m_command Is Nothing Then
            m_command = New SqlCommand
        End If
        m_command.Connection = m_connecion
        ' Checked after the command's Connection is assigned; a Nothing connection ends the call
        ' here with a message box and False.
        If m_connecion Is Nothing Then
            MsgBox("Can not connect to sql server")
            Return False
        End If
        Dim iType As Integer = type
        Dim oNickName As Object = Nothing
        ' The nickname lookup may fail without stopping the log. Any exception leaves oNickName as
        ' Nothing, which the check below turns into an empty string.
        Try
            m_command.Parameters.Clear()
            m_command.CommandText = "Select NickName from [user] where id = " & iUserId.ToString
            oNickName = m_command.ExecuteScalar

            If IsDBNull(oNickName) OrElse oNickName Is Nothing Then
                oNickName = ""
            End If

        Catch ex As Exception

        End Try
        If IsDBNull(oNickName) OrElse oNickName Is Nothing Then
            oNickName = ""
        End If
        ' Spaces are removed from the nickname before it is stored.
        oNickName = oNickName.ToString.Replace(" ", "")
        ' User id, flags and type are numbers, and IP, dates and time come from this class, so all
        ' of them are spliced in as text. The names and CallId go through parameters. iProjectCd
        ' is always 1 and chComment is always empty.
        m_command.CommandText = " Insert Into " & m_stblPlayLog & " ( " &
                                " chSystemUserName,iUserId,chIP, CallId, " &
                                " chDateP,chDateG,chTime,chUserName, " &
                                " bProfPlay,iProjectCd,iType, " &
                                " chComment) Values (" &
                                "@SystemUserName," & iUserId.ToString & ",'" & GetIp() & "',@CallId," &
                                "'" & GetPDate() & "','" & GetGDate() & "','" & GetTime() & "',@UserName, " &
                                IIf(bProfPlay, "1", "0") & ",1," & iType.ToString & ",'') "
        m_command.Parameters.Clear()
        m_command.Parameters.AddWithValue("@SystemUserName", If(My.User.Name, ""))
        m_command.Parameters.AddWithValue("@CallId", If(CallId, ""))
        m_command.Parameters.AddWithValue("@UserName", oNickName.ToString)
        Try
            m_command.ExecuteNonQuery()
            ' Runs only after the insert succeeds; with bString False, the literal 1 goes into the
            ' update. SetFiled reports its own failures, and its result does not change the True
            ' returned here.
            m_callInfo.SetFiled(CallId, clsOfflineCallInfo.ColumnName.Played, "1", False)
            Return True
        Catch exp As Exception
            MsgBox(exp.Message)
            If sError IsNot Nothing Then
                sError = exp.Message
            End If
            Return False
        Finally
            Try
                m_connecion.Close()
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    ''' The form the client's callers use: the log row is written for the signed-in user
    ''' (NorvivexSecurityManager.clsSQLConnection.iUserId).
    ''' </summary>
    Public Function AddPlayedLogs(ByVal sGuid As String, ByVal bProfPlay As Boolean, ByVal iType As CallInfoActionType, ByVal chComment As String) As Boolean
        ' AddLog's Object result is converted to Boolean here. No sError is passed, so failure
        ' details reach the user only through AddLog's message box.
        Return AddLog(NorvivexSecurityManager.clsSQLConnection.iUserId, sGuid, bProfPlay, iType)
    End Function

    Public Sub New()
    End Sub
End Class
