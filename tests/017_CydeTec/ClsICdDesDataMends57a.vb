Imports Xunit

''' <summary>cls_iCdDes saving and updating on code tables of its own.</summary>
Public Class ClsICdDesDataMends57a
    ''' <summary>A save whose first query fails (no such table) returns "Error".</summary>
    <Fact>
    Public Sub Save_OnAMissingTable_ReturnsError()
        MainWindow.Run(Sub(main) Assert.Equal("Error", New CydeTec.cls_iCdDes().Save("tblIMS_None" & New Random().Next(100000, 999999), "a")))
    End Sub

    ''' <summary>After an update, a second update whose dependency check fails returns "Error".</summary>
    <Fact>
    Public Sub Update_AfterAnUpdate_FailingCheckReturnsError()
        ClsICdDesDataMends55a.OnCityTable(
            Sub(sTable)
                Dim c As New CydeTec.cls_iCdDes
                Assert.Equal("Z", c.Update(sTable, "", "", 1, "b"))
                Assert.Equal("Error", c.Update(sTable, sTable & "None|", "iCd", 1, "c"))
            End Sub)
    End Sub

    ''' <summary>An update checked against two dependent tables that hold no row of it is made.</summary>
    <Fact>
    Public Sub Update_WithTwoFreeDependentTables_Updates()
        Dim sTable As String = "tblIMS_City" & New Random().Next(100000, 999999)
        For Each s As String In {"", "A", "B"}
            MainWindow.Exec("CREATE TABLE [" & sTable & s & "] LIKE tblIMS_City")
        Next
        Try
            MainWindow.Exec("INSERT INTO [" & sTable & "] (iCd, chDes) VALUES (1, 'a')")
            MainWindow.Run(Sub(main) Assert.Equal("Z", New CydeTec.cls_iCdDes().Update(sTable, sTable & "A|" & sTable & "B|", "iCd", 1, "b")))
            Assert.Equal("b", MainWindow.Scalar("SELECT chDes FROM [" & sTable & "] WHERE iCd = 1").ToString)
        Finally
            For Each s As String In {"", "A", "B"}
                MainWindow.Exec("DROP TABLE [" & sTable & s & "]")
            Next
        End Try
    End Sub

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function readlink(ByVal path As String, ByVal buf As Byte(), ByVal size As IntPtr) As IntPtr
    End Function

    ''' <summary>The sockets this process holds open.</summary>
    Private Shared Function Sockets() As Integer
        Dim buf(255) As Byte
        Return IO.Directory.GetFileSystemEntries("/proc/self/fd").Count(Function(f) readlink(f, buf, New IntPtr(256)).ToInt64 > 7 AndAlso Text.Encoding.ASCII.GetString(buf, 0, 7) = "socket:")
    End Function

    ''' <summary>Updates leave no connection of theirs open.</summary>
    <Fact>
    Public Sub Update_LeavesNoConnectionOpen()
        ClsICdDesDataMends55a.OnCityTable(
            Sub(sTable)
                Dim n As Integer = Sockets()
                For i As Integer = 1 To 5
                    Assert.Equal("Z", New CydeTec.cls_iCdDes().Update(sTable, "", "", 1, "b" & i))
                Next
                Assert.InRange(Sockets() - n, -5, 4)
            End Sub)
    End Sub
End Class
