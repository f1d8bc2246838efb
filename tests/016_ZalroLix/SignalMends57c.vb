Imports Xunit

''' <summary>frmSignal's Save where the file can't be written (here the working folder is /proc, as the
''' drive root is for a user without admin rights).</summary>
Public Class SignalMends57c

    <Fact>
    Public Sub Save_WhereTheFileCannotBeWritten_ShowsTheError()
        Dim sDir As String = Environment.CurrentDirectory
        Using f As New ZalroLix.frmSignal
            f.Show()
            Dim box As Form = Nothing
            Dim closer As New Threading.Thread(Sub()
                                                   For i As Integer = 1 To 100
                                                       box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm")
                                                       If box IsNot Nothing Then Exit For
                                                       Threading.Thread.Sleep(100)
                                                   Next
                                                   If box IsNot Nothing Then box.Invoke(New Action(AddressOf box.Close))
                                               End Sub)
            closer.Start()
            Try
                Environment.CurrentDirectory = "/proc"
                CallPrivate(f, "SaveToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Finally
                Environment.CurrentDirectory = sDir
            End Try
            closer.Join()
            Assert.NotNull(box)
        End Using
    End Sub
End Class
