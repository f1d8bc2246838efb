/*
 * Accepts TCP clients on a background thread, wraps each one in clsAcceptableClient with an
 * increasing id, and keeps them in a shared list guarded by a lock. Received text, sends and
 * disconnects of all clients flow through static events, so handlers attached to them hear from
 * every server instance. Each server instance removes a client from its own list on the disconnect
 * event. A new client may get a welcome line and the password prompt that clsTcpClient answers
 * automatically. Broadcasts reach only clients that passed the password check, and
 * CloseTcpConnection closes every client and stops the listener.
 */
using System;
using System.Collections.ObjectModel;
using System.Net.Sockets;
using System.Threading;

namespace BRIREVEL
{
    public class clsTcpServer
    {
        public delegate void LogHandler(string strMsg);
        public event LogHandler m_eventLog;
        public void RaisedLogEvent(string strMsg)
        {
            if (m_eventLog != null)
            {
                m_eventLog(strMsg);
            }
        }

        public delegate void ReceivedHandler(clsAcceptableClient c,string strMsg);
        static public event ReceivedHandler m_eventReceived;
        static public void RaisedReceivedEvent(clsAcceptableClient c, string strMsg)
        {
            if (m_eventReceived != null)
            {
                m_eventReceived(c, strMsg);
            }
        }

        public delegate void SentHandler(clsAcceptableClient c, string strMsg);
        static public event SentHandler m_eventSent;
        static public void RaisedSentEvent(clsAcceptableClient c, string strMsg)
        {
            if (m_eventSent != null)
            {
                m_eventSent(c, strMsg);
            }
        }

        public delegate void DisconnectClientHandler(clsAcceptableClient c);
        static public event DisconnectClientHandler m_eventDisconnectClient;
        static public void RaisedDisconnectClientEvent(clsAcceptableClient c)
        {
            if (m_eventDisconnectClient != null)
            {
                m_eventDisconnectClient(c);
            }
        }

        protected Thread m_thListen;
        protected TcpListener m_TCPServer;
        protected string m_strProgramName = "";
        protected string m_strPassword = "";
        protected int m_iPortNum = 0;
        protected Boolean m_bContinue = true;
        protected int m_iClientId = 0;
        public Collection<clsAcceptableClient> m_arrClientList = new Collection<clsAcceptableClient>();

        /// <summary>
        /// The listener thread starts inside the constructor, so clients may be accepted before the
        /// caller has attached any handlers.
        /// </summary>
        public clsTcpServer(int iPortNum, string strProgramName, string strPassword)
        {
            m_strProgramName = strProgramName;
            m_strPassword = strPassword;
            m_iPortNum = iPortNum;

            m_thListen = new Thread(new ThreadStart(OnListen));
            RaisedLogEvent("Listen on Port : " + m_iPortNum);
            m_thListen.Start();
        }

        /// <summary>
        /// Name and password stay empty here, so clients get no greeting and start out
        /// authenticated.
        /// </summary>
        public clsTcpServer(int iPortNum)
        {
            m_iPortNum = iPortNum;
            m_thListen = new Thread(new ThreadStart(OnListen));
            RaisedLogEvent("Listen on Port : " + m_iPortNum);
            m_thListen.Start();
        }

        protected void OnListen()
        {
            try
            {
                // The listener binds to the port on all local addresses; a bind failure is logged
                // by the outer catch and the thread ends.
                m_TCPServer = new TcpListener(m_iPortNum);
                m_TCPServer.Start();

                while (m_bContinue)
                {
                    try
                    {
                        // Blocks until a client connects; once CloseTcpConnection stops the
                        // listener, this call throws, the catch below logs it, and the loop
                        // breaks.
                        TcpClient c = m_TCPServer.AcceptTcpClient();
                        clsAcceptableClient client = new clsAcceptableClient(c,m_iClientId,m_strPassword);
                        // Ids start at 0 and rise by one per accepted client, so
                        // OnDisconnectClient can match clients by id within this server.
                        m_iClientId++;
                        m_eventDisconnectClient += new DisconnectClientHandler(OnDisconnectClient);
                        lock (m_arrClientList) { m_arrClientList.Add(client); }

                        // The welcome is sent only when a program name is set, and the prompt only
                        // when both a name and a password are set; the prompt text must equal
                        // clsGlobal.g_cEnterPass for clsTcpClient to reply.
                        if (m_strProgramName.Length > 0)
                        {
                            SendMsgToClient(client, "--- Wellcome to " + m_strProgramName + " ---");
                            if (m_strPassword.Length > 0)
                            {
                                SendMsgToClient(client, clsGlobal.g_cEnterPass);
                            }
                        }

                        RaisedLogEvent("Accepting new clients : " + client.m_strIP);
                    }
                    catch (System.Exception ex)
                    {
                        RaisedLogEvent("ex : " + ex.Message + " accored in Accepting new clients");
                        break;
                    }
                }
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex : " + ex.Message + " accored in Accepting new clients");
            }
        }

        protected void OnDisconnectClient(clsAcceptableClient c)
        {
            lock (m_arrClientList)
            {
                // The lock orders this with adds in OnListen and the copy in
                // SendMsgToAllAuthenticationClient; only the first entry with a matching id is
                // removed, and an unknown id changes nothing.
                for (int i = 0; i < m_arrClientList.Count; i++)
                {
                    if (m_arrClientList[i].m_iId == c.m_iId)
                    {
                        m_arrClientList.RemoveAt(i);
                        return;
                    }
                }
            }
        }

        public void SendMsgToClient(clsAcceptableClient c, string strMsg)
        {
            try
            {
                c.SendMsg(strMsg);
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in SendMsg : " + ex.Message);
            }
        }

        public void SendMsgToAuthenticationClient(clsAcceptableClient c, string strMsg)
        {
            try
            {
                // Clients still in the password state are skipped without any log entry.
                if (c.m_State == clsAcceptableClient.eClientState.eOk)
                {
                    c.SendMsg(strMsg);
                }
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in SendMsg : " + ex.Message);
            }
        }

        public void SendMsgToAllAuthenticationClient(string strMsg)
        {
            clsAcceptableClient[] arrClients;
            lock (m_arrClientList)
            {
                // The list is copied under the lock and the sending happens outside it, so a slow
                // write does not hold up accepts or removals, and a removal during the loop does
                // not disturb it.
                arrClients = new clsAcceptableClient[m_arrClientList.Count];
                m_arrClientList.CopyTo(arrClients, 0);
            }
            foreach (clsAcceptableClient c in arrClients)
            {
                SendMsgToAuthenticationClient(c, strMsg);
            }
        }

        public void CloseTcpConnection()
        {
            try
            {
                lock (m_arrClientList)
                {
                    for (int i = 0; i < m_arrClientList.Count; i++)
                    {
                        try
                        {
                            // Each client socket is closed before its thread is stopped, and an
                            // error on one client is logged without stopping the rest.
                            m_arrClientList[i].m_TCPClient.Close();
                            m_arrClientList[i].CloseThreads();
                        }
                        catch (System.Exception ex)
                        {
                            RaisedLogEvent("ex in CloseTcpConnction : " + ex.Message);
                        }
                    }
                }

                RaisedLogEvent("Close the port : " + m_iPortNum);
                // The flag and the listener stop work together: AcceptTcpClient blocks without
                // rechecking the flag, so only Stop makes it return.
                m_bContinue = false;
                m_TCPServer.Stop();
            }
            catch (System.Exception ex)
            {
                RaisedLogEvent("ex in CloseTcpConnection : " + ex.Message);
            }
        }
    }
}
