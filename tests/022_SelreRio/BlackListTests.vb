Imports System.Data.SqlClient
Imports Xunit

' The black list against the SQL Server stand-in (stubs/start runs it on 127.0.0.1:1433 over MariaDB).
' Each test works in a database of its own, made anew, so 022 creates its OfflineBlackList table there.
Public Class BlackListTests
    Private Const Server As String = "Data Source=127.0.0.1,1433;User ID=sa;Password=NorvivexSa2026;Pooling=False"

    Private Shared Function NewDatabase(ByVal name As String) As String
        Using c As New SqlConnection(Server & ";Initial Catalog=master")
            c.Open()
            Dim cmd As New SqlCommand("IF EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'" & name & "') DROP DATABASE [" & name & "]", c)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "CREATE DATABASE [" & name & "]"
            cmd.ExecuteNonQuery()
        End Using
        Return Server & ";Initial Catalog=" & name
    End Function

    Private Shared Function Rows(ByVal conn As String, ByVal sql As String) As DataTable
        Dim tb As New DataTable
        Using c As New SqlConnection(conn)
            Call New SqlDataAdapter(sql, c).Fill(tb)
        End Using
        Return tb
    End Function

    <Fact>
    Public Sub OfflineBlackList_CreatesTableAddsEditsListsDeletes()
        Dim conn = NewDatabase("SelreRioList")
        SelreRio.frmMain.sConnectionString = conn
        Dim bl As New SelreRio.clsOfflineBlackList()
        Dim sError As String = ""

        Dim item As New SelreRio.clsOfflineBlackList.TBlackList
        item.ChNum = "02188776655"
        item.chDes = "it's a test"
        item.iUserId = 3
        Assert.True(bl.Add(item, sError), sError)
        Assert.True(item.iId > 0)
        ' the table holds the columns 026 reads
        Assert.Equal(0, Rows(conn, "SELECT iCartableId, iPercent FROM OfflineBlackList WHERE iCartableId IS NOT NULL").Rows.Count)

        item.chDes = "edited"
        item.ChNum = "02100000000"
        Assert.True(bl.Edit(item, sError), sError)
        Dim found = bl.Search(item.iId, sError)
        Assert.Equal("02100000000", found.ChNum)
        Assert.Equal("edited", found.chDes)

        Dim tb As DataTable = Nothing
        Assert.True(bl.GetTable(tb, sError), sError)
        Assert.Equal(1, tb.Rows.Count)
        Assert.Equal(item.iId, CInt(tb.Rows(0)("iId")))

        Assert.True(bl.Delete(item.iId, sError), sError)
        Assert.True(bl.GetTable(tb, sError), sError)
        Assert.Equal(0, tb.Rows.Count)
        Assert.Equal(0, bl.Search(item.iId, sError).iId)
    End Sub
End Class
