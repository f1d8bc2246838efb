''' <summary>
''' Entry point for the help window. Init copies the connection string and user id into
''' clsSQLConnection's shared fields and gives the server name to the help form, and Main shows that
''' form. Both methods swallow every exception.
''' </summary>
Public Class clsMain
    Public Property HelpForm() As frmHelp
        Get
            ' A shown form is disposed once closed, so a fresh one is made on the next access.
            If m_help Is Nothing OrElse m_help.IsDisposed Then
                m_help = New frmHelp()
            End If
            Return m_help
        End Get
        Set(ByVal Value As frmHelp)
            m_help = Value

        End Set
    End Property
    Private m_help As frmHelp
    Public Sub Init(ByVal sConnectionString As String, ByVal iUerId As Integer, ByVal sPassword As String)
        Try
            clsSQLConnection.sConnectionString = sConnectionString
            Try
                Dim sc As New SqlClient.SqlConnectionStringBuilder(sConnectionString)
                HelpForm.m_sServer = sc.DataSource
            Catch ex As Exception
            End Try
            clsSQLConnection.iUserId = iUerId
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Main(ByVal sConnectionString As String, ByVal iUerId As Integer, ByVal sPassword As String)
        Try
            HelpForm.Show()
        Catch ex As Exception

        End Try
    End Sub
End Class
