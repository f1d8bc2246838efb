Imports Xunit

''' <summary>cls_iCdDes on a code table of its own.</summary>
Public Class ClsICdDesDataMends55a
    ''' <summary>Runs body on the UI thread with the name of a new copy of tblIMS_City that holds the row (1, 'a'); drops it after.</summary>
    Friend Shared Sub OnCityTable(ByVal body As Action(Of String))
        Dim sTable As String = "tblIMS_City" & New Random().Next(100000, 999999)
        MainWindow.Exec("CREATE TABLE [" & sTable & "] LIKE tblIMS_City")
        Try
            MainWindow.Exec("INSERT INTO [" & sTable & "] (iCd, chDes) VALUES (1, 'a')")
            MainWindow.Run(Sub(main) body(sTable))
        Finally
            MainWindow.Exec("DROP TABLE [" & sTable & "]")
        End Try
    End Sub

    ''' <summary>Loading the same table twice with one instance gives its rows once each time.</summary>
    <Fact>
    Public Sub LoadTwice_GivesTheRowsOnce()
        OnCityTable(
            Sub(sTable)
                Dim c As New CydeTec.cls_iCdDes
                Assert.Equal("1|a~", c.Load(sTable))
                Assert.Equal("1|a~", c.Load(sTable))
            End Sub)
    End Sub
End Class
