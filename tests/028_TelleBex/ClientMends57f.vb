Imports Xunit

Public Class ClientMends57f
    ''' <summary>The login server's answer to TIME? (011's console, untagged), handed to clsClient as Connect hands on what it reads.</summary>
    <Fact>
    Public Sub TimeGetsTheServersAnswer()
        Using f As New frmLoginClient
            Dim h As IntPtr = f.Handle
            Dim c As New clsClient(Nothing, "127.0.0.1", f)
            c.EnableMsg = True
            Dim t As New Threading.Thread(Sub()
                                              Threading.Thread.Sleep(300)
                                              c.GiveMsg("Login Server START TIME      : 1/2/2026 10:0:0" & vbLf & vbCr & " CURRENT TIME    : 1/2/2026 10:5:0." & vbLf & vbCr)
                                          End Sub)
            t.Start()
            Try
                Assert.StartsWith("Login Server START TIME", c.Time)
            Finally
                c.EnableMsg = False
            End Try
        End Using
    End Sub
End Class
