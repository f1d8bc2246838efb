Imports Xunit

''' <summary>The server console's client (clsGeneralClient) decoding what the server sends.</summary>
Public Class ClsGeneralClientMends57b

    ''' <summary>"A.B$" then "C.": each piece shows once in the console.</summary>
    <Fact>
    Public Sub DollarAfterTheLastDot_EachPieceShowsOnce()
        MainWindow.Run(
            Sub(main)
                Using f As New CydeTec.frmTelnet("srv", 2022)
                    Dim h As IntPtr = f.Handle
                    Using c As New CydeTec.clsGeneralClient(CydeTec.EnumMdl.g_main.p_LogMgr, "srv", f, 2022)
                        c.EnableMsg = True
                        c.GiveMsg("A.B$")
                        c.GiveMsg("C.")
                        Assert.True(MainWindow.WaitFor(Function() f.txtLog.Text.Contains("=>C")), f.txtLog.Text)
                        Assert.Equal("Archive Server=>A|Archive Server=>B|Archive Server=>C|", f.txtLog.Text.Replace(vbCrLf, "|"))
                    End Using
                End Using
            End Sub)
    End Sub

End Class
