Imports Xunit
Imports DorroNia
<Collection("Centralizer")>
Public Class DbgTests
    Private ReadOnly m_fx As Centralizer
    Public Sub New(ByVal fx As Centralizer)
        m_fx = fx
    End Sub
    <Fact>
    Public Sub Dbg()
        Dim t As New IconWindowsTests(m_fx)
        Console.WriteLine("mgr=" & (ucIconWindows.m_MainMgr IsNot Nothing).ToString & " uc=" & (ucIconWindows.m_uc IsNot Nothing).ToString)
        Console.WriteLine("userinfo=" & (ucIconWindows.m_uc.m_UserInfo IsNot Nothing).ToString)
        Console.WriteLine("iw=" & ucIconWindows.m_uc.m_UserInfo.bAccessToIconWindows.ToString & " enable=" & ucIconWindows.m_bEnableIconWindow.ToString)
        AddHandler ucIconWindows.this.UcObneTorClient1.OnEvent, Sub(a, b, c, d, e, f, g, h) Console.WriteLine("EV " & a.ToString & " " & b & " " & c & " " & d & " " & g)
        m_fx.Recorder.Call(0, 5, "123")
        Threading.Thread.Sleep(5000)
        Console.WriteLine("count=" & ucIconWindows.m_MainMgr.Count)
        Dim th = CType(GetType(clsMainManager).GetField("m_trMsg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ucIconWindows.m_MainMgr), Threading.Thread)
        Console.WriteLine("thread=" & th.ThreadState.ToString)
        Try
            Dim x As New clsMsgLoopDangerous
            Console.WriteLine("loop ok")
        Catch ex As Exception
            Console.WriteLine("loop " & ex.ToString)
        End Try
        Try
            Dim w As New frmIconwindow
            Console.WriteLine("frm ok")
        Catch ex As Exception
            Console.WriteLine("frm " & ex.ToString)
        End Try
    End Sub
End Class
