Imports System.IO
Imports TCTCPConnection
Imports Xunit

Public Class ConsoleServerTests
    Private Shared s_port As Integer = 0
    Private Shared s_unhandled As New List(Of String)

    Private Shared Sub OnUnhandled(ByVal sS As String, ByRef client As clsClient)
        SyncLock s_unhandled
            s_unhandled.Add(sS)
        End SyncLock
        client.GiveMsg("HOST GOT " & sS & "." & vbLf & vbCr)
    End Sub

    ''' <summary>Starts the server once, as a host does: clsMain.Main(name, port, {path, help, version}, delegate), Enable.</summary>
    Private Shared Function Port() As Integer
        SyncLock s_unhandled
            If s_port = 0 Then
                Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                l.Start()
                s_port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
                l.Stop()
                Dim dir = Path.Combine(Path.GetTempPath(), "tctcp" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(dir)
                Dim srv = CType(New clsMain().Main("Test Server", s_port, New String() {dir, "", "9.9"}, New clsMain._dlgUnHandledCommandReceived(AddressOf OnUnhandled), Nothing), clsTCPServer)
                srv.Enable = True
            End If
            Return s_port
        End SyncLock
    End Function

    <Fact>
    Public Sub LoggedInSessionAnswersCommandsAndHandsOthersToHost()
        Using c As New ConsoleSession(Port())
            c.WaitFor("Please Enter your UserName")
            c.Send("Norvivex")
            c.WaitFor("Please Enter your Password")
            c.Send(clsMain.g_Password)
            c.WaitFor("For LogOut")
            Dim n = c.Text.Length
            c.Send("ABOUT?")
            Assert.Contains("Version : 9.9", c.WaitFor("Version :", n))
            n = c.Text.Length
            c.Send("CLIENTSLIST?")
            Assert.Contains("127-0-0-1 | LogIn", c.WaitFor("LogIn", n))
            n = c.Text.Length
            c.Send("TIME?")
            Assert.Contains("START TIME", c.WaitFor("CURRENT TIME", n))
            n = c.Text.Length
            c.Send("DoSomething!")
            c.WaitFor("HOST GOT DoSomething!", n)
            Assert.Contains("DoSomething!", s_unhandled)
            c.Send("LOGOUT!")
            Assert.True(c.WaitClosed())
        End Using
    End Sub

    <Fact>
    Public Sub ThreeWrongPasswordsCloseTheSession()
        Using c As New ConsoleSession(Port())
            c.WaitFor("Please Enter your UserName")
            c.Send("Norvivex")
            c.WaitFor("Please Enter your Password")
            c.Send("wrong1")
            c.WaitFor("Incorrect password In 1")
            c.Send("wrong2")
            c.WaitFor("Incorrect password In 2")
            c.Send("wrong3")
            c.WaitFor("3 unsuccessfull Attemps")
            Assert.True(c.WaitClosed())
            Assert.DoesNotContain("For LogOut", c.Text)
        End Using
    End Sub

    ' A telnet client ends each line with CR LF, both in one packet.
    <Fact>
    Public Sub CrLfLinesLogInAndAreAnswered()
        Using c As New ConsoleSession(Port())
            c.WaitFor("Please Enter your UserName")
            c.Send("Norvivex", vbCrLf)
            c.WaitFor("Please Enter your Password")
            c.Send(clsMain.g_Password, vbCrLf)
            c.WaitFor("For LogOut")
            Dim n = c.Text.Length
            c.Send("ABOUT?", vbCrLf)
            Assert.Contains("Version : 9.9", c.WaitFor("Version :", n))
            c.Send("LOGOUT!", vbCrLf)
            Assert.True(c.WaitClosed())
        End Using
    End Sub

    ' A session dropped without LOGOUT! does not let the next session from that machine skip the login.
    <Fact>
    Public Sub SessionAfterADroppedOneLogsInAgain()
        For k = 1 To 2
            Using c As New ConsoleSession(Port())
                c.WaitFor("Please Enter your UserName")
                c.Send("Norvivex")
                c.WaitFor("Please Enter your Password")
                c.Send(clsMain.g_Password)
                c.WaitFor("For LogOut")
                If k = 2 Then
                    c.Send("LOGOUT!")
                    Assert.True(c.WaitClosed())
                End If
            End Using
        Next
    End Sub
End Class
