Imports System.IO
Imports Xunit

' Export of people that belong to no company.
Public Class WabMends59
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "EvmeRixTests")

    ' A person with no first name is exported, not dropped.
    <Fact>
    Public Sub LonePersonWithNoFirstNameIsExported()
        Dim m = New WabExportMends55().Export(Path.Combine(dir, "nofirst.wab"), "(1,5,'Karimi',NULL,'','',-1,-1,-1,0,0,0)")
        Dim got As New List(Of String)
        For Each rp As ExportReport In m.mproccessed
            got.Add(rp.dispalyName & "|" & rp.Status)
        Next
        Assert.Equal({"Karimi|True"}, got.ToArray())
    End Sub
End Class
