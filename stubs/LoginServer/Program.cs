// Stand-in for the login server (NorvivexLoginServer), a sign-in service that is not part of this code.
// It serves 011_TCTCPConnection's own TCP console server on 2029 (welcome, user name and password, LOGOUT!, ...)
// and announces itself over UDP 2029 the way 028's clsFindLoginServer reads it ("...Log...:<server name>").
// The connection string is handed over only after clsClient's RSA handshake (028's clsNorvivexRSA). The
// stand-in holds no private key: it sends the challenge encrypted with the client's public key, and an answer
// (ASK:[n]...) it cannot read, so it refuses. The login by the settings' connection string stays the working path.
// Optional: NORVIVEX_LOGIN_PASSWORD sets the console password (011's clsMain.g_Password).
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using TCTCPConnection;

namespace LoginServerStandIn
{
    internal static class Program
    {
        const int Port = 2029;
        const string Hello = "Hello I am NorvivexServerLogIn! Who are You?";

        static void Main(string[] args)
        {
            string sPassword = Environment.GetEnvironmentVariable("NORVIVEX_LOGIN_PASSWORD");
            if (!string.IsNullOrEmpty(sPassword)) clsMain.g_Password = sPassword;
            string sDir = AppDomain.CurrentDomain.BaseDirectory;
            var server = (clsTCPServer)new clsMain().Main("Login Server", Port, new[] { sDir, "", "1.0 (stand-in)" },
                new clsMain._dlgUnHandledCommandReceived(OnCommand), null);
            server.Enable = true;
            Console.WriteLine("LoginServerStandIn: " + clsMain.g_ProgramName + " on TCP " + Port + ", announced on UDP " + Port);
            Announce();
        }

        // clsClient's commands that 011's console does not know.
        static void OnCommand(string sS, ref clsClient client)
        {
            string s = sS.Trim();
            var rsa = new TelleBex.clsNorvivexRSA();
            if (s.ToUpper() == "AUTHORISE!")
            {
                string sCrypt = "";
                rsa.EnCode(Hello, ref sCrypt);
                client.GiveMsg("*AUTHORISE:[" + sCrypt.Length + "]" + sCrypt + "." + "\n\r");
            }
            else if (s.ToUpper().StartsWith("ASK:["))
            {
                string sAnswer = "";
                if (!rsa.DeCode(s.Substring(s.IndexOf(']') + 1), ref sAnswer))
                    client.GiveMsg("*Refused: the login server has no key to read the answer." + "\n\r");
                else
                    client.GiveMsg("*Refused." + "\n\r");
            }
            else
                client.GiveMsg(clsMain.g_ProgramName + " UNKNOWN COMMAND, Type ? And Press Enter for help." + "\n\r");
        }

        // "<program> Log:<server name>" every few seconds, to this machine and as a broadcast.
        static void Announce()
        {
            byte[] data = Encoding.GetEncoding(1256).GetBytes(clsMain.g_ProgramName + " Log:" + Dns.GetHostName());
            using (var udp = new UdpClient())
            {
                udp.EnableBroadcast = true;
                while (true)
                {
                    foreach (var ip in new[] { IPAddress.Loopback, IPAddress.Broadcast })
                    {
                        try { udp.Send(data, data.Length, new IPEndPoint(ip, Port)); } catch (Exception) { }
                    }
                    Thread.Sleep(3000);
                }
            }
        }
    }
}
