Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Test setup: the NorvivexCo database on the SQL Server stand-in (127.0.0.1,1433) with the [User] table as 014's
''' CREATE TABLE code (and its ALTERs) declare it; helpers to reach the form's controls and close its message boxes.
''' </summary>
Public Module TestDb
    Public ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Private m_bReady As Boolean = False

    ''' <summary>Creates the database and the [User] table once per test run.</summary>
    Public Sub Prepare()
        If m_bReady Then Return
        Dim b As New SqlConnectionStringBuilder(ConnectionString)
        b.InitialCatalog = "master"
        Using m As New SqlConnection(b.ConnectionString)
            m.Open()
            Exec(m, "IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]")
        End Using
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            Exec(c, "IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[User]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[User] ([Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL)")
            Try
                Exec(c, "ALTER TABLE [dbo].[User] ADD  [iLastLoginUpdate] [bigint] NULL ")
            Catch ex As SqlException
            End Try
        End Using
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = ConnectionString
        m_bReady = True
    End Sub

    Private Sub Exec(ByVal con As SqlConnection, ByVal sql As String)
        Using cmd As New SqlCommand(sql, con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A new user made by the project's own code (clsUsers.Save hashes the password); returns its name and id.</summary>
    Public Function NewUser(ByVal sPassword As String, ByRef iId As Integer) As String
        Prepare()
        Dim sName As String = "L" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        iId = CInt(New NorvivexSecurityManager.clsUsers().Save(sName, sPassword, NorvivexSecurityManager.enmSecurityUserLevel.Administrator).ToString.Split("~"c)(0))
        Return sName
    End Function

    Public Function Scalar(ByVal sql As String, ByVal iId As Integer) As Object
        Using c As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, c)
            c.Open()
            cmd.Parameters.AddWithValue("@Id", iId)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A form's own control (the designer declares them Friend).</summary>
    Public Function Ctl(Of T)(ByVal target As Object, ByVal sName As String) As T
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = target.GetType().GetProperty(sName, f)
        If p IsNot Nothing Then Return CType(p.GetValue(target, Nothing), T)
        Return CType(target.GetType().GetField(sName, f).GetValue(target), T)
    End Function

    ''' <summary>The texts of the message boxes and the titles of the other dialogs closed by CloseDialogs.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private m_timer As Timer
    ''' <summary>Closes (and records) every message box the code under test shows; frmDBNotExist by its Close button.</summary>
    Public Sub CloseDialogs()
        If m_timer IsNot Nothing Then Return
        m_timer = New Timer With {.Interval = 100}
        AddHandler m_timer.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If f.GetType().Name.Contains("MessageBox") Then
                                             Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                             Messages.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                                             f.Close()
                                         ElseIf TypeOf f Is frmDBNotExist AndAlso f.Visible Then
                                             Messages.Add(f.Text)
                                             Ctl(Of Button)(f, "btnClose").PerformClick()
                                         End If
                                     Next
                                 End Sub
        m_timer.Start()
    End Sub
End Module
