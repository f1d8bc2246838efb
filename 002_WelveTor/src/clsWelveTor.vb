' Puts the connection string and user id into the shared settings of this library and of the
' security manager, then shows a help window. Init should come before Main, because the help form
' gets its server name there.
Imports System.Data.SqlClient

Public Class clsWelveTor
    Private m_help As frmHelp
    Public Property HelpForm() As frmHelp
        Get
            ' A form closed after Show is disposed, so a fresh one is made here, without the
            ' server name Init set.
            If m_help Is Nothing OrElse m_help.IsDisposed Then
                m_help = New frmHelp
            End If
            Return m_help
        End Get
        Set(ByVal Value As frmHelp)
            m_help = Value
        End Set
    End Property
    Public Sub Init(ByVal sConnectionString As String, ByVal iUerId As Integer, ByVal sPassword As String)
        Try
            clsSQLConnection.sConnectionString = sConnectionString
            ' The rights are read by the security classes, on their own connection setting.
            NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
            Try
                ' A malformed connection string throws here, and the inner catch keeps the user id
                ' below being stored.
                Dim builder As New SqlConnectionStringBuilder(sConnectionString)

                HelpForm.m_sServer = builder.DataSource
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
