Imports Xunit

''' <summary>clsArchiveServerHelper on the settings tables of the database.</summary>
Public Class ClsArchiveServerHelperDataMends
    ''' <summary>A row added to the scheduler table that GetTable gave is saved through the scheduler's adapter.</summary>
    <Fact>
    Public Sub GetTable_Scheduler_SavesAnAddedRow()
        ' the archive server's table, as it creates it
        MainWindow.Exec("IF OBJECT_ID(N'OfflineServiceScheduler') IS NULL " &
                        "CREATE TABLE [dbo].[OfflineServiceScheduler] ([iID] [int] IDENTITY (1, 1) NOT NULL, [iServiceId] [int] NOT NULL, [chStartTime] [nvarchar] (50) NOT NULL, " &
                        "[chStopTime] [nvarchar] (50) NOT NULL, [iWeekDay] [nvarchar] (50) NOT NULL, [bActive] [bit] NOT NULL, [iCreatorUserId] [int] NOT NULL, " &
                        "[chCreationTime] [nvarchar] (50) NOT NULL, [iEditorUserId] [int] NOT NULL, [chLastEditedTime] [nvarchar] (50) NOT NULL, [chDes] nText NULL)")
        Dim sDes As String = "sched" & New Random().Next(100000, 999999)
        MainWindow.Run(
            Sub(main)
                Dim h As New CydeTec.clsArchiveServerHelper
                Dim ds As DataSet = h.GetTable("OfflineServiceScheduler", CydeTec.EnumMdl.enmSettingTableType.OfflineServiceScheduler_Archive, " Where iServiceId = 1")
                Assert.NotNull(ds)
                ds.Tables(0).Rows.Add(Nothing, 1, "10:00", "11:00", "1", True, 1, "", 1, "", sDes)
                h.daOfflineServiceScheduler.Update(ds)
            End Sub)
        Try
            Assert.Equal(1, CInt(MainWindow.Scalar("SELECT COUNT(*) FROM OfflineServiceScheduler WHERE chDes LIKE @p0", sDes)))
        Finally
            MainWindow.Exec("DELETE FROM OfflineServiceScheduler WHERE chDes LIKE @p0", sDes)
        End Try
    End Sub
End Class
