// STAND-IN (part of the outside live-listening player, see ucOnlinePlayer.cs): the channel a player is to play, as
// 016's frmMain hands it over before StartOnlinePlay (the recorder's audio port, the recorder, card and channel, and
// whether the stream is played live / as PCM).
namespace NorvivexOnlinePlayer
{
    public class clsChannelClient
    {
        public int port;
        public string m_sServer, m_sCard;
        public int m_nChannel;
        public bool m_bOnlinePlay;
        public bool m_bPCM;

        public clsChannelClient(int nPort, string sServer, string sCard, int nChannel)
        {
            port = nPort; m_sServer = sServer; m_sCard = sCard; m_nChannel = nChannel;
        }
    }
}
