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

    ''' <summary>A date layout learned from the lines is stored once beside the date's position, however many lines it is learned from.</summary>
    <Fact>
    Public Sub DateLayout_LearnedFromLines_KeepsThePosition()
        Dim d As Date = Date.Now
        Dim sDate As String = String.Format("{0:00}/{1:00}", d.Month, d.Day)
        ' Month and day give the layout 23; it is stored only when year, month and day all differ.
        Dim nWant As Integer = If(d.Month <> d.Day AndAlso d.Month <> d.Year Mod 100 AndAlso d.Day <> d.Year Mod 100, 1023, 1000)
        Dim sOld As String = DateOrder()
        ' Position 1 with no layout yet, as a format learned from a header line leaves it.
        ServiceRun.Execute("UPDATE CallCenterMsgFormat SET iOrder = @p WHERE ID = 1", "1000")
        Try
            For i As Integer = 0 To 1
                Dim sLine As String = sDate & " 14:30 " & (m_nExt + i) & " 01 09121234567 00:01:23"
                m_Run.WriteLine(sLine)
                ServiceRun.WaitFor(Function()
                                       Dim row As DataRow = ServiceRun.MessageRow(sLine)
                                       Return row IsNot Nothing AndAlso CInt(row("Status")) <> 0
                                   End Function, 30, "the decoding of " & sLine)
            Next
            Assert.Equal(nWant.ToString, DateOrder())
        Finally
            ServiceRun.Execute("UPDATE CallCenterMsgFormat SET iOrder = @p WHERE ID = 1", sOld)
        End Try
    End Sub

    Private Shared Function DateOrder() As String
        Using c As New System.Data.SqlClient.SqlConnection(ServiceRun.ConnectionString)
            c.Open()
            Return CStr(New System.Data.SqlClient.SqlCommand("SELECT iOrder FROM CallCenterMsgFormat WHERE ID = 1", c).ExecuteScalar())
        End Using
    End Function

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
