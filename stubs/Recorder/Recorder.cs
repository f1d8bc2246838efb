// STAND-IN for the recorder hardware services: the NORDAREX / NorvivexHW recorder console on TCP 2001 and the TVS
// recorder console on TCP 2020 (devices that can't be had here). It speaks the console protocol the project's
// clients use (024 clsRecordsServerClient, 016/018 through 024): welcome, user name and password prompts (login
// Norvivex / Norvivex, three tries), "id#COMMAND" (2001) or "id:COMMAND" (2020) answered as "id#answer." with a
// small model of cards and channels (save flag, save mode), and "**" event lines that a test or the command line
// asks for (a call: caller id, ring, off hook and start of saving, then on hook and end of saving), so that a call
// can be made to happen.
// ALLCHANNELSSTATUS(c)?, CARDINFO, ONLINEINFO (their later lines), VOXSENSIVITY, SLIENCETIMEOUT and SETTING answer
// as 016's card view, card info, channel view, VOX settings and recorder settings read them.
// Each message ends with CR LF and then ".": the recorder clients split on "." and read a message from its first character.
// With Audio set (the command line sets it), each channel's data port (ONLINEINFO's "Data Port", 5000 + card * 100 + channel)
// streams the channel's audio to whoever connects, as live listening reads it: 16-bit little-endian PCM, 8000 samples a
// second, in real time; the stand-in's channel audio is a tone of its own pitch per channel (Tone).
//
//   mono RecorderStandIn.exe [--ports 2001,2020] [--cards 2] [--channels 4] [--announce]
//   then type on stdin:  CALL <card> <channel> <number> [seconds]   (a call's events to every logged-in client;
//                                                                    on hook after seconds, 10 by default)
//                        EVENT <raw event text>             (sent as "**<text>.")
//                        QUIT
// --announce sends "NORVINIA(NorvivexHW):<MACHINE>." on UDP 2001 every 5 s, as a recorder announces itself.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace RecorderStandIn
{
    public class Recorder
    {
        public const string UserName = "Norvivex";
        public const string Password = "Norvivex";
        internal static readonly Encoding Enc = Encoding.GetEncoding(1256);

        readonly List<TcpListener> m_listeners = new List<TcpListener>();
        readonly List<Session> m_sessions = new List<Session>();
        public readonly int Cards, Channels;
        readonly bool[,] m_saving;
        readonly string[,] m_saveMode;
        readonly int[,] m_voxVariance, m_voxAverage, m_silenceTimeOut;
        public string LastSetTime = "";
        public readonly DateTime StartTime = DateTime.Now;
        volatile bool m_stop;
        /// <summary>Set before Start: the channels' data ports stream the channels' audio.</summary>
        public bool Audio;
        public const int SampleRate = 8000;

        public Recorder(int cards = 2, int channels = 4)
        {
            Cards = cards; Channels = channels;
            m_saving = new bool[cards, channels];
            m_saveMode = new string[cards, channels];
            for (int c = 0; c < cards; c++) for (int ch = 0; ch < channels; ch++) m_saveMode[c, ch] = "HOOK";
            m_voxVariance = new int[cards, channels]; m_voxAverage = new int[cards, channels]; m_silenceTimeOut = new int[cards, channels];
            for (int c = 0; c < cards; c++) for (int ch = 0; ch < channels; ch++) { m_voxVariance[c, ch] = 160; m_voxAverage[c, ch] = 160; m_silenceTimeOut[c, ch] = 5; }
        }

        /// <summary>Starts listening on each port (2001: NORDAREX protocol, "#" answers; others: TVS, ":" answers).</summary>
        public void Start(params int[] ports)
        {
            foreach (int p in ports)
            {
                var l = new TcpListener(IPAddress.Any, p);
                l.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                l.Start();
                m_listeners.Add(l);
                var t = new Thread(() => Accept(l, p)) { IsBackground = true };
                t.Start();
            }
            if (Audio && !m_audio) { m_audio = true; StartAudio(); }
        }
        bool m_audio;

        /// <summary>count samples (16-bit little-endian PCM) of the channel's audio from sample start on.</summary>
        public static byte[] Tone(int card, int channel, int count, long start = 0)
        {
            double f = 400 + 100 * channel + 50 * card;
            var b = new byte[count * 2];
            for (int i = 0; i < count; i++)
            {
                short s = (short)Math.Round(8000 * Math.Sin(2 * Math.PI * f * (start + i) / SampleRate));
                b[2 * i] = (byte)s; b[2 * i + 1] = (byte)(s >> 8);
            }
            return b;
        }

        /// <summary>Listens on each channel's data port; every connection gets the channel's audio, 100 ms at a time.</summary>
        void StartAudio()
        {
            for (int c = 0; c < Cards; c++)
                for (int ch = 0; ch < Channels; ch++)
                {
                    int card = c, chan = ch;
                    TcpListener l;
                    try { l = new TcpListener(IPAddress.Any, 5000 + c * 100 + ch); l.Start(); } catch { continue; }
                    m_listeners.Add(l);
                    new Thread(() =>
                    {
                        while (!m_stop)
                        {
                            TcpClient t;
                            try { t = l.AcceptTcpClient(); } catch { return; }
                            new Thread(() =>
                            {
                                try
                                {
                                    using (t)
                                        for (long n = 0; !m_stop; n += SampleRate / 10)
                                        {
                                            t.GetStream().Write(Tone(card, chan, SampleRate / 10, n), 0, SampleRate / 5);
                                            Thread.Sleep(100);
                                        }
                                }
                                catch { }
                            }) { IsBackground = true }.Start();
                        }
                    }) { IsBackground = true }.Start();
                }
        }

        public void Stop()
        {
            m_stop = true;
            foreach (var l in m_listeners) try { l.Stop(); } catch { }
            lock (m_sessions) foreach (var s in m_sessions) s.Close();
        }

        /// <summary>The number of sessions that have logged in and are still open.</summary>
        public int LoggedInCount { get { lock (m_sessions) return m_sessions.Count(s => s.LoggedIn && !s.Closed); } }

        void Accept(TcpListener l, int port)
        {
            while (!m_stop)
            {
                TcpClient c;
                try { c = l.AcceptTcpClient(); } catch { return; }
                var s = new Session(this, c, port == 2001);
                lock (m_sessions) { m_sessions.RemoveAll(x => x.Closed); m_sessions.Add(s); }
                new Thread(s.Run) { IsBackground = true }.Start();
            }
        }

        /// <summary>Sends "**" + text + "." to every logged-in session.</summary>
        public void SendEvent(string text)
        {
            lock (m_sessions) foreach (var s in m_sessions.Where(x => x.LoggedIn && !x.Closed)) s.Send("**" + text + "\r\n.");
        }

        /// <summary>
        /// A call on card/channel from number, as the recorder reports one in each session's protocol: the caller id
        /// (DTMF, before the ring), the ring, off hook and, in HOOK save mode, the start of saving; after holdMs on hook
        /// and the end of saving. NORDAREX: "EVENT|time|card|channel|data|"; TVS: "card|channel|Event|type|time|data|".
        /// </summary>
        public void Call(int card, int channel, string number, int holdMs = 10000)
        {
            bool hook = Valid(card, channel) && m_saveMode[card, channel] == "HOOK";
            CallEvent(card, channel, "CID", "Cid", "DTMF", number);
            CallEvent(card, channel, "RING", "Ring", "1", "1");
            CallEvent(card, channel, "OFFHOOK", "OffHook", "", "");
            if (hook) { m_saving[card, channel] = true; CallEvent(card, channel, "STARTSAVE", "StartSave", "BYHOOK", "BYHOOK"); }
            new Thread(() =>
            {
                Thread.Sleep(holdMs);
                CallEvent(card, channel, "ONHOOK", "OnHook", "", "");
                if (hook) { m_saving[card, channel] = false; CallEvent(card, channel, "STOPSAVE", "StopSave", "BYHOOK", "BYHOOK"); }
            }) { IsBackground = true }.Start();
        }

        /// <summary>One event of a call; TVS carries a number only in its last field (024 looks it up), the rest in its type field.</summary>
        void CallEvent(int card, int channel, string name, string tvsName, string tvsType, string data)
        {
            string now = DateTime.Now.ToString("yyyyMMddHHmmss");
            lock (m_sessions)
                foreach (var s in m_sessions.Where(x => x.LoggedIn && !x.Closed))
                    s.Send(s.Nordarex
                        ? "**" + name + "|" + now + "|" + card + "|" + channel + "|" + data + "|" + "\r\n."
                        : "**" + card + "|" + channel + "|" + tvsName + "|" + tvsType + "|" + now + "|" + (name == "CID" ? data : "") + "|" + "\r\n.");
        }

        bool Valid(int c, int ch) => c >= 0 && c < Cards && ch >= 0 && ch < Channels;

        /// <summary>The answer to one command (without its id prefix); null closes the session.</summary>
        internal string Answer(string cmd, Session from)
        {
            string u = cmd.Replace(" ", "").ToUpperInvariant();
            var m = Regex.Match(u, @"^([A-Z]+)\(([^)]*)\)[!?]?$");
            string name = m.Success ? m.Groups[1].Value : u.TrimEnd('!', '?');
            string[] a = m.Success ? m.Groups[2].Value.Split(',') : new string[0];
            int c = a.Length > 0 && int.TryParse(a[0], out int ci) ? ci : -1;
            int ch = a.Length > 1 && int.TryParse(a[1], out int chi) ? chi : -1;
            switch (name)
            {
                case "CARDS":
                case "CARDSLIST":
                    // a card a line: "Card n, Usb Index i, Channels c, model, DataChannel=c" (016 reads the first and fifth fields)
                    return "CARDS:" + Cards + string.Concat(Enumerable.Range(0, Cards).Select(i => "\rCard " + i + ", Usb Index " + i + ", Channels " + Channels + ", NORDAREX-E1, DataChannel=" + Channels));
                case "CARDINFO":
                    // then the card's details, a line each, in the order 016's card info reads them
                    return c >= 0 && c < Cards ? "CARDINFO(" + c + "):Card " + c + ", Usb Index " + c + ", Channels " + Channels
                        + "\rJumber ID:" + c + "\rModel: NORDAREX-E1\rCardSignallingType: CAS\rSampleCoding: ALAW\rCardDspType: 1"
                        + "\rUsb Index: " + c + "\rAvailableIoModes: 1\rDataChannel Count: " + Channels + "\rE1 Chip Type 0: 1\rE1 Chip Type 1: 0"
                        + "\rFirmware: 1\rfeature: VOX|DTMF|CID\rSerial: " + c + "\rDriver: 1\rData TCP Base: 5000"
                        + "\rData TCP Ports: " + string.Join(",", Enumerable.Range(0, Channels).Select(i => (5000 + c * 100 + i).ToString()))
                        + "\rSp0 TCP: 0\rSp16 TCP: 0\rChannel Special0: 0\rChannel Special16 Count: 0\rReserved: 0\rReserved: 0\rReserved: 0\rReserved: 0\rHDLC Port: 0"
                        : "CARDINFO:No such card";
                case "ONLINEINFO":
                    // then the channel's state, a line each, in the order 016's channel view and VOX settings read them
                    return Valid(c, ch) ? "ONLINEINFO(" + c + "," + ch + "):SaveMode " + m_saveMode[c, ch] + ", Saving " + m_saving[c, ch]
                        + "\rSaving: " + (m_saving[c, ch] ? 1 : 0) + "\rHookState: 1\rSave Mode: " + m_saveMode[c, ch] + "\rLevel: 0\rRing: 0"
                        + "\rPort16: 0\rData Port: " + (5000 + c * 100 + ch) + "\rHook Level: 90\rVox Sensitivity: " + m_voxVariance[c, ch] + "," + m_voxAverage[c, ch]
                        + "\rSilence TimeOut: " + m_silenceTimeOut[c, ch] + "\rDis Watcher: 0\rReserved: 0\rVoice: 0,0"
                        : "ONLINEINFO:No such channel";
                case "VOXSENSIVITY":
                    if (!Valid(c, ch) || a.Length < 4) return name + ":No such channel";
                    int.TryParse(a[2], out m_voxVariance[c, ch]); int.TryParse(a[3], out m_voxAverage[c, ch]);
                    return name + "(" + c + "," + ch + "):SUCCESS";
                case "SLIENCETIMEOUT":
                    if (!Valid(c, ch) || a.Length < 3) return name + ":No such channel";
                    int.TryParse(a[2], out m_silenceTimeOut[c, ch]);
                    return name + "(" + c + "," + ch + "):SUCCESS";
                case "SETTING":
                    return "SETTING:Cards " + Cards + "\rChannels " + Channels + "\rStart Time " + StartTime.ToString("yyyy/MM/dd HH:mm:ss");
                case "ALLCHANNELSSTATUS":
                    // 016's card view: a header with the special channels' ports, then one line a channel:
                    // "channel,saving(0/1),hook(2 = online, not off hook),0,watcher(0),hook level,port".
                    if (c < 0 || c >= Cards) return "ALLCHANNELSSTATUS:No such card";
                    return "ALLCHANNELSSTATUS(" + c + "):ALLCHANNELSTATUS[0,0,0,0]" + string.Concat(Enumerable.Range(0, Channels)
                        .Select(i => "\r" + i + "," + (m_saving[c, i] ? 1 : 0) + ",2,0,0,90,0"));
                case "STARTSAVE":
                case "STOPSAVE":
                    if (!Valid(c, ch)) return name + ":No such channel";
                    m_saving[c, ch] = name == "STARTSAVE";
                    SendEvent(name + "|" + DateTime.Now.ToString("yyyyMMddHHmmss") + "|" + c + "|" + ch + "|BYUSER|");
                    return name + "(" + c + "," + ch + "):OK";
                case "SETSAVEMODE":
                case "SAVEMODE":
                    if (!Valid(c, ch) || a.Length < 3) return name + ":No such channel";
                    m_saveMode[c, ch] = a[2];
                    return name + "(" + c + "," + ch + "):OK";
                case "ALLCHANNELSSAVEMODE":
                    if (c < 0 || c >= Cards || a.Length < 3) return name + ":No such card";
                    for (int i = 0; i < Channels; i++) m_saveMode[c, i] = a[2];
                    return name + "(" + c + "):OK";
                case "GETSAVEMODE":
                    return Valid(c, ch) ? "GETSAVEMODE(" + c + "," + ch + "):" + m_saveMode[c, ch] : "GETSAVEMODE:No such channel";
                case "SETTIME":
                    LastSetTime = a.Length > 0 ? m.Groups[2].Value : "";
                    return "SETTIME:OK";
                case "USERDTMF":
                    // a DTMF code the user gives the channel's call (the cartable code): announced as an event
                    if (!Valid(c, ch) || a.Length < 3) return name + ":No such channel";
                    SendEvent("USERDTMF|" + DateTime.Now.ToString("yyyyMMddHHmmss") + "|" + c + "|" + ch + "|" + a[2] + "|");
                    return name + "(" + c + "," + ch + "):OK";
                case "ONLINEPLAY":
                case "STOPONLINEPLAY":
                case "STARTDC":
                case "STOPDC":
                    return Valid(c, ch) ? name + "(" + c + "," + ch + "):OK" : name + ":No such channel";
                case "ABOUT":
                    return "NorvivexHW stand-in Version : 1";
                case "RSTIME":
                case "TIME":
                    return "START TIME : " + StartTime.ToString("yyyy/MM/dd HH:mm:ss") + " CURRENT TIME : " + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
                case "ERRORS":
                    return "ERRORS : No Error";
                case "SERVERSTATUS":
                    return "SERVER STATUS : Connected";
                case "RESET":
                case "RECONNECT":
                case "TOTALRESET":
                case "SETLOGON":
                case "SETLOGOFF":
                    return name + ":OK";
                case "LOGOUT":
                    return null;
                default:
                    return "UNKNOWN COMMAND";
            }
        }

        internal class Session
        {
            readonly Recorder m_rec;
            readonly TcpClient m_tcp;
            public readonly bool Nordarex;
            public volatile bool LoggedIn, Closed;
            readonly object m_w = new object();

            public Session(Recorder r, TcpClient c, bool nordarex) { m_rec = r; m_tcp = c; Nordarex = nordarex; }

            public void Send(string s)
            {
                lock (m_w) try { var b = Enc.GetBytes(s); m_tcp.GetStream().Write(b, 0, b.Length); } catch { Close(); }
            }

            public void Close() { Closed = true; try { m_tcp.Close(); } catch { } }

            public void Run()
            {
                Send("*----WellCome To NorvivexHW----" + "\r\n." + "*Please Enter your UserName" + "\r\n.");
                int state = 0, tries = 0; // 0 user, 1 password, 2 logged in
                var buf = new byte[1024];
                var line = new StringBuilder();
                try
                {
                    while (!Closed)
                    {
                        int n = m_tcp.GetStream().Read(buf, 0, buf.Length);
                        if (n <= 0) break;
                        line.Append(Enc.GetString(buf, 0, n));
                        string all = line.ToString();
                        int i;
                        while ((i = all.IndexOf('\r')) >= 0)
                        {
                            string cmd = all.Substring(0, i).Trim('\n', ' ');
                            all = all.Substring(i + 1);
                            if (cmd.Length == 0) continue;
                            if (state == 0 || state == 1)
                            {
                                bool ok = string.Equals(cmd, state == 0 ? UserName : Password, StringComparison.OrdinalIgnoreCase);
                                if (ok) { state++; tries = 0; Send(state == 1 ? "*Please Enter your Password" + "\r\n." : "*Type ? And Press Enter for Help" + "\r\n."); LoggedIn = state == 2; }
                                else if (++tries >= 3) { Send("*!! Sorry ( you have 3 unsuccessfull Attemps ) so close your connection!" + "\r\n."); Close(); }
                                else Send("*!! Sorry ,Incorrect " + (state == 0 ? "username" : "password") + " In " + tries + "\r\n.");
                                continue;
                            }
                            char del = Nordarex ? '#' : ':';
                            string id = null, body = cmd;
                            var m = Regex.Match(cmd, @"^#?(\d+)" + Regex.Escape(del.ToString()) + "(.*)$");
                            if (m.Success) { id = m.Groups[1].Value; body = m.Groups[2].Value; }
                            string ans = m_rec.Answer(body, this);
                            if (ans == null) { Close(); break; }
                            Send((id != null ? id + del : "") + ans.Replace(".", "-") + "\r\n.");
                        }
                        line.Clear().Append(all);
                    }
                }
                catch { }
                Close();
            }
        }
    }

    public static class Program
    {
        public static int Main(string[] args)
        {
            var ports = new[] { 2001, 2020 };
            int cards = 2, channels = 4;
            bool announce = false;
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--ports") ports = args[++i].Split(',').Select(int.Parse).ToArray();
                else if (args[i] == "--cards") cards = int.Parse(args[++i]);
                else if (args[i] == "--channels") channels = int.Parse(args[++i]);
                else if (args[i] == "--announce") announce = true;
            }
            var r = new Recorder(cards, channels) { Audio = true };
            r.Start(ports);
            Console.WriteLine("Recorder stand-in on " + string.Join(",", ports) + ". Commands: CALL <card> <channel> <number> [seconds] | EVENT <text> | QUIT");
            if (announce)
                new Thread(() =>
                {
                    var b = Recorder.Enc.GetBytes("NORVINIA(NorvivexHW):" + Environment.MachineName.ToUpperInvariant() + ".");
                    using (var u = new UdpClient { EnableBroadcast = true })
                        while (true)
                        {
                            try { u.Send(b, b.Length, new IPEndPoint(IPAddress.Loopback, 2001)); u.Send(b, b.Length, new IPEndPoint(IPAddress.Broadcast, 2001)); } catch { }
                            Thread.Sleep(5000);
                        }
                }) { IsBackground = true }.Start();
            string line;
            while ((line = Console.ReadLine()) != null)
            {
                var p = line.Trim().Split(new[] { ' ' }, 4, StringSplitOptions.RemoveEmptyEntries);
                if (p.Length == 0) continue;
                switch (p[0].ToUpperInvariant())
                {
                    case "CALL" when p.Length >= 4:
                        var n = p[3].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                        r.Call(int.Parse(p[1]), int.Parse(p[2]), n[0], n.Length > 1 ? (int)(double.Parse(n[1]) * 1000) : 10000); break;
                    case "EVENT" when p.Length >= 2: r.SendEvent(line.Trim().Substring(6)); break;
                    case "QUIT": r.Stop(); return 0;
                    default: Console.WriteLine("?"); break;
                }
            }
            // stdin closed (e.g. started in the background): keep serving
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
