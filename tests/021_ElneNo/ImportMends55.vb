Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class ImportMends55
    ''' <summary>While an import runs (the first one and a later one), its Cancel button can be pressed.</summary>
    <Fact>
    Public Sub CancelButton_CanBePressedWhileAnImportRuns()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim sStore As String = Path.Combine(Path.GetTempPath(), "import55-" & Guid.NewGuid.ToString("N").Substring(0, 8) & ".xml")
        File.WriteAllText(sStore, "<NorvivexCo />")
        Using f As New frmImportArchved
            f.Show()
            TestDb.Ctl(Of TextBox)(f, "txtPath").Text = sStore
            Dim bw = TestDb.Ctl(Of BackgroundWorker)(f, "bwImport")
            Dim btn = TestDb.Ctl(Of Button)(f, "btnStopArchive")
            For i As Integer = 1 To 2
                TestDb.Raise(f, "btnArchive_Click", f, EventArgs.Empty)
                Assert.True(bw.IsBusy)
                Assert.True(btn.Visible AndAlso btn.Enabled, "import " & i.ToString)
                Assert.True(TestDb.WaitFor(Function() Not bw.IsBusy))
            Next
        End Using
    End Sub
End Class
