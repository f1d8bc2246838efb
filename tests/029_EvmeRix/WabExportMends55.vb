Imports System.IO
Imports Xunit

' Export of companies with their people to a .wab file, and e-mail through the address book.
Public Class WabExportMends55
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "EvmeRixTests")

    ' Exports the table's rows (WabTests' constructor makes the table and empties it) after sql.
    Friend Function Export(ByVal file As String, ByVal sql As String) As WabManager
        Dim setup As New WabTests()
        Using cn = WabTests.Db()
            WabTests.Run(cn, "insert into tblIMS_CompanyPerson(iUserId,iId,chName,chPFName,chE_Mail,chNote,iCityCd,iCJobGroupCd,iPJobTitleCd,bC,iCId,bDelete) values " & sql)
        End Using
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim wizard As New ExportWizard(dir, Environment.MachineName)
        Dim m As New WabManager()
        m.LogFilePath = dir
        Assert.True(m.ConnectToSqlServer(Environment.MachineName))
        m.Export(file)
        m.closeSqlConnection()
        wizard.Dispose()
        Return m
    End Function

    ' The queued reports as "name|status", in order.
    Friend Shared Function Reports(ByVal m As WabManager) As String()
        Dim got As New List(Of String)
        For Each rp As ExportReport In m.mproccessed
            got.Add(rp.dispalyName & "|" & rp.Status)
        Next
        Return got.ToArray()
    End Function

    ' A linked person with no e-mail is exported and reported once; a lone person whose city is
    ' null fails with a report of its own. No earlier report is altered or queued again.
    <Fact>
    Public Sub EachPersonGetsOneReportOfItsOwn()
        Dim m = Export(Path.Combine(dir, "fail.wab"),
                       "(1,1,'Acme','','','',-1,-1,-1,1,0,0), (1,2,'Rezaei','Ali',NULL,'',-1,-1,-1,0,1,0), " &
                       "(1,3,'Ahmadi','Sara','sara@acme','',-1,-1,-1,0,1,0), (1,4,'Karimi','Reza','',NULL,NULL,-1,-1,0,0,0)")
        Assert.Equal({"Rezaei|True", "Ahmadi|True", "Reza Karimi|False"}, Reports(m))
    End Sub

    ' Each person of a company carries the company's note and only its own e-mail.
    <Fact>
    Public Sub EachPersonCarriesOnlyItsOwnEmail()
        Dim file As String = Path.Combine(dir, "mails.wab")
        Export(file, "(1,1,'Acme','','info@acme','',-1,-1,-1,1,0,0), (1,2,'Rezaei','Ali','ali@acme','',-1,-1,-1,0,1,0), " &
                     "(1,3,'Ahmadi','Sara','sara@acme','',-1,-1,-1,0,1,0)")
        Dim sara As clsContact = WabTests.ReadContact(file, 1)
        Assert.Equal("Sara Ahmadi _Acme", sara.DisplayName)
        Assert.Contains("sara@acme", sara.Comment)
        Assert.DoesNotContain("ali@acme", sara.Comment)
    End Sub

    ' A contact's e-mail is written to the address book and read back.
    <Fact>
    Public Sub EmailIsKeptInTheAddressBook()
        Dim file As String = Path.Combine(dir, "mail.wab")
        Dim c As New clsContact(0)
        c.DisplayName = "Ali Rezaei"
        c.E_Mail = "ali@acme"
        WabTests.SaveContact(file, c)
        Assert.Equal("ali@acme", WabTests.ReadContact(file, 0).E_Mail)
    End Sub
End Class
