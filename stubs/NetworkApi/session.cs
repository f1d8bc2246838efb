// Stand-in for the NetworkApi library (Windows NetSessionDel/NetUseAdd on admin shares such as
// \\SERVER\D$). Admin shares aren't had here: a server's share is a local folder on this machine,
// so there is no session to open or drop. Both calls answer 0 (NERR_Success).
namespace NetworkApi
{
    public class session
    {
        /// <summary>Drops the session of user on server; nothing to drop here.</summary>
        public int SessionDell(string serverName, string clientName, string userName)
        {
            return 0;
        }

        /// <summary>Adds a use of \\server\IPC$ with the given login; the local folders need none.</summary>
        public int AddSession_NetUseAdd(string serverName, string userName, string password)
        {
            return 0;
        }
    }
}
