// Stand-in for the outside PELRAVELAuthentication library, which signs in to a recorder's or
// archive server's admin share with a user name and password. Windows shares can't be had here:
// a server that is this machine is reachable (its files are local); any other is refused.
using System;
using System.Net;

namespace PELRAVELAuthentication
{
    public static class clsAuthentication
    {
        public static bool IsAuthenticated(string server, string userName, string password, bool persist, bool interactive)
        {
            if (string.IsNullOrEmpty(server)) return false;
            string s = server.Trim().TrimStart('\\').Split('\\')[0];
            if (string.Equals(s, Environment.MachineName, StringComparison.OrdinalIgnoreCase) ||
                string.Equals(s, "localhost", StringComparison.OrdinalIgnoreCase) || s == "." ) return true;
            try
            {
                foreach (IPAddress a in Dns.GetHostAddresses(s))
                    if (IPAddress.IsLoopback(a)) return true;
            }
            catch (Exception) { }
            return false;
        }
    }
}
