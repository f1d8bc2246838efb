/*
 * Connects to a TCP server at construction and starts a background thread that reads replies,
 * splits them into lines at carriage returns and raises the received event for each non-empty
 * line. When a line equals the shared password prompt, the stored password is sent back before
 * that line is reported, so this class can log in to clsTcpServer automatically. SendMsg writes
 * ASCII text with a CRLF terminator. Disconnect closes the socket and clears the flag the read
 * loop checks. Errors in connecting, reading and sending are reported only through the log event.
 */
using System;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace BRIREVEL
{
    public class clsTcpClient
    {
        private TcpClient m_TCPClient;
        private Thread m_thReceived;
        private Boolean m_bConnected;
        private string m_strPassword;

        public delegate void LogHandler(string strMsg);
        public event LogHandler m_eventLog;
        public void RaisedLogEvent(string strMsg)
        {
            if (m_eventLog != null)
            {
                m_eventLog(strMsg);
            }
        }

        public delegate void RecHandler(string strMsg);
        public event RecHandler m_eventReceived;
        public void RaisedRecEvent(string strMsg)
        {
            if (m_eventReceived != null)
            {
                m_eventReceived(strMsg);
            }
        }

        public delegate void SendHandler(string strMsg);
        public event SendHandler m_eventSent;
        public void RaisedSendEvent(string strMsg)
        {
            if (m_eventSent != null)
            {
                m_eventSent(strMsg);
            }
        }

        public clsTcpClient(string strServer, int iPortNum)
        {
            // With no password, a prompt from the server is answered with an empty line, which is
            // just CRLF.
            m_strPassword = "";
            InitTcpClient(strServer, iPortNum);
        }

        public clsTcpClient(string strServer, int iPortNum,string strPassword)
        {
            m_strPassword = strPassword;
            InitTcpClient(strServer, iPortNum);
        }

        /// <summary>
        /// Connecting is synchronous, so the constructor returns only after the connection succeeds
        /// or fails; a failure is logged and no receive thread is started.
        /// </summary>
        private void InitTcpClient(string strServer, int iPortNum)
        {
            try
            {
                m_TCPClient = new TcpClient();
                Connect(strServer, iPortNum);
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in new clsTcpClient : " + ex.Message);
            }
        }

        /// <summary>
        /// Only argument-null and socket errors are caught here; other exceptions reach the catch
        /// in InitTcpClient.
        /// </summary>
        private void Connect(String strServer,Int32 iPortNum)
        {
            try
            {
                m_TCPClient.Connect(strServer, iPortNum);
                RaisedLogEvent("Connecrted to " + strServer + " : " + iPortNum.ToString());

                m_thReceived = new Thread(new ThreadStart(OnReceived));
                m_thReceived.Start();
            }
            catch (System.ArgumentNullException ex)
            {
                RaisedLogEvent("ex in Connect to server : ArgumentNullException : " + ex.Message);
            }
            catch (System.Net.Sockets.SocketException ex)
            {
                RaisedLogEvent("ex in Connect to server : SocketException : " + ex.Message);
            }
        }

        private void OnReceived()
        {
            RaisedLogEvent("Start Receive thread.");
            Byte[] rec_data;
            NetworkStream stream = m_TCPClient.GetStream();
            rec_data = new Byte[3000];
            String responseData = String.Empty;

            // The loop also stops on a zero-byte read, meaning the server closed, or on any
            // exception, without clearing this flag.
            m_bConnected = true;

            while (m_bConnected)
            {
                try
                {
                    int bytes = stream.Read(rec_data, 0, rec_data.Length);
                    if (bytes == 0)
                        return;

                    // Incoming bytes are decoded with code page 1256, while SendMsg encodes
                    // outgoing text as ASCII.
                    responseData = System.Text.Encoding.GetEncoding(1256).GetString(rec_data, 0, bytes);
                    // Each read is split on its own: "Enter Password : \r\n" gives "Enter Password
                    // : " and "\n", and the second piece becomes empty once LF is removed, so it
                    // is skipped.
                    String[] arrResponseData = responseData.Split('\r');
                    foreach (String strResponseData in arrResponseData)
                    {
                        String strMsg = strResponseData.Replace("\n", "");
                        if (strMsg.Length > 0)
                        {
                            RaisedLogEvent("Received : " + strMsg);
                            // The comparison is exact, so the prompt must arrive whole within one
                            // read and without extra text.
                            if (strMsg == clsGlobal.g_cEnterPass)
                            {
                                SendMsg(m_strPassword);
                            }
                            RaisedRecEvent(strMsg);
                        }
                    }
                }                    
                catch (System.Exception ex)
                {
                    RaisedLogEvent("ex in Receive : " + ex.Message);
                    return;
                }
            }
        }

        public void SendMsg(String strMsg)
        {
            try
            {
                strMsg += "\r\n";
                Byte[] send_data = System.Text.Encoding.ASCII.GetBytes(strMsg);
                NetworkStream stream = m_TCPClient.GetStream();
                stream.Write(send_data, 0, send_data.Length);
                RaisedSendEvent(strMsg);
                // The password is masked in the log only when it is non-empty and the message is
                // exactly the password plus CRLF; the sent event still receives the plain text.
                RaisedLogEvent("Sent : " + (!string.IsNullOrEmpty(m_strPassword) && strMsg == m_strPassword + "\r\n" ? "********" : strMsg));
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in send : " + ex.Message);
            }
        }

        /// <summary>
        /// Clearing m_bConnected stops the read loop only after the current Read returns; closing
        /// the socket first is what lets a blocked Read end.
        /// </summary>
        public void Disconnect()
        {
            try
            {
                m_TCPClient.Close();
                m_bConnected = false;
                RaisedLogEvent("Close TcpClient.");
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in Close TcpClient : " + ex.Message);
            }
        }
    }
}
