Imports System.Data.SqlClient
Imports System.Threading
Imports Xunit

''' <summary>
''' The start of the main client, as the login client hands over: clsHighlevel.Main checks the
''' password, builds the main form (frmClock), which signs the user in and opens the records window.
''' Uses the NorvivexCo database on the SQL Server stand-in (127.0.0.1,1433).
''' </summary>
Public Class StartTests
    Private Shared ReadOnly Conn As String = If(Environment.GetEnvironmentVariable("NORVIVEX_TEST_CONNECTION"),
        "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User ID=sa;Password=" &
        If(Environment.GetEnvironmentVariable("NORVIVEX_SQL_PASSWORD"), "NorvivexSa2026"))

    Private Shared Sub Exec(ByVal c As SqlConnection, ByVal sql As String, ByVal ParamArray p() As Object)
        Using cm As New SqlCommand(sql, c)
            For i As Integer = 0 To p.Length - 1
                cm.Parameters.AddWithValue("@p" & i, p(i))
            Next
            cm.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The NorvivexCo database and its [User] table (as 014 creates it), and one user.</summary>
    Private Shared Function NewUser(ByVal sPassword As String) As Integer
        Dim b As New SqlConnectionStringBuilder(Conn)
        b.InitialCatalog = "master"
        Using m As New SqlConnection(b.ConnectionString)
            m.Open()
            Exec(m, "IF NOT EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'NorvivexCo') CREATE DATABASE [NorvivexCo]")
        End Using
        Dim id As Integer = 170000 + New Random().Next(9999)
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "IF NOT EXISTS (SELECT name FROM sysobjects WHERE id = object_id(N'[dbo].[User]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[User] ([Id] [int] NOT NULL, [NickName] [nchar](50) NOT NULL, [Password] [nchar](200) NULL, [iLevel] [int] NULL) ON [PRIMARY]")
            Exec(c, "DELETE FROM [User] WHERE Id = @p0", id)
            Exec(c, "INSERT INTO [User] (Id, NickName, Password, iLevel) VALUES (@p0, @p1, @p2, 2)", id, "cydetec" & id, sPassword)
        End Using
        Return id
    End Function

    <Fact>
    Public Sub Main_WithTheRightPassword_SignsInAndOpensTheRecordsWindow()
        Dim id As Integer = NewUser("pw17")
        Dim sError As String = Nothing
        Dim iSigned As Integer = -1
        Dim bRecords As Boolean = False
        Dim t As New Thread(
            Sub()
                Try
                    Dim h As New CydeTec.clsHighlevel()
                    h.Main(Conn, "", id, "pw17")
                    Dim until As Date = Now.AddSeconds(20)
                    While Now < until AndAlso Not (CydeTec.EnumMdl.g_main IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi IsNot Nothing AndAlso CydeTec.EnumMdl.g_main.m_mdi.Visible)
                        Application.DoEvents()
                        Thread.Sleep(20)
                    End While
                    Dim main As CydeTec.frmClock = CydeTec.EnumMdl.g_main
                    iSigned = main.m_SimpleSecurityManager.m_UserInfo.iId
                    bRecords = main.m_mdi.Visible AndAlso main.m_mdi.Records.Visible
                    main.m_mdi.Dispose()
                    main.Close()
                Catch ex As Exception
                    sError = ex.ToString
                End Try
            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "the main window did not open (a message box may be waiting)")
        Using c As New SqlConnection(Conn)
            c.Open()
            Exec(c, "DELETE FROM [User] WHERE Id = @p0", id)
        End Using
        Assert.Null(sError)
        Assert.Equal(id, iSigned)
        Assert.True(bRecords)
    End Sub
End Class
