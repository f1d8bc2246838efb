Imports System.IO
Imports Xunit

' Export of people that belong to no company.
Public Class WabMends59
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "EvmeRixTests")

    ' A person with no first name is exported, not dropped.
    <Fact>
    Public Sub LonePersonWithNoFirstNameIsExported()
        Dim m = New WabExportMends55().Export(Path.Combine(dir, "nofirst.wab"), "(1,5,'Karimi',NULL,'','',-1,-1,-1,0,0,0)")
        Assert.Equal({"Karimi|True"}, WabExportMends55.Reports(m))
    End Sub

    ' A person's job, stored as a job group code on import, is exported by its name.
    <Fact>
    Public Sub LonePersonKeepsItsJob()
        Dim file As String = Path.Combine(dir, "job.wab")
        Using cn = WabTests.Db()
            ' The table as the project creates it (clsCreateTables).
            WabTests.Run(cn, " if  not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_CJobGroup]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " &
                " CREATE TABLE [tblIMS_CJobGroup] ( [iCd] [int] NOT NULL , [chDes] [nvarchar] (100) NULL , " &
                " CONSTRAINT [PK_tblIMS_CJobGroup] PRIMARY KEY  CLUSTERED  ( [iCd] )  ON [PRIMARY]   ) ON [PRIMARY] ")
            WabTests.Run(cn, "DELETE FROM tblIMS_CJobGroup; insert into tblIMS_CJobGroup(iCd,chDes) values (3,'Engineer')")
        End Using
        Call New WabExportMends55().Export(file, "(1,5,'Karimi','Reza','','',-1,3,-1,0,0,0)")
        Assert.Equal("Engineer", WabTests.ReadContact(file, 0).JobTitle)
    End Sub
End Class
