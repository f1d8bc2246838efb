''' <summary>
''' Reads and writes per-user access levels for named objects in tblSecurityObjects.
''' </summary>
Public Class clsSecurityObjects
#Region "Member"
    Private m_cn As SqlClient.SqlConnection
    Private m_sql As New clsSQLConnection
#End Region
#Region "Public Functions"
    Private iFarsiDate As Integer = 0
    ''' <summary>
    ''' Returns "E" if the lookup fails, "z" if an existing row was updated, the new id followed by
    ''' "|" after an insert, or "no Connection", "no Saved" or an exception message.
    ''' </summary>
    Public Function Save(ByVal chObjName As String, ByVal iAccessLevel As Integer, ByVal iUserId As String, Optional ByVal chDes As String = "", Optional ByVal idate As Integer = 0, Optional ByVal chProject As String = "TelsacontactManager", Optional ByVal bInMainThread As Boolean = False) As String
        ' Names are trimmed and upper-cased, matching the form GetAccess searches for.
        chObjName = UCase(LTrim(RTrim(chObjName)))
        g_main.m_dbglg.Addlog("clsSecurityObjects: Save")
        ' When no date is given, the Persian date taken when this instance was built is used.
        If idate = 0 Then idate = iFarsiDate
        Dim _rv As String 'Holds the return value 
        ' Find gives -2 on failure, 0 when no row exists, otherwise the row's iId.
        Dim iReturn As Integer = Find(iUserId, chObjName)
        If iReturn < 0 Then
            MsgBox("An Error " & vbCrLf & " Please, try again later!")
            Return "E"
        ElseIf iReturn = 0 Then
            ' iAccessMode is always stored as 3.
            Dim sql As String = " INSERT INTO [dbo].[tblSecurityObjects]([chProject], [chObjectName], [iAccessMode], [iUserId], [iAccessLevel], [iDate]) " & _
                                " VALUES(@chProject, @chObjectName, 3, @iUserId, @iAccessLevel, @iDate ) "
            'simple value insertion 

            If Not bInMainThread Then
                m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
                'under the thread 
            Else
                m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
            End If

            If m_cn Is Nothing Then
                _rv = "no Connection"
            Else

                Dim sqlComm As New SqlClient.SqlCommand(sql, m_cn)
                sqlComm.Parameters.AddWithValue("@chProject", chProject)
                sqlComm.Parameters.AddWithValue("@chObjectName", chObjName)
                sqlComm.Parameters.AddWithValue("@iUserId", iUserId)
                sqlComm.Parameters.AddWithValue("@iAccessLevel", iAccessLevel)
                sqlComm.Parameters.AddWithValue("@iDate", idate)
                Try
                    sqlComm.ExecuteNonQuery()
                    ' The id returned is the table's largest iId, read right after the insert.
                    sqlComm.CommandText = " select max(iId) from tblSecurityObjects "
                    'because the column is int this can be only an integer
                    Dim idvalue = sqlComm.ExecuteScalar()
                    If IsDBNull(idvalue) Then
                        _rv = "no Saved"
                        Exit Try
                    End If
                    _rv = idvalue.ToString & "|"
                Catch ex As Exception
                    _rv = ex.Message
                End Try
            End If

        Else
            ' Only iAccessLevel changes. The project and date stay as stored.
            Update(iReturn.ToString, enmSecurityUserLevel.Custom, iAccessLevel)
            Return "z"
        End If
        Return _rv
    End Function
    ''' <summary>
    ''' Always writes iAccessMode as 3, whatever iAccessMod holds. Returns iId followed by "|" even
    ''' when no row matched.
    ''' </summary>
    Public Function Update(ByVal iId As String, ByVal iAccessMod As enmSecurityUserLevel, ByVal iAccessLevel As Integer, Optional ByVal chDes As String = "", Optional ByVal bInMainThread As Boolean = False) As String
        g_main.m_dbglg.Addlog("clsSecurityObjects: Update")
        Dim sql As String = " Update [dbo].[tblSecurityObjects] " & _
                            " SET " & _
                            " [iAccessMode] = 3, " & _
                            " [iAccessLevel] = @iAccessLevel" & _
                            " WHERE iId = @iId"
        Dim _rv As String 'Holds the return value
        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
            'under the thread 
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        If m_cn Is Nothing Then
            _rv = "no Connection"
        Else
            Dim sqlComm As New SqlClient.SqlCommand(sql, m_cn)
            sqlComm.Parameters.AddWithValue("@iAccessLevel", iAccessLevel)
            sqlComm.Parameters.AddWithValue("@iId", iId)
            Try
                sqlComm.ExecuteNonQuery()
                _rv = iId & "|"
            Catch ex As Exception
                _rv = ex.Message
            End Try
        End If
        Return _rv
    End Function
    Public Function Delete(ByVal iId As String) As String
        g_main.m_dbglg.Addlog("clsSecurityObjects: Delete")
        Dim sql As String = " Delete from [dbo].[tblSecurityObjects] " & _
                            " WHERE iId = @iId"
        Dim _rv As String 'Holds the return value
        m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")

        If m_cn Is Nothing Then
            _rv = "no Connection"
        Else
            Dim sqlComm As New SqlClient.SqlCommand(sql, m_cn)
            sqlComm.Parameters.AddWithValue("@iId", iId)
            Try
                sqlComm.ExecuteNonQuery()
                ' "Z" is returned even when no row was deleted.
                _rv = "Z"
            Catch ex As Exception
                _rv = ex.Message
            End Try
        End If
        Return _rv
    End Function
    ''' <summary>
    ''' Returns -1 with no connection, and 0 when no row matches or the query fails. The project
    ''' name is fixed.
    ''' </summary>
    Public Function GetAccess(ByVal sUserId As String, ByVal sObjName As String) As Integer
        g_main.m_dbglg.Addlog("clsSecurityObjects: GetAccess")
        m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -1
        Else

            ' Normalized the same way Save stores names, so lookups match.
            sObjName = UCase(LTrim(RTrim(sObjName)))
            Dim sql As String = "Select iAccessLevel from tblSecurityObjects " & _
                                "where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'"
            Dim sqlComm As New SqlClient.SqlCommand(sql, m_cn)
            sqlComm.Parameters.AddWithValue("@iUserId", sUserId)
            sqlComm.Parameters.AddWithValue("@chObjectName", sObjName)
            Dim val As Integer = 0
            Try
                val = sqlComm.ExecuteScalar
            Catch ex As Exception
                Return 0
            End Try
            Return val
        End If
    End Function
    Private Function Find(ByVal sUserId As String, ByVal sObjName As String) As Integer
        'gets the id of the security entry of a user through the object name 
        g_main.m_dbglg.Addlog("clsSecurityObjects: Find")
        m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -2
        Else
            Dim sql As String = "Select iId from tblSecurityObjects " & _
                                "where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'"
            Dim sqlComm As New SqlClient.SqlCommand(sql, m_cn)
            sqlComm.Parameters.AddWithValue("@iUserId", sUserId)
            sqlComm.Parameters.AddWithValue("@chObjectName", sObjName)
            Dim val As Integer = 0
            Try
                val = sqlComm.ExecuteScalar
            Catch ex As Exception
                Return -2
            End Try

            Return val
        End If
    End Function
    ''' <summary>
    ''' Builds a Persian date as year*10000 + month*100 + day. It is fixed for the life of the
    ''' instance.
    ''' </summary>
    Public Sub New()
        Dim pcCalendar As New System.Globalization.PersianCalendar()
        iFarsiDate = pcCalendar.GetYear(Now())
        iFarsiDate = iFarsiDate * 100
        iFarsiDate = iFarsiDate + pcCalendar.GetMonth(Now())
        iFarsiDate = iFarsiDate * 100
        iFarsiDate = iFarsiDate + pcCalendar.GetDayOfMonth(Now())
    End Sub
#End Region

End Class
