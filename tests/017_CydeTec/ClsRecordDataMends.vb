Imports Xunit

''' <summary>clsRecord on a call put into the database.</summary>
Public Class ClsRecordDataMends
    ''' <summary>Updating a call's phone book id writes the id to the call table.</summary>
    <Fact>
    Public Sub UpdatePhoneBookIdPercent_WritesTheIdOfTheCall()
        MainWindow.Run(
            Sub(main)
                Dim sTable As String = main.Setting.strCallInfoTable
                Dim ids As List(Of String) = MainWindow.PutCalls(sTable, "5" & New Random().Next(100000, 999999), 1)
                Assert.True(CydeTec.clsRecord.UpdatePhoneBookIdPercent(New Guid(ids(0)), 42, ""))
                Assert.Equal(42, CInt(MainWindow.Scalar("SELECT PhoneBookId FROM " & sTable & " WHERE CallID = @p0", ids(0))))
            End Sub)
    End Sub
End Class
