''' <summary>
''' Reads and writes a user's rows in tblSecurityObjects for the one project that the queries fix.
''' Each method opens its connection through SimpleConnectToDB and keeps it in m_cn for the next
''' call. Most methods return a sentinel value rather than throw when the connection is missing or a
''' query fails. GetAccess gives a numeric level; GetAdvAccess and the channel and cartable readers
''' give chAdv text; SetAccess appends a cartable entry; check adds chAdv when absent.
''' </summary>
Public Class clsSecurityObjects
    'Security Object Name :
    'RecordsList, Fax, CC, PhoneBook, Security, Setting, OnlinePlay, IconWindow, AddCartable
    Private m_cn As SqlClient.SqlConnection
    Private m_sql As New clsSQLConnection()
    ''' <summary>
    ''' Returns 0 with no connection or a failed query, and -1 for a missing row or a NULL level.
    ''' Otherwise it returns the stored level as Integer; clsSecurityManager.IsAccessed treats -1 as
    ''' full access.
    ''' </summary>
    Public Function GetAccess(ByVal sUserId As String, ByVal sObjName As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return 0
        End If
        sObjName = UCase(LTrim(RTrim(sObjName))) 'For precisely search!
        Dim com As New SqlClient.SqlCommand("Select iAccessLevel from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'", m_cn)
        com.Parameters.AddWithValue("@iUserId", sUserId)
        com.Parameters.AddWithValue("@chObjectName", sObjName)
        Dim a As Object = Nothing
        Try
            a = com.ExecuteScalar()
        Catch ex As Exception
            Return 0
        End Try
        If IsDBNull(a) OrElse a Is Nothing Then
            Return -1 'As security administrator is not setted for this user all access is permited against this user!
        Else
            Return a
        End If
    End Function
    ''' <summary>
    ''' A missing row makes ExecuteScalar return Nothing, which is not DBNull, so a.ToString throws
    ''' and the Catch returns "". The Integer -1 returned without a connection becomes the text
    ''' "-1".
    ''' </summary>
    Public Function GetAdvAccess(ByVal sUserId As String, ByVal sObjName As String) As String
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -1
        End If
        sObjName = UCase(LTrim(RTrim(sObjName))) 'For precisely search!
        Dim com As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'", m_cn)
        com.Parameters.AddWithValue("@iUserId", sUserId)
        com.Parameters.AddWithValue("@chObjectName", sObjName)
        Try
            Dim a As Object = com.ExecuteScalar()
            If IsDBNull(a) Then
                Return ""
            Else
                Return a.ToString
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 with ca set (empty for NULL), -1 without a connection, and 0 when the query
    ''' throws, which includes a missing row because Nothing.ToString throws. In the last two cases
    ''' ca keeps the caller's value.
    ''' </summary>
    Public Function GetChannelAccess(ByVal sUserId As String, ByRef ca As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -1
        End If
        Dim com As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CHANNELS' and chProject = 'TelsacontactManager'", m_cn)
        com.Parameters.AddWithValue("@iUserId", sUserId)
        Dim i As Integer = 0
        Try
            Dim a As Object = com.ExecuteScalar()
            If IsDBNull(a) Then
                ca = ""
                Return 1
            Else
                ca = a.ToString
                Return 1
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same contract as GetChannelAccess, but for the CARTABLS row, whose text FillCartabls parses.
    ''' </summary>
    Public Function GetCartablsAccess(ByVal sUserId As String, ByRef ca As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -1
        End If
        Dim com As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'", m_cn)
        com.Parameters.AddWithValue("@iUserId", sUserId)
        Dim i As Integer = 0
        Try
            Dim a As Object = com.ExecuteScalar()
            If IsDBNull(a) Then
                ca = ""
                Return 1
            Else
                ca = a.ToString
                Return 1
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Appends "|id~b~b~b~b" with bAccess repeated for all four rights, so FillCartabls reads five
    ''' fields. The Update changes only an existing row, so when there is none the count is 0 and
    ''' the result is False. An exception in the outer block also yields False, the Boolean default.
    ''' </summary>
    Public Function SetAccess(ByVal sUserId As String, ByVal sCardtable As String, ByVal bAccess As Boolean) As Boolean
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
            If m_cn Is Nothing Then
                Return True
            End If
            Dim com As New SqlClient.SqlCommand("Select chAdv from tblSecurityObjects where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'", m_cn)
            com.Parameters.AddWithValue("@iUserId", sUserId)
            Dim i As Integer = 0
            Try
                Dim a As Object = com.ExecuteScalar()
                If IsDBNull(a) Then
                    a = "|" + sCardtable + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString
                Else
                    a = a + ("|" + sCardtable + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString + "~" + bAccess.ToString)
                End If
                com.CommandText = "Update tblSecurityObjects Set chAdv = @chAdv where iUserId = @iUserId and chObjectName = 'CARTABLS' and chProject = 'TelsacontactManager'"
                com.Parameters.AddWithValue("@chAdv", a)
                i = com.ExecuteNonQuery()
            Catch ex As Exception
                Return False
            End Try
            ' Any nonzero affected-row count converts to True.
            If i Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the row's iId, or -2 for no connection, a NULL id or a failed query. A missing row
    ''' yields Nothing, which converts to 0. Unlike GetAccess, it passes sObjName through unchanged.
    ''' </summary>
    Private Function Find(ByVal sUserId As String, ByVal sObjName As String) As Integer
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return -2
        End If
        Dim com As New SqlClient.SqlCommand("Select iId from tblSecurityObjects where iUserId = @iUserId and chObjectName = @chObjectName and chProject = 'TelsacontactManager'", m_cn)
        com.Parameters.AddWithValue("@iUserId", sUserId)
        com.Parameters.AddWithValue("@chObjectName", sObjName)
        Dim i As Integer = 0
        Try
            Dim a As Object = com.ExecuteScalar()
            If IsDBNull(a) Then
                Return -2
            Else
                Return a
            End If
        Catch ex As Exception
            Return -2
        End Try
    End Function

    ''' <summary>
    ''' COLUMNPROPERTY gives NULL when chAdv is absent, and the command text then switches to an
    ''' ALTER that adds the column. Otherwise ExecuteNonQuery just runs the SELECT again. The reader
    ''' is closed first so that the same connection can run the next command.
    ''' </summary>
    Public Function check() As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn, "NorvivexCo")
        If m_cn Is Nothing Then
            Return False
        End If
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim com As New SqlClient.SqlCommand("", m_cn)
        com.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('dbo.tblSecurityObjects'),'chAdv','PRECISION')"
        dr = com.ExecuteReader()
        If dr.HasRows Then
            dr.Read()
            If IsDBNull(dr(0)) Then
                dr.Close()
                com.CommandText = "ALTER TABLE [dbo].[tblSecurityObjects] ADD [chAdv] ntext NULL"
            Else
                dr.Close()
            End If
        End If
        Try
            If Not dr Is Nothing AndAlso (Not dr.IsClosed) Then
                dr.Close()
            End If
            com.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns False when closing throws, for example when m_cn was never opened.
    ''' </summary>
    Public Function close() As Boolean
        Try
            m_cn.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
