' Stores the caller's connection string and credentials in module-level globals, checks the
' password against the [User] table, and on success opens frmClock. The form receives the
' connection string and a user query joined by "|". The globals are set before the check, so they
' keep the last caller's values even when the password is rejected. A rejected password and a
' successful start both return an empty string, while any exception returns its message.
Imports System.Runtime.CompilerServices

Public Module gConnectionString
    Public g_strConnectionString As String = ""
    Public g_bNorvivexUser As Boolean = False
    Public g_strUserTF_Id As String = ""
    Public g_m_iUserId As Integer = 0
    Public g_strPassword As String = ""
End Module

Public Class clsCydeTec

    Public Function Main(ByVal sConnectionString As String, ByVal sUserTF_Id As String, _
                                     ByVal sUserId As String, ByVal sPassword As String) As String


        Try
            g_strConnectionString = sConnectionString
            g_strUserTF_Id = sUserTF_Id
            ' A non-numeric id throws here, and its message is returned after the earlier globals
            ' are already set.
            g_m_iUserId = Convert.ToInt32(sUserId)
            g_strPassword = sPassword

            If CheckPassword(sConnectionString, sUserId, sPassword) = False Then
                MsgBox("رمز صحیح نمی باشد", MsgBoxStyle.Information)
                Return ""
            End If

            Dim f As New frmClock
            ' For id "7" this gives the connection string, then "|select * From [User] Where Id
            ' =7".
            f.m_sData = sConnectionString & "|" & "select * From [User] Where Id =" & sUserId

            f.Show()
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns true only when the query finds a matching row, and any connection or query error
    ''' gives false.
    ''' </summary>
    Public Function CheckPassword(ByVal sConnection As String, ByVal strUserId As String, ByVal sPassword As String) As Boolean

        Try
            Using ConnectionDb As New SqlClient.SqlConnection(sConnection)
                ConnectionDb.Open()
                Dim strSelect As String
                ' An empty password matches only rows whose Password is null, and the @Password
                ' parameter is then unused.
                If sPassword.Length > 0 Then
                    strSelect = "Select Id from [user] where Id = @Id and Password = @Password"
                Else
                    strSelect = "Select Id from [user] where Id = @Id and Password is null"
                End If


                Using sqlcmd As New SqlClient.SqlCommand(strSelect, ConnectionDb)
                    sqlcmd.Parameters.AddWithValue("@Id", strUserId)
                    sqlcmd.Parameters.AddWithValue("@Password", sPassword)

                    Dim objId As Object = sqlcmd.ExecuteScalar()
                    ' ExecuteScalar gives Nothing when no row matches.
                    If objId Is Nothing OrElse IsDBNull(objId) Then
                        Return False
                    End If
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

End Class
