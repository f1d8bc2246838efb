Imports Xunit

''' <summary>
''' The call-center chain run as the program runs it: the exchange writes on the serial line, the
''' physical layer (010) passes the line on, the decoder (023) finds the physical layer on UDP 2023,
''' stores the line in CallCenterMessage and decodes it with CallCenterMsgFormat/CallCenterMsgFilter.
''' </summary>
Public Class DecoderTests
    Implements IClassFixture(Of DecoderTests.Run)

    Public Class Run
        Inherits ServiceRun
        Public Sub New()
            StartPhysicalLayer()
            StartService("SoldeRel.exe")
            WaitFor(Function() LogOf("SoldeRel").Contains("Connected to physical layer"), 60, "SoldeRel to connect to the physical layer")
            ' Lines go only to logged-in clients: a trash line is written until the decoder's client has logged in and stored one.
            Dim sProbe As String = "----- " & Guid.NewGuid().ToString("N")
            WaitFor(Function()
                        WriteLine(sProbe)
                        Threading.Thread.Sleep(1000)
                        Return MessageRow(sProbe) IsNot Nothing
                    End Function, 30, "SoldeRel's client to log in")
        End Sub
    End Class

    Private ReadOnly m_Run As Run
    Private ReadOnly m_nExt As Integer = New Random().Next(100, 999)

    Public Sub New(ByVal run As Run)
        m_Run = run
    End Sub

    Private Function WaitForRow(ByVal sLine As String, ByVal nStatus As Integer) As DataRow
        Dim row As DataRow = Nothing
        ServiceRun.WaitFor(Function()
                               row = ServiceRun.MessageRow(sLine)
                               Return row IsNot Nothing AndAlso CInt(row("Status")) = nStatus
                           End Function, 30, "status " & nStatus & " of " & sLine)
        Return row
    End Function

    <Fact>
    Public Sub ExchangeLine_IsStoredAndDecodedIntoItsColumns()
        ' The seeded format: date (yy/mm/dd) time ext co number duration.
        Dim sLine As String = "24/03/15 14:30 " & m_nExt & " 01 09121234567 00:01:23"
        m_Run.WriteLine(sLine)
        Dim row As DataRow = WaitForRow(sLine, 1)
        Assert.Equal(Environment.MachineName, CStr(row("ServerName")))
        Assert.Equal(20240315, CInt(row("StartDate")))
        Assert.Equal(143000, CInt(row("StartTime")))
        Assert.Equal(m_nExt.ToString, CStr(row("Ext")))
        Assert.Equal("01", CStr(row("Co")))
        Assert.Equal("09121234567", CStr(row("CallNumber")))
        Assert.Equal(1, CInt(row("Direction")))
        Assert.Equal(83, CInt(row("Duration")))
    End Sub

    <Fact>
    Public Sub LineMatchingAFilter_IsLeftAsHeaderUndecoded()
        Dim sLine As String = "24/03/15 10:10 " & m_nExt & " 09 NOISE"
        ServiceRun.Execute("INSERT INTO CallCenterMsgFilter (chFilter) VALUES (@p)", sLine)
        Try
            m_Run.WriteLine(sLine)
            Dim row As DataRow = WaitForRow(sLine, 2)
            Assert.True(IsDBNull(row("StartDate")))
            Assert.True(IsDBNull(row("Ext")))
        Finally
            ServiceRun.Execute("DELETE FROM CallCenterMsgFilter WHERE chFilter = @p", sLine)
        End Try
    End Sub

    <Fact>
    Public Sub Console_AnswersAboutAfterNorvivexLogin()
        Using s As New ConsoleSession(2030)
            Assert.True(s.Expect("*Please Enter your UserName"))
            s.Send("NORVIVEX")
            Assert.True(s.Expect("*Please Enter your Password"))
            s.Send("NORVIVEX")
            Assert.True(s.Expect("*Type ? And Press Enter for Help"))
            s.Send("ABOUT?")
            Assert.True(s.Expect("***SoldeRel version : "))
        End Using
    End Sub
End Class
