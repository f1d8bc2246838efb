/*
 * Writes timestamped log lines to a per-project file beside the executing assembly and,
 * optionally, to authenticated TCP clients. Messages pass through AddLog, which filters them by
 * m_iLevelLog and appends them to a shared in-memory queue under a mutex. A background thread
 * started by the constructor drains that queue into the file one line at a time, and rotates the
 * file once it passes 100 MiB. TCP clients can change the level at runtime, and their other
 * commands are re-raised through m_eventTcpReceived. Close drains the queue, stops the thread and
 * releases the file.
 */
using System;
using System.Threading;
using System.IO;
using System.Reflection;
using System.Collections.ObjectModel;
using BRIREVEL;

namespace BriraTix
{
    public class clsLog
    {
        /// <summary>
        /// Threshold for AddLog: a message is kept only if its level is at most this value. It
        /// starts at 1 and can be changed by a TCP client.
        /// </summary>
        private int m_iLevelLog = 1;
        private string m_strExtention = ".log";
        private string m_strDirectory;
        private string m_strFileName;
        private StreamWriter m_streamWriter;
        private Thread m_thLog;
        private bool m_bByTcp;
        private clsTcpServer m_TcpServer;

        public delegate void TcpReceivedHandler(clsAcceptableClient c, string strMsg);
        public event TcpReceivedHandler m_eventTcpReceived;
        public void RaisedTcpReceivedEvent(clsAcceptableClient c, string strMsg)
        {
            if (m_eventTcpReceived != null)
                m_eventTcpReceived(c, strMsg);
        }
        /// <summary>
        /// Pending lines, oldest first; guarded by m_mutexLog and consumed by ReadBuffer.
        /// </summary>
        private Collection<string> m_arrLog = new Collection<string>();
        private bool m_bContinu = true;
        private Mutex m_mutexLog = new Mutex();

        /// <summary>
        /// Builds the log directory path and opens the file, which queues the start banner, before
        /// starting the writer thread. Any exception is swallowed, so a failure before Start leaves
        /// the thread unstarted.
        /// </summary>
        public clsLog(string strProjectName, bool bByTcp, int iTcpPort)
        {
            try
            {
                m_thLog = new Thread(ReadBuffer);
                m_bByTcp = bByTcp;
                m_strFileName = strProjectName;
                m_strDirectory = GetTarget() + "Log\\" + strProjectName + "\\";
                CreateFile();

                if (m_bByTcp)
                {
                    m_TcpServer = new clsTcpServer(iTcpPort, strProjectName, "password-placeholder");
                    // The handler is attached to an event on the clsTcpServer type itself, not to
                    // the m_TcpServer instance.
                    clsTcpServer.m_eventReceived += new clsTcpServer.ReceivedHandler(m_TcpServer_Rec);
                }
                m_thLog.Start();
            }
            catch
            {}
        }

        /// <summary>
        /// Handles lines only from clients in state eOk, and comparisons ignore case. For
        /// "LogLevel:2!" the prefix and "!" are removed, leaving "2", so the level becomes 2. Text
        /// that does not parse sets the level to 0.
        /// </summary>
        void m_TcpServer_Rec(clsAcceptableClient c, string strMsg)
        {
            if (c.m_State == clsAcceptableClient.eClientState.eOk)
            {
                if (strMsg.ToLower() == "password-placeholder")
                {
                    c.SendMsg("? -> Help");
                }
                else if (strMsg.ToLower().Contains("loglevel:"))
                {
                    try
                    {
                        m_iLevelLog = Convert.ToInt32(strMsg.ToLower().Replace("loglevel:", "").Replace("!", "").Trim());
                    }
                    catch
                    {
                        m_iLevelLog = 0;
                    }
                    c.SendMsg("LogLevel set to " + m_iLevelLog);
                }
                else
                {
                    // "?" gets the help text and is still forwarded to subscribers like any other
                    // command.
                    if (strMsg.ToLower() == "?")
                    {
                        c.SendMsg("LogLevel:i! -> Set Log Level to i, i=0, 1, 2, if i=0 means no TCP");
                    }
                    this.RaisedTcpReceivedEvent(c, strMsg);
                }   
            }
        }

        /// <summary>
        /// Also used for rotation. Deletes every file in the directory except the current log, then
        /// renames the current log with a timestamp, so at most one archived file remains beside
        /// the new one.
        /// </summary>
        private void CreateFile()
        {
            if (!Directory.Exists(m_strDirectory))
            {
                Directory.CreateDirectory(m_strDirectory);
            }

            string[] arrDelete = Directory.GetFiles(m_strDirectory);
            string strFile;

            for (int i = 0; i < arrDelete.Length; i++)
            {
                strFile = arrDelete[i];
                if (strFile != (m_strDirectory + m_strFileName + m_strExtention))
                {
                    File.Delete(strFile);
                }
            }

            if (File.Exists(m_strDirectory + m_strFileName + m_strExtention))
            {
                // Components are not zero-padded, so a time of 9:07:02 yields the part 9.7.2.
                string strNameOld = System.DateTime.Now.Year.ToString() + "." +
                                    System.DateTime.Now.Month.ToString() + "." +
                                    System.DateTime.Now.Day.ToString() + "_" +
                                    System.DateTime.Now.Hour.ToString() + "." +
                                    System.DateTime.Now.Minute.ToString() + "." +
                                    System.DateTime.Now.Second.ToString();

                File.Move(m_strDirectory + m_strFileName + m_strExtention, m_strDirectory + strNameOld + m_strExtention);
            }
            m_streamWriter = new StreamWriter(m_strDirectory + m_strFileName + m_strExtention);
            m_streamWriter.Flush();
            // The banner goes through the queue, not straight to the file. When this is called
            // from WriteToFile, the writer thread already holds m_mutexLog, and a Mutex lets the
            // same thread take it again.
            setHeader();            
        }
        private void setHeader()
        {
            WriteToBuffer("*************************");
            WriteToBuffer("*         Start         *");
            WriteToBuffer("*************************");
        }

        /// <summary>
        /// Returns the assembly's folder with a trailing backslash so that names can be appended
        /// directly.
        /// </summary>
        private string GetTarget()
        {
            string strTarget = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            if (strTarget[strTarget.Length - 1] != '\\')
            {
                strTarget = strTarget + "\\";
            }
            return strTarget;
        }

        /// <summary>
        /// Runs on m_thLog. Writes one line per lock and sleeps 300 ms when the queue is empty, so
        /// a new line may wait up to that long.
        /// </summary>
        private void ReadBuffer()
        {
            while (m_bContinu || m_arrLog.Count > 0)
            {
                if (m_arrLog.Count > 0)
                {
                    m_mutexLog.WaitOne();
                    WriteToFile(m_arrLog[0]);
                    m_arrLog.RemoveAt(0);
                    m_mutexLog.ReleaseMutex();
                }
                else
                {
                    Thread.Sleep(300);
                }
            }
        }

        private void WriteToBuffer(string str)
        {
            m_mutexLog.WaitOne();
            m_arrLog.Add(str);
            m_mutexLog.ReleaseMutex();
        }

        private void WriteToTcp(string str)
        {
            if (m_bByTcp)
            {
                m_TcpServer.SendMsgToAllAuthenticationClient(str);
            }
        }

        private void WriteToFile(string str)
        {
            try
            {
                FileInfo fiLog = new FileInfo(m_strDirectory + m_strFileName + m_strExtention);
                // The limit is 100 * 1024 * 1024 = 104857600 bytes. Size is checked before each
                // line, so the line that triggers rotation goes into the new file.
                if (fiLog.Length > 100 * 1024 * 1024)
                {
                    m_streamWriter.Close();
                    CreateFile();
                }
                m_streamWriter.WriteLine(str);
                m_streamWriter.Flush();
            }
            catch
            { }
        }

        private void AddLog(string strLog, int iLevel)
        {
            if (iLevel == 0)
            {
                WriteToBuffer(strLog);
            }
            // With m_iLevelLog at 1, a level-2 message is dropped, while a level-1 message is
            // queued and sent to TCP.
            if (m_iLevelLog >= iLevel)
            {
                WriteToBuffer(strLog);
                WriteToTcp(strLog);
            }
        }
        public void AddReportLog(string strLog, int iLevel)
        {
            // DateTime.Now.ToString() uses the current culture's format, so the timestamp layout
            // depends on the machine.
            AddLog(System.DateTime.Now.ToString() + " :   " + strLog + ".", iLevel);
        }
        public void AddSuccessfullyLog(string strLog, int iLevel)
        {
            AddLog(System.DateTime.Now.ToString() + " :   " + strLog + " successfully.", iLevel);
        }
        public void AddErrorLog(string strLog, int iLevel)
        {
            AddLog(System.DateTime.Now.ToString() + " :   Error > " + strLog + ".", iLevel);
        }
        public void AddExceptionLog(string strLog, string strException, int iLevel)
        {
            AddLog(System.DateTime.Now.ToString() + " :   An exception > " + strLog + " > ex : " + strException + ".", iLevel);
        }

        /// <summary>
        /// Queues the stop banner, stops the writer loop once it has written the queue, then closes the
        /// file. Errors are swallowed.
        /// </summary>
        public void Close()
        {
            try
            {
                WriteToBuffer("*************************");
                WriteToBuffer("*         Stop          *");
                WriteToBuffer("*************************");
                // Set after queueing the banner. The loop runs until the queue is empty, so it
                // writes the banner before exiting, and Join waits for that before the writer is
                // closed.
                m_bContinu = false;
                if (m_thLog.IsAlive)
                {
                    m_thLog.Join();
                }
                m_streamWriter.Close();

                if (m_bByTcp)
                {
                    m_TcpServer.CloseTcpConnection();
                }
            }
            catch
            { }
        }
    }
}
