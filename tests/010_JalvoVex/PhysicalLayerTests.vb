Imports Xunit

''' <summary>The physical layer (010) run under mono-service with a socat serial line.</summary>
Public Class PhysicalLayerTests
    Implements IClassFixture(Of PhysicalLayerTests.Run)

    Public Class Run
        Inherits ServiceRun
        Public Sub New()
            StartPhysicalLayer()
        End Sub
    End Class

    Private ReadOnly m_Run As Run

    Public Sub New(ByVal run As Run)
        m_Run = run
    End Sub

    <Fact>
    Public Sub ExchangeLine_IsSentToLoggedInConsoleClientsAsEvent()
        Using s As New ConsoleSession(2028)
            Assert.True(s.Expect("*Please Enter your UserName"))
            s.Send("Norvivex")
            Assert.True(s.Expect("*Please Enter your Password"))
            s.Send(TCTCPConnection.clsMain.g_Password)
            Assert.True(s.Expect("For LogOut you can send LOGOUT! Command"))
            Dim sLine As String = "24/03/15 09:05 " & New Random().Next(100, 999) & " 02 021555000 00:00:41"
            m_Run.WriteLine(sLine)
            Assert.True(s.Expect("**" & sLine & "."), "the line did not reach the console")
        End Using
    End Sub

    <Fact>
    Public Sub LogConsole2023_AnswersAfterItsPassword()
        Using s As New ConsoleSession(2023)
            Assert.True(s.Expect("--- Wellcome to JalvoVex ---"))
            Assert.True(s.Expect("Enter Password : "))
            s.Send("password-placeholder")
            s.Send("?")
            Assert.True(s.Expect("LogLevel:i! -> Set Log Level to i"))
        End Using
    End Sub
End Class
