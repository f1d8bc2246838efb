''' <summary>
''' Holds one user's identity, level code and permission flags, which clsSecurityManager fills in.
''' TryLogIn picks the guest, limited or Admin preset from chDes, or for any other code
''' GetUserAccesses derives each flag from the access values stored per object for the user. Channel
''' and cartable rules arrive as the text streams sChannelAccess and sCartableAccess and are parsed
''' into arChannels, tbChannels and arCartabls. The manager keeps the caller's instance by
''' reference, so the caller's object is the one that receives the flags.
''' </summary>
Public Class TUserInfo
    Public iId As Integer
    Public sUserName As String
    Public sPassword As String
    Public iLevel As enmSecurityUserLevel
    ''' <summary>
    ''' Level code as text. TryLogIn maps "0", "1" and "2" to the guest, limited and admin presets,
    ''' and sends every other value, even an empty one, to GetUserAccesses. InitUsers fills it with
    ''' the stored access level number.
    ''' </summary>
    Public chDes As String
    'server Setting!
    Public sSetting As String
    'Security Access!
    Public bAccessToCreateUser As Boolean
    Public bAccessToChangePassword As Boolean
    Public bAccessToRemoveUser As Boolean
    'Records List Access Permision!
    Public bAccessToRRecordsList As Boolean
    Public bAccessToWRecordsList As Boolean
    Public bAccessToDRecordsList As Boolean
    Public bAccessToPRecordsList As Boolean
    ''' <summary>
    ''' GetUserAccesses copies the matching R flag into each of the three S flags instead of
    ''' decoding a mode of their own.
    ''' </summary>
    Public bAccessToSRecordsList As Boolean
    'Fax List Access Permision!
    Public bAccessToRFax As Boolean
    Public bAccessToWFax As Boolean
    Public bAccessToDFax As Boolean
    Public bAccessToPFax As Boolean
    Public bAccessToSFax As Boolean
    'CC List Access Permision!
    Public bAccessToRCC As Boolean
    Public bAccessToWCC As Boolean
    Public bAccessToDCC As Boolean
    Public bAccessToPCC As Boolean
    Public bAccessToSCC As Boolean

    Public bAccessToSetting As Boolean
    Public bAccessToOnlinePlay As Boolean
    'The PhoneBook!
    Public bAccessToRPhoneBook As Boolean
    Public bAccessToWPhoneBook As Boolean
    Public bAccessToDPhoneBook As Boolean
    Public bAccessToHardwareMaintenance As Boolean
    Public bAccessToRLStatus As Boolean
    Public bAccessToServiceMonitoring As Boolean
    Public bAccessToLogFile As Boolean
    Public bAccessToProgramFolder As Boolean
    Public bAccessToWebSetting As Boolean

    ' The Tab Cartables

    Public bAccessToCartables As Boolean
    Public bAccessToAddCartable As Boolean
    Public bAccessToIconWindows As Boolean
    'Fields the callers read (as in 017's copy), and the user's channel rows (tbChannels).
    Public bNoActive As Boolean
    ''' <summary>
    ''' GetUserAccesses copies bAccessToWRecordsList into this flag.
    ''' </summary>
    Public bAccessToQRecordsList As Boolean
    Public bAccessToCRecordsList As Boolean
    Public bAccessToRecordReport As Boolean
    Public bAccessToUsageReport As Boolean
    Public bAccessToRecorderSetting As Boolean
    ''' <summary>
    ''' Both default to True, and GuestAccess and LimitedAccess leave them unchanged.
    ''' </summary>
    Public bLogActivity As Boolean = True
    Public bAccessToSyncWinUsers As Boolean = True
    Public sLastLoginInfo As String = ""
    Public arChannels As New Collection(Of TChannel)
    Public arCartabls As New Collection(Of TCartabl)
    Public tbChannels As DataTable = Nothing
    ''' <summary>
    ''' Keeps the text as it was read, so entries without an id still lack it here even after
    ''' FillChannels has looked the id up.
    ''' </summary>
    Public sChannelAccess As String = ""    'String Stream of Channels.
    Public sCartableAccess As String = ""  'String stream of Cartables.
    Sub Admin()
        bAccessToCreateUser = True
        bAccessToChangePassword = True
        bAccessToRemoveUser = True
        bAccessToRRecordsList = True
        bAccessToWRecordsList = True
        bAccessToDRecordsList = True
        bAccessToPRecordsList = True
        bAccessToSRecordsList = True
        bAccessToRFax = True
        bAccessToWFax = True
        bAccessToDFax = True
        bAccessToPFax = True
        bAccessToSFax = True
        bAccessToRCC = True
        bAccessToWCC = True
        bAccessToDCC = True
        bAccessToPCC = True
        bAccessToSCC = True
        bAccessToSetting = True
        bAccessToOnlinePlay = True
        bAccessToRPhoneBook = True
        bAccessToWPhoneBook = True
        bAccessToDPhoneBook = True
        bAccessToHardwareMaintenance = True
        bAccessToRLStatus = True
        bAccessToServiceMonitoring = True
        bAccessToLogFile = True
        bAccessToProgramFolder = True
        bAccessToWebSetting = True
        bAccessToCartables = True
        bAccessToAddCartable = True
        bAccessToIconWindows = True
        bAccessToCRecordsList = True
        bAccessToRecordReport = True
        bAccessToUsageReport = True
        bAccessToRecorderSetting = True
        bAccessToSyncWinUsers = True
        bLogActivity = True
        iLevel = enmSecurityUserLevel.Administrator
    End Sub

End Class
