using System.Collections.Concurrent;
using System.Linq;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using BRIREVEL;
using BriraTix;
using Xunit;

public class LogTests
{
    static string LogFile(string name) =>
        Path.Combine(Path.GetDirectoryName(typeof(clsLog).Assembly.Location), "Log", name, name + ".log");

    static bool WaitFor(System.Func<bool> f)
    {
        for (int i = 0; i < 100 && !f(); i++) Thread.Sleep(50);
        return f();
    }

    [Fact]
    public void EntriesAboveLevelAreDropped()
    {
        var log = new clsLog("BriraTixLevelTest", false, 0);
        log.AddReportLog("level one entry", 1);
        log.AddErrorLog("level two entry", 2);
        log.AddExceptionLog("level zero entry", "boom", 0);
        Assert.True(WaitFor(() => { try { return File.ReadAllText(LogFile("BriraTixLevelTest")).Contains("level zero entry"); } catch { return false; } }));
        Thread.Sleep(400);
        string text = File.ReadAllText(LogFile("BriraTixLevelTest"));
        Assert.Contains("level one entry.", text);
        Assert.DoesNotContain("level two entry", text);
        log.Close();
    }

    [Fact]
    public void Close_WritesTheQueuedEntriesAndTheStopBanner()
    {
        var log = new clsLog("BriraTixCloseTest", false, 0);
        log.AddReportLog("last entry", 1);
        log.Close();
        string text = File.ReadAllText(LogFile("BriraTixCloseTest"));
        Assert.Contains("last entry.", text);
        Assert.Contains("*         Stop          *", text);
    }

    [Fact]
    public void TcpConsole_LogLevelAndHelp()
    {
        var l = new TcpListener(IPAddress.Loopback, 0); l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        var log = new clsLog("BriraTixTcpTest", true, port);
        Thread.Sleep(200);
        var got = new ConcurrentQueue<string>();
        var client = new clsTcpClient("127.0.0.1", port, "password-placeholder");
        client.m_eventReceived += got.Enqueue;
        Thread.Sleep(500);
        client.SendMsg("?");
        Assert.True(WaitFor(() => got.ToArray().Length > 0 && string.Join("|", got).Contains("LogLevel:i!")));
        client.SendMsg("LogLevel:2!");
        Assert.True(WaitFor(() => got.Contains("LogLevel set to 2")));
        log.AddErrorLog("sent to console", 2);
        Assert.True(WaitFor(() => string.Join("|", got).Contains("Error > sent to console.")));
        client.Disconnect();
        Thread.Sleep(500); // let the server drop the session before the port closes
        log.Close();
    }
}
