''' <summary>The UDP socket that live voice arrives on, with the port it is bound to.</summary>
Public Structure TUDPClient
    Public m_Udp As System.Net.Sockets.UdpClient
    Public m_iPort As Integer
End Structure

''' <summary>How the voice bytes that arrive over UDP are coded.</summary>
Public Enum enmVoicedecoders
    None
    ALow
    muLaw
End Enum

''' <summary>Which connection string clsSQLConnection tries next (see FalidConnection).</summary>
Public Enum enmSqlConnectionTries
    UserSetting
    DefaultTry
    NextDefualtTry
    SeconfDefaultTry
    ThirdDefaultTry
    ForthDefaultTry
End Enum

''' <summary>Which advanced search runs: records or call center, by Gregorian or Persian dates.</summary>
Public Enum enmSearchTraget
    Gregorian
    Farsi
    CCGregorian
    CCFarsi
End Enum

''' <summary>The users under a manager, as the search and setting windows list them.</summary>
Public Class TSubUsers
    Inherits Collections.ObjectModel.Collection(Of TUserInfo)
End Class
