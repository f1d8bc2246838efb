Imports Xunit

''' <summary>cls_iCdDes on a code table of its own.</summary>
Public Class ClsICdDesDataMends55a
    ''' <summary>Loading the same table twice with one instance gives its rows once each time.</summary>
    <Fact>
    Public Sub LoadTwice_GivesTheRowsOnce()
        Dim sTable As String = "tblIMS_City" & New Random().Next(100000, 999999)
        MainWindow.Exec("CREATE TABLE [" & sTable & "] LIKE tblIMS_City")
        Try
            MainWindow.Exec("INSERT INTO [" & sTable & "] (iCd, chDes) VALUES (1, 'a')")
            MainWindow.Run(
                Sub(main)
                    Dim c As New CydeTec.cls_iCdDes
                    Assert.Equal("1|a~", c.Load(sTable))
                    Assert.Equal("1|a~", c.Load(sTable))
                End Sub)
        Finally
            MainWindow.Exec("DROP TABLE [" & sTable & "]")
        End Try
    End Sub
End Class
