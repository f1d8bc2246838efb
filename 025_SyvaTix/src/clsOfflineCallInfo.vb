' Updates single columns of the call-info table and runs any SELECT query into a caller's
' DataTable. Each instance keeps one connection and one command, created when first needed, which
' all three methods reuse; every call resets the text, the parameters and the connection. Every
' method closes the connection in Finally and shows exceptions in a message box before returning
' False. They return True only when rows were affected or the fill succeeded.
Imports System.Data
Imports System.Data.SqlClient
Imports System

Public Class clsOfflineCallInfo
    ''' <summary>
    ''' Member names are written into the SQL via ToString, so each must match a column name
    ''' exactly; renaming a member changes which column an update targets.
    ''' </summary>
    Enum ColumnName
        CallID
        Row
        RecordServerID
        CardID
        ChannelID
        LocationID
        FileName
        SaveType
        StartSaveDatePersian
        StartSaveDataGregorian
        StartSaveTime
        PersianStartSaveDateTime
        GregorianStartSaveDateTime
        WeekDay
        StartSaveMode
        EndSaveMode
        RingCount
        Duration
        CallType
        FilesCount
        CallNumbers
        CallerID
        CallCenterSubscriber
        OfflineTone
        OfflineCid
        CallCenterTone
        CallCenterCid
        Mdc
        CallerIDType
        Played
        PlayLock
        CartablID
        SecurityCartablID
        FaxID
        IsDeleted
        IsProcessed
        IsArchived
        PalsNumber
        PRICallerID
        PRINumber
        PRISubscriber
        PhoneBookID
        PhoneBookName
        PhoneBookPercent
        Comment
        Refrenc
    End Enum
    Public m_connecion As SqlConnection = Nothing
    Public m_command As SqlCommand = Nothing
    Public m_sql As New NorvivexSecurityManager.clsSQLConnection
    ''' <summary>
    ''' Shared, so changing it redirects the updates of every instance.
    ''' </summary>
    Public Shared m_sCallInfoTable As String = "OfflineCallInfo"

    Public Function SetFiled(ByVal sCallId As String, ByVal sFiledName As ColumnName, ByVal Value As String, ByVal bString As Boolean, Optional ByVal sFilter As String = "") As Boolean
        Try
            m_connecion = m_sql.SimpleConnectToDB(m_connecion)
            If m_command Is Nothing Then
                m_command = New SqlCommand
            End If
            m_command.CommandText = "Update " & m_sCallInfoTable & _
                                    " Set " & sFiledName.ToString & " = " & IIf(bString, "@Value", Value) & " Where CallId=@CallId" & _
                                    IIf(sFilter.Length > 0, " And " & sFilter, "")
            ' The command is reused across calls, so parameters left by a previous call must be
            ' dropped before this call adds its own.
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@CallId", If(sCallId, ""))
            If bString Then
                m_command.Parameters.AddWithValue("@Value", If(Value, ""))
            End If
            ' Reassigned on every call so the command follows whatever connection
            ' SimpleConnectToDB returned.
            m_command.Connection = m_connecion
            Dim iNum As Integer = m_command.ExecuteNonQuery()
            If iNum > 0 Then
                Return True
            End If
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf + "in Set Userd Tag", MsgBoxStyle.Exclamation)
        Finally
            ' Close sits in its own Try so that a failure here, such as a connection never
            ' obtained, cannot replace the method's return value.
            Try
                m_connecion.Close()
            Catch ex As Exception

            End Try
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Runs sQuery as given and fills db in place after clearing its rows. db must already exist:
    ''' Clear on Nothing throws, and the method then returns False.
    ''' </summary>
    Public Function GetData(ByRef db As DataTable, ByVal sQuery As String) As Boolean
        Try
            m_connecion = m_sql.SimpleConnectToDB(m_connecion)
            If m_command Is Nothing Then
                m_command = New SqlCommand
            End If
            m_command.CommandText = sQuery
            m_command.Connection = m_connecion
            Dim db_Adp As New SqlDataAdapter()
            db_Adp.SelectCommand = m_command
            db.Clear()
            db_Adp.Fill(db)
            Return True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf + "in Get Data", MsgBoxStyle.Exclamation)
        Finally
            Try
                m_connecion.Close()
            Catch ex As Exception

            End Try
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Like the id-based overload, except sFilter is the whole WHERE clause. An empty filter leaves
    ''' 'Where ' with nothing after it, so the statement fails and False is returned after the
    ''' message box.
    ''' </summary>
    Public Function SetFiled(ByVal sFiledName As ColumnName, ByVal Value As String, ByVal bString As Boolean, ByVal sFilter As String) As Boolean
        Try
            m_connecion = m_sql.SimpleConnectToDB(m_connecion)
            If m_command Is Nothing Then
                m_command = New SqlCommand
            End If
            m_command.CommandText = "Update " & m_sCallInfoTable & _
                                    " Set " & sFiledName.ToString & " = " & IIf(bString, "@Value", Value) & " Where " & sFilter
            m_command.Parameters.Clear()
            If bString Then
                m_command.Parameters.AddWithValue("@Value", If(Value, ""))
            End If
            m_command.Connection = m_connecion
            Dim iNum As Integer = m_command.ExecuteNonQuery()
            If iNum > 0 Then
                Return True
            End If
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf + "in Set Userd Tag", MsgBoxStyle.Exclamation)
        Finally
            Try
                m_connecion.Close()
            Catch ex As Exception

            End Try
        End Try
        Return False
    End Function

End Class
