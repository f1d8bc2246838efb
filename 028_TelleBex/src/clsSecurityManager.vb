Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.Principal
Imports TelleBex.cFaceCollection
Imports TelleBex.clsSecurityObjects
Imports FireWallUtil

''' <summary>
''' Builds a user's permission set at login. TryLogIn keeps the caller's TUserInfo and reads its
''' chDes code. That code picks a fixed guest, limited or admin preset, or a custom set read per
''' object from clsSecurityObjects, where each stored numeric code is decoded into boolean flags by
''' the IsAccessed overloads.
''' </summary>
Public Class clsSecurityManager
    'list of securty object
    Public Const RECORDSLIST As String = "RecordsList"
    Public Const FAX As String = "Fax"
    Public Const CC As String = "CC"
    Public Const PHONEBOOK As String = "PhoneBook"
    Public Const SECURITY As String = "Security"
    Public Const SETTING As String = "Setting"
    Public Const ONLINEPLAY As String = "Onlineplay"
    '''''''''new impliment
    Public Const RLSTATUS As String = "RLStatus"
    Public Const RECORDREPORT As String = "RecordReport"
    Public Const USAGEREPORT As String = "UsageReport"
    Public Const HARDWAREMAINTENANCE As String = "HardwareMaintenance"
    Public Const LOGFILE As String = "LogFile"
    Public Const WEBSETTING As String = "WebSetting"
    Public Const SERVICEMONITORING As String = "ServiceMonitoring"
    Public Const PROGRAMFOLDER As String = "ProgramFolder"
    Public Const CHANGEPASSWORD As String = "ChangePassword"
    Public Const ADDCARTABLE As String = "AddCartable"
    Public Const ICONWINDOW As String = "IconWindow"
    Public Const RECORDERSETTING As String = "RecorderSetting"
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Holds the same object the caller passed to TryLogIn, because TUserInfo is a class.
    ''' GuestAccess, LimitedAccess and AdminAccess write into it, so they need TryLogIn to have set
    ''' it first. AdminAccess is public, and calling it while this is Nothing raises a
    ''' NullReferenceException.
    ''' </summary>
    Public m_UserInfo As TUserInfo = Nothing
    Public sUserName As String = ""
    ''' <summary>
    ''' Set from info.iId in TryLogIn. The methods below use their own iUserId parameter, which
    ''' hides this field.
    ''' </summary>
    Private iUserId As Integer = -1
    Private cs As New clsSqlConnection()

    ''' <summary>
    ''' A new clsUsers is made on every call, so nothing is cached between calls.
    ''' </summary>
    Public Function GetAccessLevel(ByVal iId As String) As Integer
        'declare local variables
        Dim cu As New clsUsers()
        Return cu.GetAccessLevel(iId)
    End Function

    Public Function GetLastLoginInfo(ByVal iId As String) As String
        Dim cu As New clsUsers()
        Return cu.GetLastLoginInfo(iId)
    End Function

    ''' <summary>
    ''' Grants search only when GetAdvAccess returns a zero-length string for this user and object.
    ''' Any returned text denies, whatever it contains.
    ''' </summary>
    Public Shared Function IsAccessedToSearch(ByRef sc As clsSecurityObjects, ByVal iUserId As Integer, ByVal ObjName As String) As Boolean
        Dim sAdvAccess As String = sc.GetAdvAccess(iUserId, ObjName)
        If sAdvAccess.Length > 0 Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Rule for objects with a single on/off permission: any code of 1 or less grants. That covers
    ''' 0, 1, -1 and every negative value; 2 and above deny.
    ''' </summary>
    Public Shared Function IsAccessed(ByVal iac As Integer) As Boolean
        Return (iac <= 1)
    End Function

    ''' <summary>
    ''' Checks one mode against a multi-digit code by comparing decimal text. A code of -1 grants
    ''' every mode. Otherwise the last N digits of the code, where N is the digit count of the
    ''' mode's numeric value, are compared as strings with that value. For example, with a mode
    ''' value of 10 and a code of 1234, "34" &gt;= "10" gives True. With a code of 5, the code is
    ''' shorter than the mode, so the result is False.
    ''' </summary>
    Public Shared Function IsAccessed(ByRef ac As Integer, ByVal mode As enmSecurityAccessMod) As Boolean
        If ac = -1 Then Return True
        Dim iMode As Integer = mode
        Dim sUserMode As String = ac.ToString()
        Dim sMode As String = iMode.ToString()
        If sUserMode.Length < sMode.Length Then Return False
        Dim sCheckMode As String = sUserMode.Substring(sUserMode.Length - sMode.Length)
        ' Both strings have the same length and hold only digits, so this string comparison orders
        ' them the same way as their numeric values.
        If (sCheckMode >= sMode) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Fills uf from the access store for a Custom user. It first resets the flags, then fetches
    ''' one code per security object and decodes it with the IsAccessed overloads, then copies in
    ''' the channel and cartable access strings. It returns the same object it was given.
    ''' bAccessToCartables is never assigned here, so it keeps whatever value the object already
    ''' held.
    ''' </summary>
    Public Function GetUserAccesses(ByVal iUserId As String, ByRef uf As TUserInfo) As [TUserInfo]
        ' uf is ByRef, so when the caller passes Nothing, the caller's variable receives the new
        ' instance.
        If uf Is Nothing Then uf = New TUserInfo()

        ' This overwrites iLevel. When called from TryLogIn, the Custom level set just before is
        ' replaced by the value GetAccessLevel returns.
        uf.iLevel = GetAccessLevel(iUserId)
        uf.sLastLoginInfo = GetLastLoginInfo(iUserId)
        uf.bAccessToCreateUser = False
        uf.bAccessToRemoveUser = False
        uf.bAccessToRRecordsList = False
        uf.bAccessToWRecordsList = False
        uf.bAccessToDRecordsList = False
        uf.bAccessToPRecordsList = False
        uf.bAccessToSetting = False
        uf.bAccessToOnlinePlay = False
        uf.bAccessToRPhoneBook = False
        uf.bAccessToWPhoneBook = False
        uf.bAccessToDPhoneBook = False
        uf.bAccessToRCC = False
        uf.bAccessToWCC = False
        uf.bAccessToDCC = False
        uf.bAccessToPCC = False
        uf.bAccessToSCC = False
        uf.bAccessToRFax = False
        uf.bAccessToWFax = False
        uf.bAccessToDFax = False
        uf.bAccessToPFax = False
        uf.bAccessToSFax = False
        uf.bAccessToLogFile = False
        uf.bAccessToUsageReport = False
        uf.bAccessToRecordReport = False
        uf.bAccessToWebSetting = False
        uf.bAccessToServiceMonitoring = False
        uf.bAccessToProgramFolder = False
        uf.bAccessToAddCartable = False

        Dim sc As New clsSecurityObjects()
        Dim iac As Integer


        ' A single code for the records list yields four flags, one per mode. The same code can
        ' grant read but deny delete.
        iac = sc.GetAccess(iUserId, RECORDSLIST)
        uf.bAccessToRRecordsList = IsAccessed(iac, enmSecurityAccessMod.Read)
        uf.bAccessToWRecordsList = IsAccessed(iac, enmSecurityAccessMod.Write)
        uf.bAccessToDRecordsList = IsAccessed(iac, enmSecurityAccessMod.Delete)
        uf.bAccessToPRecordsList = IsAccessed(iac, enmSecurityAccessMod.Play)
        ' The S flag is not read from the store. It always equals the read flag. Fax and CC below
        ' follow the same pattern.
        uf.bAccessToSRecordsList = uf.bAccessToRRecordsList

        iac = sc.GetAccess(iUserId, FAX)
        uf.bAccessToRFax = IsAccessed(iac, enmSecurityAccessMod.Read)
        uf.bAccessToWFax = IsAccessed(iac, enmSecurityAccessMod.Write)
        uf.bAccessToDFax = IsAccessed(iac, enmSecurityAccessMod.Delete)
        uf.bAccessToPFax = IsAccessed(iac, enmSecurityAccessMod.Play)
        uf.bAccessToSFax = uf.bAccessToRFax

        iac = sc.GetAccess(iUserId, CC)
        uf.bAccessToRCC = IsAccessed(iac, enmSecurityAccessMod.Read)
        uf.bAccessToWCC = IsAccessed(iac, enmSecurityAccessMod.Write)
        uf.bAccessToDCC = IsAccessed(iac, enmSecurityAccessMod.Delete)
        uf.bAccessToPCC = IsAccessed(iac, enmSecurityAccessMod.Play)
        uf.bAccessToSCC = uf.bAccessToRCC

        ' Phone book decodes only read, write and delete. It has no play or S flag.
        iac = sc.GetAccess(iUserId, PHONEBOOK)
        uf.bAccessToRPhoneBook = IsAccessed(iac, enmSecurityAccessMod.Read)
        uf.bAccessToWPhoneBook = IsAccessed(iac, enmSecurityAccessMod.Write)
        uf.bAccessToDPhoneBook = IsAccessed(iac, enmSecurityAccessMod.Delete)

        ' The Security object's code decides whether the user may create or remove other users.
        iac = sc.GetAccess(iUserId, SECURITY)
        uf.bAccessToCreateUser = IsAccessed(iac, enmSecurityAccessMod.CreateUser)
        uf.bAccessToRemoveUser = IsAccessed(iac, enmSecurityAccessMod.DelUser)

        iac = sc.GetAccess(iUserId, SETTING)
        ' The Setting flag is decoded with the OnlinePlay mode value, the same mode used for the
        ' OnlinePlay object below.
        uf.bAccessToSetting = IsAccessed(iac, enmSecurityAccessMod.OnlinePlay)

        iac = sc.GetAccess(iUserId, ONLINEPLAY)
        uf.bAccessToOnlinePlay = IsAccessed(iac, enmSecurityAccessMod.OnlinePlay)


        ' From here on each object has one flag, decoded with the single-argument overload, so
        ' only codes of 1 or less grant. A multi-digit code such as 1234 denies here.
        iac = sc.GetAccess(iUserId, RLSTATUS)
        uf.bAccessToRLStatus = IsAccessed(iac)


        iac = sc.GetAccess(iUserId, RECORDREPORT)
        uf.bAccessToRecordReport = IsAccessed(iac)

        iac = sc.GetAccess(iUserId, USAGEREPORT)
        uf.bAccessToUsageReport = IsAccessed(iac)
        iac = sc.GetAccess(iUserId, RECORDERSETTING)
        uf.bAccessToRecorderSetting = IsAccessed(iac)



        iac = sc.GetAccess(iUserId, HARDWAREMAINTENANCE)
        uf.bAccessToHardwareMaintenance = IsAccessed(iac)


        iac = sc.GetAccess(iUserId, LOGFILE)
        uf.bAccessToLogFile = IsAccessed(iac)
        iac = sc.GetAccess(iUserId, WEBSETTING)
        uf.bAccessToWebSetting = IsAccessed(iac)
        iac = sc.GetAccess(iUserId, SERVICEMONITORING)
        uf.bAccessToServiceMonitoring = IsAccessed(iac)

        iac = sc.GetAccess(iUserId, PROGRAMFOLDER)
        uf.bAccessToProgramFolder = IsAccessed(iac)

        iac = sc.GetAccess(iUserId, CHANGEPASSWORD)
        uf.bAccessToChangePassword = IsAccessed(iac)

        iac = sc.GetAccess(iUserId, ADDCARTABLE)
        uf.bAccessToAddCartable = IsAccessed(iac)

        iac = sc.GetAccess(iUserId, ICONWINDOW)
        uf.bAccessToIconWindows = IsAccessed(iac)

        Dim sChannels As String = ""
        ' The channel and cartable strings arrive through the second argument and are stored as
        ' returned, without being parsed here.
        sc.GetChannelAccess(iUserId, sChannels)
        uf.sChannelAccess = sChannels
        Dim sCartables As String = ""
        sc.GetCartablsAccess(iUserId, sCartables)
        uf.sCartableAccess = sCartables
        Dim iBlack As Integer = sc.GetBlackListCartableId()

        Return uf
    End Function

    ''' <summary>
    ''' Guest preset: clears most flags and sets the level to Guest. It leaves ChangePassword,
    ''' RLStatus, RecordReport, UsageReport, RecorderSetting and IconWindows untouched, so those
    ''' keep whatever the info object held.
    ''' </summary>
    Private Sub GuestAccess()
        m_UserInfo.bAccessToCreateUser = False
        m_UserInfo.bAccessToRemoveUser = False
        m_UserInfo.bAccessToRRecordsList = False
        m_UserInfo.bAccessToWRecordsList = False
        m_UserInfo.bAccessToDRecordsList = False
        m_UserInfo.bAccessToPRecordsList = False
        m_UserInfo.bAccessToSRecordsList = False
        m_UserInfo.bAccessToRCC = False
        m_UserInfo.bAccessToWCC = False
        m_UserInfo.bAccessToDCC = False
        m_UserInfo.bAccessToPCC = False
        m_UserInfo.bAccessToSCC = False
        m_UserInfo.bAccessToRFax = False
        m_UserInfo.bAccessToWFax = False
        m_UserInfo.bAccessToDFax = False
        m_UserInfo.bAccessToPFax = False
        m_UserInfo.bAccessToSFax = False
        m_UserInfo.bAccessToSetting = False
        m_UserInfo.bAccessToOnlinePlay = False
        m_UserInfo.bAccessToRPhoneBook = False
        m_UserInfo.bAccessToWPhoneBook = False
        m_UserInfo.bAccessToDPhoneBook = False

        m_UserInfo.bAccessToAddCartable = False
        m_UserInfo.bAccessToCartables = False
        m_UserInfo.bAccessToHardwareMaintenance = False
        m_UserInfo.bAccessToLogFile = False
        m_UserInfo.bAccessToWebSetting = False
        m_UserInfo.bAccessToServiceMonitoring = False
        m_UserInfo.bAccessToProgramFolder = False

        m_UserInfo.iLevel = enmSecurityUserLevel.Guest
    End Sub
    ''' <summary>
    ''' Limited preset: grants only Setting and full phone book access. It does not assign
    ''' SRecordsList, RLStatus, RecordReport, UsageReport, RecorderSetting or IconWindows, so those
    ''' keep their prior values.
    ''' </summary>
    Private Sub LimitedAccess()
        m_UserInfo.bAccessToCreateUser = False
        m_UserInfo.bAccessToRemoveUser = False
        m_UserInfo.bAccessToRRecordsList = False
        m_UserInfo.bAccessToWRecordsList = False
        m_UserInfo.bAccessToDRecordsList = False
        m_UserInfo.bAccessToPRecordsList = False
        m_UserInfo.bAccessToSetting = True
        m_UserInfo.bAccessToOnlinePlay = False
        m_UserInfo.bAccessToRPhoneBook = True
        m_UserInfo.bAccessToWPhoneBook = True
        m_UserInfo.bAccessToDPhoneBook = True
        m_UserInfo.bAccessToAddCartable = False
        m_UserInfo.bAccessToRCC = False
        m_UserInfo.bAccessToWCC = False
        m_UserInfo.bAccessToDCC = False
        m_UserInfo.bAccessToPCC = False
        m_UserInfo.bAccessToSCC = False
        m_UserInfo.bAccessToRFax = False
        m_UserInfo.bAccessToWFax = False
        m_UserInfo.bAccessToDFax = False
        m_UserInfo.bAccessToPFax = False
        m_UserInfo.bAccessToSFax = False
        m_UserInfo.bAccessToCartables = False

        m_UserInfo.bAccessToLogFile = False
        m_UserInfo.bAccessToWebSetting = False
        m_UserInfo.bAccessToServiceMonitoring = False
        m_UserInfo.bAccessToProgramFolder = False
        m_UserInfo.bAccessToChangePassword = False
        m_UserInfo.bAccessToHardwareMaintenance = False

        m_UserInfo.iLevel = enmSecurityUserLevel.Limited
    End Sub

    ''' <summary>
    ''' Delegates to TUserInfo.Admin on the stored object. Channel and cartable access strings are
    ''' left as they were.
    ''' </summary>
    Public Sub AdminAccess()
        m_UserInfo.Admin()
    End Sub

    ''' <summary>
    ''' Does not check sPass. It stores the name and password on info, then applies the preset
    ''' chosen by info.chDes. Codes "0", "1" and "2" select the guest, limited and admin presets.
    ''' Any other value, including an empty one, takes the custom path. It returns True when this
    ''' finishes and False when an exception occurs.
    ''' </summary>
    Public Function TryLogIn(ByVal sUserName As String, ByVal sPass As String, ByRef info As TUserInfo) As Boolean
        Try
            ' info is kept by reference, so every flag set afterwards is visible to the caller
            ' through its own variable.
            m_UserInfo = info
            m_UserInfo.sUserName = sUserName
            Me.sUserName = sUserName
            m_UserInfo.sPassword = sPass
            m_UserInfo.sUserName = Me.sUserName
            iUserId = m_UserInfo.iId

            Try

                Select Case m_UserInfo.chDes
                    Case "0"
                        GuestAccess()
                    Case "1"
                        LimitedAccess()
                    Case "2"
                        AdminAccess()
                    Case Else
                        m_UserInfo.iLevel = enmSecurityUserLevel.Custom
                        GetUserAccesses(m_UserInfo.iId.ToString(), m_UserInfo)
                End Select
            Catch ex As Exception
                Return False

            End Try

            Return True
        Catch ex As Exception

        End Try
    End Function
End Class

''' <summary>
''' Carries one user's identity, level and permission flags. Because it is a class, the login caller
''' and clsSecurityManager share and mutate the same instance.
''' </summary>
Public Class TUserInfo

    Public iId As Integer
    Public sUserName As String
    Public sPassword As String
    Public iLevel As enmSecurityUserLevel
#Region "access field"

    ''' <summary>
    ''' Holds the code that TryLogIn switches on to choose a preset or the custom path.
    ''' </summary>
    Public chDes As String
    Public sSetting As String


    Public bAccessToCreateUser As Boolean
    Public bAccessToChangePassword As Boolean
    Public bAccessToRemoveUser As Boolean

    ''' <summary>
    ''' The R, W, D and P flags come from the Read, Write, Delete and Play modes of one stored code.
    ''' GetUserAccesses copies the read result into the S flag.
    ''' </summary>
    Public bAccessToRRecordsList As Boolean
    Public bAccessToWRecordsList As Boolean
    Public bAccessToDRecordsList As Boolean
    Public bAccessToPRecordsList As Boolean
    Public bAccessToSRecordsList As Boolean

    Public bAccessToRFax As Boolean
    Public bAccessToWFax As Boolean
    Public bAccessToDFax As Boolean
    Public bAccessToPFax As Boolean
    Public bAccessToSFax As Boolean

    Public bAccessToRCC As Boolean
    Public bAccessToWCC As Boolean
    Public bAccessToDCC As Boolean
    Public bAccessToPCC As Boolean
    Public bAccessToSCC As Boolean
    Public bAccessToSetting As Boolean

    Public bAccessToOnlinePlay As Boolean

    Public bAccessToRPhoneBook As Boolean
    Public bAccessToWPhoneBook As Boolean
    Public bAccessToDPhoneBook As Boolean

    Public bAccessToHardwareMaintenance As Boolean
    Public bAccessToRLStatus As Boolean
    Public bAccessToRecordReport As Boolean
    Public bAccessToUsageReport As Boolean
    Public bAccessToRecorderSetting As Boolean
    Public bAccessToServiceMonitoring As Boolean

    Public bAccessToLogFile As Boolean
    Public bAccessToProgramFolder As Boolean
    Public bAccessToWebSetting As Boolean


    Public bAccessToCartables As Boolean
    Public bAccessToAddCartable As Boolean
    Public bAccessToIconWindows As Boolean

#End Region

    ''' <summary>
    ''' These stay empty unless GetUserAccesses fills them for a Custom user.
    ''' </summary>
    Public sLastLoginInfo As String = ""
    Public sChannelAccess As String = ""
    Public sCartableAccess As String = ""

    ''' <summary>
    ''' Sets every boolean flag in this class to True and the level to Administrator. It does not
    ''' touch the channel or cartable access strings.
    ''' </summary>
    Public Sub Admin()
        bAccessToCreateUser = True
        bAccessToChangePassword = True
        bAccessToRemoveUser = True
        bAccessToRecorderSetting = True
        bAccessToRRecordsList = True
        bAccessToWRecordsList = True
        bAccessToDRecordsList = True
        bAccessToPRecordsList = True
        bAccessToSRecordsList = True
        bAccessToRecordReport = True
        bAccessToUsageReport = True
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
        iLevel = enmSecurityUserLevel.Administrator
    End Sub
End Class
