Imports System.IO
Imports System.Windows.Forms
Imports Xunit

' Export stopped by the user, deleted companies on export, and a company that fails to save on import.
Public Class WabMends57e
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "EvmeRixTests")

    ' Stop pressed while the wizard exports: the export is reported as cancelled, not finished.
    <Fact>
    Public Sub ExportStoppedIsReportedCancelled()
        Dim setup As New WabTests()
        Dim file As String = Path.Combine(dir, "stop.wab")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim values As New List(Of String)
        For i As Integer = 1 To 30
            values.Add(String.Format("(1,{0},'Co{0}','','','',-1,-1,-1,1,0,0), (1,{1},'P{0}','Ali','','',-1,-1,-1,0,{0},0)", i, i + 100))
        Next
        Using cn = WabTests.Db()
            WabTests.Run(cn, "insert into tblIMS_CompanyPerson(iUserId,iId,chName,chPFName,chE_Mail,chNote,iCityCd,iCJobGroupCd,iPJobTitleCd,bC,iCId,bDelete) values " & String.Join(",", values))
        End Using
        Assert.Equal({"Export canceled!"}, WabTests.ExportByWizard(dir, file, True, Nothing))
    End Sub

    ' A company marked deleted is not exported; a live person is.
    <Fact>
    Public Sub DeletedCompanyIsNotExported()
        Dim m = New WabExportMends55().Export(Path.Combine(dir, "deleted.wab"),
                       "(1,1,'Gone','','','',-1,-1,-1,1,0,1), (1,2,'Karimi','Reza','','',-1,-1,-1,0,0,0)")
        Assert.Equal({"Karimi|True"}, WabExportMends55.Reports(m))
    End Sub

    ' The server refuses the company of a contact: its person is saved with no company, not with
    ' the company id -1.
    <Fact>
    Public Sub PersonOfACompanyThatFailsToSaveHasNoCompany()
        Dim setup As New WabTests()
        Dim file As String = Path.Combine(dir, "refused.wab")
        Dim c As New clsContact(0)
        c.DisplayName = "Rezaei"
        c.CompanyName = "Refused"
        WabTests.SaveContact(file, c)
        Using cn = WabTests.Db()
            WabTests.Run(cn, "ALTER TABLE tblIMS_CompanyPerson ADD CONSTRAINT ck57e CHECK (chName <> 'Refused')")
            Try
                setup.Import(file)
            Finally
                WabTests.Run(cn, "ALTER TABLE tblIMS_CompanyPerson DROP CONSTRAINT ck57e")
            End Try
            Assert.Equal({"Rezaei||0|0|"}, WabTests.Rows(cn).ToArray())
        End Using
    End Sub
End Class
