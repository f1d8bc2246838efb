using System.Collections.Concurrent;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using BRIREVEL;
using Xunit;

public class TcpTests
{
    internal static int FreePort()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int p = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return p;
    }

    internal static bool WaitFor(System.Func<bool> f)
    {
        for (int i = 0; i < 100 && !f(); i++) Thread.Sleep(50);
        return f();
    }

    [Fact]
    public void ClientAnswersPasswordPrompt_ThenGetsBroadcast()
    {
        int port = FreePort();
        var server = new clsTcpServer(port, "Tester", "secret");
        Thread.Sleep(200);
        var got = new ConcurrentQueue<string>();
        var good = new clsTcpClient("127.0.0.1", port, "secret");
        good.m_eventReceived += got.Enqueue;
        var wrongGot = new ConcurrentQueue<string>();
        var wrong = new clsTcpClient("127.0.0.1", port, "nope");
        wrong.m_eventReceived += wrongGot.Enqueue;
        Assert.True(WaitFor(() => server.m_arrClientList.Count == 2));
        Assert.True(WaitFor(() => { foreach (var c in server.m_arrClientList) if (c.m_State == clsAcceptableClient.eClientState.eOk) return true; return false; }));
        Thread.Sleep(300);
        server.SendMsgToAllAuthenticationClient("hello all");
        Assert.True(WaitFor(() => got.Contains("hello all")));
        Thread.Sleep(300);
        Assert.DoesNotContain("hello all", wrongGot);
        // One at a time: the server's disconnect handler is not made for two threads at once.
        good.Disconnect();
        Assert.True(WaitFor(() => server.m_arrClientList.Count == 1));
        wrong.Disconnect();
        Assert.True(WaitFor(() => server.m_arrClientList.Count == 0));
        server.CloseTcpConnection();
    }
}
