/*
 * Represents one accepted server-side connection: the constructor records the peer address and
 * starts a background thread that reads CR-terminated ASCII lines from the socket. While the
 * client is in the password state, each complete line is compared with the password, and a match
 * moves it to the authenticated state. After that, lines go to the static received event of
 * clsTcpServer. SendMsg adds CRLF and reports through clsTcpServer's static sent event. When the
 * read loop ends, the static disconnect event is raised so the owning server can drop the client
 * from its list.
 */
using System;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace BRIREVEL
{
    public class clsAcceptableClient
    {
        /// <summary>
        /// In eGetPass, lines are treated as password attempts; in eOk, lines are forwarded and the
        /// server's authenticated sends reach this client.
        /// </summary>
        public enum eClientState
        {
            eGetPass,
            eOk
        }

        public delegate void LogHandler(string strMsg);
        public event LogHandler m_eventLog;
        public void RaisedLogEvent(string strMsg)
        {
            if (m_eventLog != null)
            {
                m_eventLog(strMsg);
            }
        }

        public TcpClient m_TCPClient = new TcpClient();
        public eClientState m_State = eClientState.eGetPass;
        public int m_iId = 0;
        public string m_strIP = "";
        public string m_strPassword = "";

        private Thread m_thReceived;

        public clsAcceptableClient(TcpClient c, int iId, string strPassword)
        {
            m_TCPClient = c;
            m_State = eClientState.eGetPass;
            m_strIP = GetIP();
            m_strPassword = strPassword;
            m_iId = iId;
            // An empty password needs no login, so the client starts authenticated and its very
            // first line is already forwarded.
            if (m_strPassword.Length == 0)
            {
                m_State = eClientState.eOk;
            }

            // Reading starts inside the constructor, so lines can arrive and events can fire
            // before the caller has stored this object anywhere.
            m_thReceived = new Thread(new ThreadStart(OnReceived));
            m_thReceived.Start();

            RaisedLogEvent("New client <" + m_strIP + "> conected");
        }

        private string GetIP()
        {
            try
            {
                string[] strArr = m_TCPClient.Client.RemoteEndPoint.ToString().Split(':');
                return strArr[0];
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in Get IP : " + ex.Message);
            }
            return "";
        }

        private void OnReceived()
        {
            string strReceived = "";
            byte[] bytes = new byte[1024];
            // Declared outside the read loop so that a line split across two reads is joined
            // before it is handled.
            string strCurrentMsg = "";

            NetworkStream networkStream = m_TCPClient.GetStream();
            try
            {
                int i;
                while ((i = networkStream.Read(bytes, 0, bytes.Length)) != 0)
                {
                    // Only the i bytes just read are decoded; each character before a carriage
                    // return is appended to the pending line.
                    strReceived = Encoding.ASCII.GetString(bytes, 0, i);
                    for (int j = 0; j < strReceived.Length; j++)
                    {
                        if (strReceived[j] != '\r')
                        {
                            strCurrentMsg += strReceived[j];
                        }
                        else
                        {
                            // The LF that follows each CR lands at the start of the next line and
                            // is stripped here: for "ab\r\ncd\r" the second line is "\ncd", which
                            // is handled as "cd".
                            strCurrentMsg = strCurrentMsg.Replace("\r", "");
                            strCurrentMsg = strCurrentMsg.Replace("\n", "");
                            if(m_State == eClientState.eGetPass)
                            {
                                // A wrong attempt is dropped with no reply and the state stays
                                // unchanged; the matching line itself is not forwarded.
                                if(strCurrentMsg == m_strPassword)
                                {
                                    m_State = eClientState.eOk;
                                }
                            }
                            else
                            {
                                clsTcpServer.RaisedReceivedEvent(this, strCurrentMsg);
                            }
                            strCurrentMsg = "";
                        }
                    }
                }
            }
            catch
            {
            }
            // Reached when Read returns zero because the peer closed, or after any read error,
            // which the empty catch swallows.
            clsTcpServer.RaisedDisconnectClientEvent(this);
        }

        public void SendMsg(string strMsg)
        {            
            try
            {
                // The CRLF terminator stays part of the text passed to the sent event and to the
                // log.
                strMsg += "\r\n";
                Byte[] data = System.Text.Encoding.ASCII.GetBytes(strMsg);
                NetworkStream stream = m_TCPClient.GetStream();
                stream.Write(data, 0, data.Length);
                clsTcpServer.RaisedSentEvent(this, strMsg);
                RaisedLogEvent("Send msg : " + strMsg);
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in Send : " + ex.Message);
            }
        }

        public void CloseThreads()
        {
            try
            {
                m_thReceived.Abort();
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in Close threads : " + ex.Message);
            }
        }
    }
}
