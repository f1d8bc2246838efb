// STAND-IN for the outside live-listening player control (NorvivexOnlinePlayer / TelsaOnlinePlayer.ucOnlinePlayer):
// a renderer of a recorder channel's live audio. StartOnlinePlay(server, port, card, channel) opens a UDP socket on
// the port the recorder sends the channel's audio to and counts what arrives (no sound device is driven here);
// StopOnlinePlay closes it. It raises OnStartOnlinePlay / OnStopOnlinePlay / OnError as its callers (004) expect.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;

namespace NorvivexOnlinePlayer
{
    public delegate void OnlinePlayEventHandler(string sServer, int nCardNum, int nChannelNum, int iPort);
    public delegate void ErrorEventHandler(string sError);

    public class ucOnlinePlayer : UserControl
    {
        public event OnlinePlayEventHandler OnStartOnlinePlay;
        public event OnlinePlayEventHandler OnStopOnlinePlay;
        public event ErrorEventHandler OnError;

        /// <summary>The channel to play (016 sets it before StartOnlinePlay).</summary>
        public clsChannelClient m_Client;

        UdpClient m_udp;
        string m_sServer = "";
        int m_nCard, m_nChannel, m_nPort;
        long m_nBytes;

        /// <summary>Bytes of live audio received since StartOnlinePlay.</summary>
        public long ReceivedBytes { get { return Interlocked.Read(ref m_nBytes); } }
        public bool Playing { get { return m_udp != null; } }

        public void StartOnlinePlay(string sServer, int iPort, int iCard, int iChannel)
        {
            StopOnlinePlay();
            try
            {
                m_udp = new UdpClient(new IPEndPoint(IPAddress.Any, iPort));
                m_sServer = sServer; m_nPort = iPort; m_nCard = iCard; m_nChannel = iChannel;
                Interlocked.Exchange(ref m_nBytes, 0);
                var u = m_udp;
                new Thread(() =>
                {
                    var ep = new IPEndPoint(IPAddress.Any, 0);
                    try { while (true) { var b = u.Receive(ref ep); Interlocked.Add(ref m_nBytes, b.Length); } }
                    catch { }
                }) { IsBackground = true }.Start();
                OnStartOnlinePlay?.Invoke(sServer, iCard, iChannel, iPort);
            }
            catch (Exception ex)
            {
                m_udp = null;
                OnError?.Invoke(ex.Message);
            }
        }

        public void StopOnlinePlay()
        {
            var u = m_udp;
            if (u == null) return;
            m_udp = null;
            try { u.Close(); } catch { }
            OnStopOnlinePlay?.Invoke(m_sServer, m_nCard, m_nChannel, m_nPort);
        }
    }

    /// <summary>The manager class 004's clsMainManager imports (nothing of it is called).</summary>
    public class clsOnlinePlayerManager { }
}
