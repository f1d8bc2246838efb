Imports Xunit

''' <summary>The message query of the records window on call-center messages put into the database.</summary>
Public Class FrmRecordsQueryMends55b

    ''' <summary>On the Messages tab the query opens on the message selected there, and on it alone.</summary>
    <Fact>
    Public Sub MessageQuery_OnTheMessagesTab_FiltersOnTheSelectedMessage()
        MainWindow.Exec("if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[CallCenterMessage]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) CREATE TABLE [dbo].[CallCenterMessage] ( [MessageID] [int] IDENTITY (1, 1) NOT NULL , [RawMessage] [nvarchar] (200) NOT NULL , [Status] [int] NOT NULL , [ServerName] [nvarchar] (30) NOT NULL , [StartDate] [int] NULL , [StartTime] [int] NULL , [Ext] [nvarchar] (10) NULL , [Co] [nvarchar] (10) NULL , [Direction] [int] NULL , [CallNumber] [nvarchar] (30) NULL , [CallerID] [nvarchar] (30) NULL , [Ring] [int] NULL , [Duration] [int] NULL , [IsInternal] [bit] NULL , [IsTransfer] [bit] NULL , [IsNotAnswer] [bit] NULL , [IsDeleted] [bit] NULL , [PhoneBookId] [int] NULL , [PhoneBookName] [nvarchar] (50) NULL , [RelatedID] [int] NULL , [CallID] [uniqueidentifier] NULL , [Pals] [int] NULL , [Comment] [nvarchar] (100) NULL ) ON [PRIMARY]")
        Dim tag As String = "3" & New Random().Next(100000, 999999)
        MainWindow.Exec("INSERT INTO CallCenterMessage (RawMessage, Status, ServerName, StartDate, StartTime, Ext, CallNumber, IsDeleted) VALUES (@p0, 1, 'S', 20991231, 235959, '10', @p1, 0), (@p0, 1, 'S', 20991231, 235958, '10', @p2, 0)", "M" & tag, tag & "0", tag & "1")
        Dim sId As String = MainWindow.Scalar("SELECT MessageID FROM CallCenterMessage WHERE CallNumber = @p0", tag & "1").ToString
        Dim shown As DataTable = Nothing
        Try
            MainWindow.Run(
                Sub(main)
                    Dim r As CydeTec.frmRecords = main.m_mdi.Records
                    main.m_mdi.RefreshCC()
                    Assert.True(MainWindow.WaitFor(Function() Not r.bwCC.IsBusy AndAlso r.m_arCC IsNot Nothing AndAlso r.m_arCC.Any(Function(x) x(1).ToString = sId)))
                    r.tcMain.SelectedTab = r.tbpCallCenter
                    r.dgvCC.ClearSelection()
                    r.dgvCC.Rows(Array.FindIndex(r.m_arCC, Function(x) x(1).ToString = sId)).Selected = True
                    r.QueryToolStripMenuItem.PerformClick()
                End Sub,
                Function(f)
                    Dim d As NorvivexDatabaseMangUI.FMain = TryCast(f, NorvivexDatabaseMangUI.FMain)
                    If d Is Nothing Then Return False
                    shown = d.Rows
                    d.DialogResult = DialogResult.Cancel
                    Return True
                End Function)
        Finally
            MainWindow.Exec("DELETE FROM CallCenterMessage WHERE RawMessage = @p0", "M" & tag)
        End Try
        Assert.NotNull(shown)
        Assert.Equal({sId}, shown.Rows.Cast(Of DataRow).Select(Function(x) x("MessageID").ToString).ToArray)
    End Sub
End Class
