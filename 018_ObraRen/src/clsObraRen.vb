' Opens the recorder status window frmMain and hands its UcRecorderStatus1 control the connection
' string, the user id and the server name read from the connection string. One Main overload
' builds a new form and blocks in ShowDialog. The other reuses the StatusForm instance, also sets
' the shared static connection string, and shows the form without blocking. Both overloads swallow
' any exception.
Imports System.Data.SqlClient
Imports NorvivexSecurityManager.clsSQLConnection

Public Class clsObraRen
    Private m_statusForm As frmMain

    Public Sub Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String)

        Try

            Dim tForm As New frmMain
            tForm.UcRecorderStatus1.Connectionstring = sConnectionString
            tForm.UcRecorderStatus1.UserId = iUserId
            ' The builder parses the string, so "Data Source=srv01\SQL;..." gives
            ' ArchiveServerName = "srv01\SQL".
            Dim bld As New SqlConnectionStringBuilder(sConnectionString)
            tForm.UcRecorderStatus1.ArchiveServerName = bld.DataSource
            tForm.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A new form is built when none exists or the last one was closed and disposed, so repeated
    ''' Main calls always get a usable window.
    ''' </summary>
    Public Property StatusForm() As frmMain
        Get
            If m_statusForm Is Nothing OrElse m_statusForm.IsDisposed Then
                m_statusForm = New frmMain()

            End If
            Return m_statusForm
        End Get
        Set(ByVal value As frmMain)
            m_statusForm = value
        End Set
    End Property

    Public Sub Main(ByVal sConnectionString As String, ByVal iUserId As Integer)
        Try
            Me.StatusForm.UcRecorderStatus1.Connectionstring = sConnectionString
            NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
            Me.StatusForm.UcRecorderStatus1.UserId = iUserId
            Dim bld As New SqlConnectionStringBuilder(sConnectionString)
            Me.StatusForm.UcRecorderStatus1.ArchiveServerName = bld.DataSource
            Me.StatusForm.Show()
        Catch ex As Exception

        End Try
    End Sub

End Class
