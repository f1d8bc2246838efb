// SQL Server stand-in (stubs/SqlServer): a small TDS server on this machine's addresses, as SQL Server
// answers on them (setting "ListenAddress", default 0.0.0.0, or SQLSERVER_STANDIN_ADDRESS; port from the
// setting "Port", default 1433, or SQLSERVER_STANDIN_PORT) for the project's System.Data.SqlClient code. It hands each
// statement on to MariaDB (through MySqlConnector) after rewriting the T-SQL the project sends; MariaDB
// holds all data. This file: start-up and the listener.
using System;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    internal static class Program
    {
        internal static string MariaHost = "127.0.0.1";
        internal static int MariaPort = 3306;

        private static string Setting(string env, string key, string def)
        {
            var v = Environment.GetEnvironmentVariable(env);
            if (string.IsNullOrEmpty(v)) v = ConfigurationManager.AppSettings[key];
            return string.IsNullOrEmpty(v) ? def : v;
        }

        private static int Main(string[] args)
        {
            int port = int.Parse(Setting("SQLSERVER_STANDIN_PORT", "Port", "1433"));
            MariaHost = Setting("SQLSERVER_STANDIN_MARIADB_HOST", "MariaDbHost", "127.0.0.1");
            MariaPort = int.Parse(Setting("SQLSERVER_STANDIN_MARIADB_PORT", "MariaDbPort", "3306"));
            var address = IPAddress.Parse(Setting("SQLSERVER_STANDIN_ADDRESS", "ListenAddress", "0.0.0.0"));
            var listener = new TcpListener(address, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on " + address + ":" + port + ", MariaDB at " + MariaHost + ":" + MariaPort);
            while (true)
            {
                var client = listener.AcceptTcpClient();
                var t = new Thread(() =>
                {
                    try { new TdsSession(client).Run(); }
                    catch (Exception ex) { Log("session ended: " + ex.Message); }
                    finally { try { client.Close(); } catch { } }
                });
                t.IsBackground = true;
                t.Start();
            }
        }

        internal static readonly object LogLock = new object();
        internal static bool Verbose = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_VERBOSE") == "1";
        internal static void Log(string s)
        {
            lock (LogLock) Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " " + s);
        }
    }
}
