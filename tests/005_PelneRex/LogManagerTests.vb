Imports System.IO
Imports Xunit

Public Class LogManagerTests
    Private Shared Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "pelnerex" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub Main_WritesLogFileUnderLogsFolder()
        Dim dir = NewFolder()
        Dim mgr = CType(New PelneRex.clsMain().Main(dir, "Test.log", Nothing), PelneRex.clsMain.clsTextLogManager)
        mgr.AddLog("hello entry")
        Dim text = File.ReadAllText(Path.Combine(dir, "Logs", "Test.log"))
        Assert.Contains("hello entry", text)
    End Sub

    <Fact>
    Public Sub Main_RangeFiltersOtherTypes()
        Dim dir = NewFolder()
        Dim mgr = CType(New PelneRex.clsMain().Main(dir, "Err.log", 0), PelneRex.clsMain.clsTextLogManager)
        mgr.AddLog("an error", PelneRex.clsMain.enmLogType.Errors)
        mgr.AddLog("a warning", PelneRex.clsMain.enmLogType.Warning)
        mgr.AddLog("always", PelneRex.clsMain.enmLogType.All)
        Dim text = File.ReadAllText(Path.Combine(dir, "Logs", "Err.log"))
        Assert.Contains("an error", text)
        Assert.Contains("always", text)
        Assert.DoesNotContain("a warning", text)
    End Sub

    <Fact>
    Public Sub Main_OutOfRangeTypeKeepsAll()
        Dim dir = NewFolder()
        Dim mgr = CType(New PelneRex.clsMain().Main(dir, "All.log", 7), PelneRex.clsMain.clsTextLogManager)
        Assert.Equal(PelneRex.clsMain.enmLogType.All, mgr.m_logrange)
    End Sub

    <Fact>
    Public Sub Main_DefaultRangeAllWritesErrors()
        Dim dir = NewFolder()
        Dim mgr = CType(New PelneRex.clsMain().Main(dir, "Def.log", Nothing), PelneRex.clsMain.clsTextLogManager)
        mgr.AddLog("an error", PelneRex.clsMain.enmLogType.Errors)
        Assert.Contains("an error", File.ReadAllText(Path.Combine(dir, "Logs", "Def.log")))
    End Sub
End Class
