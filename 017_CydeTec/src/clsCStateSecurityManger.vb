Option Compare Text

Imports System.Collections.ObjectModel

Public Class clsSecurityManager

#Region " Variables "

    ''' <summary>
    ''' Object names passed to clsSecurityObjects.GetAccess in GetUserAccesses; each name selects
    ''' one stored access number for the user, which IsAccessed then decodes into the flags of
    ''' TUserInfo.
    ''' </summary>
    Public Const RECORDSLIST As String = "RecordsList"
    Public Const FAX As String = "Fax"
    Public Const CC As String = "CC"
    Public Const PHONEBOOK As String = "PhoneBook"
    Public Const SECURITY As String = "Security"
    Public Const SETTING As String = "Setting"
    Public Const ONLINEPLAY As String = "Onlineplay"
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
    ''' <summary>
    ''' Only TryLogIn sets this to LogIn; Autothenticate reads it, and any value other than LogOut
    ''' counts as logged in.
    ''' </summary>
    Public m_enmUserState As EnumMdl.enmUserState = EnumMdl.enmUserState.LogOut
    Private m_cn As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Set by TryLogIn to the very object the caller passed in, so later changes made here are also
    ''' seen through the caller's reference; ChangePass and GetCartablAccessiblility need it to be
    ''' set first.
    ''' </summary>
    Public m_UserInfo As TUserInfo = Nothing
    ''' <summary>
    ''' Kept by TryLogIn and sent by ChangePass as the user name when the password is updated.
    ''' </summary>
    Public sUserName As String = ""
    Private iUserId As Integer = -1
    ''' <summary>
    ''' Supplies the connection that GetChannelID opens into m_cn, so that connection field is
    ''' reused across lookups.
    ''' </summary>
    Private cs As New clsSQLConnection

#End Region

#Region " Constructor & Destructor "

    Sub New()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Splits the pipe-separated ids and returns the first cartable of the logged-in user whose id
    ''' equals any non-empty piece; because the outer loop walks the user's cartables, input "3|7"
    ''' against a list ordered 7 then 3 returns cartable 7, and Option Compare Text makes the id
    ''' match case-insensitive.
    ''' </summary>
    Public Function GetCartablAccessiblility(ByVal sCartablId As String) As TCartabl
        Try
            Dim sData() As String = sCartablId.Split("|")
            For i As Integer = 0 To m_UserInfo.arCartabls.Count - 1
                For j As Integer = 0 To sData.Length - 1
                    If sData(j).Length > 0 AndAlso m_UserInfo.arCartabls.Item(i).m_sId = sData(j) Then
                        Return m_UserInfo.arCartabls.Item(i)
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
        ' Reached when nothing matches, when m_UserInfo is not set, or after any exception, since
        ' the catch block swallows it.
        Return Nothing
    End Function

#Region " Access "
    ''' <summary>
    ''' This method is used to retrieve the Access level off the user.
    ''' </summary>
    ''' <param name="iId">Specified Row Id </param>
    ''' <returns>int </returns>
    ''' <remarks>This method called Cstate Security Manager.</remarks>
    Public Function GetAccessLevel(ByVal iId As String) As Integer

        ' Each of these small queries builds its own clsUsers and passes the id through unchanged.
        Dim DB As New clsUsers
        Return DB.GetAccessLevel(iId)

    End Function
#End Region

#Region " Status "
    ''' <summary>
    ''' The Integer result is assigned to a Boolean in GetUserAccesses, where any non-zero value
    ''' becomes True.
    ''' </summary>
    Public Function GetNoActive(ByVal iId As String) As Integer

        Dim DB As New clsUsers
        Return DB.GetNoActive(iId)

    End Function

#End Region

#Region "Sync&Log"

    Public Function GetSyncAndLoStat(ByVal iId As String) As Boolean()
        Dim DB As New clsUsers
        ' Both starting values are overwritten below; index 0 carries the sync state and index 1
        ' the activity-logging state, the order GetUserAccesses reads them in.
        Dim arr() As Boolean = {False, True}

        arr(0) = DB.GetSyncStat(iId)
        arr(1) = DB.GetLogUserActivityStat(iId)

        Return arr
    End Function
#End Region

#Region " Last Login "
    Public Function GetLastLoginInfo(ByVal iId As String) As String

        Dim DB As New clsUsers
        Return DB.GetLastLoginInfo(iId)

    End Function

#End Region

#Region " Change Password "
    Public Function ChangePass(ByVal oldpass As String, ByVal newpass As String) As Boolean
        Dim dbu As New clsUsers
        Dim msg As String
        Try
            ' Spaces are stripped from the stored value before it is compared, so the check sees
            ' the password without them.
            Dim pass As String = dbu.GetPassword(m_UserInfo.iId).Replace(" ", "")
            ' The old password is rejected only when it fails both checks: the plain comparison
            ' and SHA256 hash verification against the stored value, which lets either a plain or
            ' a hashed stored password pass.
            If Not dbu.ComparationPureAndOrig(oldpass, pass) AndAlso Not clsHSA.VerifyHash(oldpass, "SHA256", pass) Then
                MsgBox("incorrect password!", MsgBoxStyle.Critical)
                Return False
            End If
        Catch ex As Exception
            ' Any exception in the lookup or comparison is logged and returns False before an
            ' update is tried; an exception from UpdateById below is not caught here.
            g_main.p_LogMgr.Addlog(" an error acooured in change password: " & ex.Message, EnumMdl.enmLogState.Mediume)
            Return False
        End Try
        msg = dbu.UpdateById(m_UserInfo.iId, sUserName, newpass)
        ' A reply containing "~" counts as success, as does the code "Z"; "Z1" means the user name
        ' was not found, and any other reply is shown to the user as is.
        If msg.Contains("~") Then
            MsgBox("Successfully changed password!")
            Return True
        End If
        Select Case msg
            Case "Z"
                MsgBox("Successfully changed password!")
                Return True
            Case "Z1"
                MsgBox("no such username!")
                Return False
            Case Else
                MsgBox(msg)
                Return False
        End Select

    End Function


    ''' <summary>
    ''' Unlike ChangePass, no old password is checked: the target account is named by id and user
    ''' name, and the same UpdateById reply codes decide the result.
    ''' </summary>
    Public Function AdminChangePass(ByVal iClientId As Integer, ByVal sClientUserName As String, ByVal newpass As String) As Boolean
        Dim dbu As New clsUsers
        Dim msg As String = dbu.UpdateById(iClientId, sClientUserName, newpass)
        If msg.Contains("~") Then
            MsgBox("Successfully changed password!")
            Return True
        End If
        Select Case msg
            Case "Z"
                MsgBox("Successfully changed password!")
                Return True
            Case "Z1"
                MsgBox("no such username!")
                Return False

            Case Else
                MsgBox(msg)
                Return False
        End Select

    End Function

    Public Function CreateUser(ByVal Userinf As TUserInfo, ByRef sUserInfo As String) As Boolean
        Dim DB As New clsUsers
        Dim status As String = 0
        Dim msg As String
        msg = DB.Save(Userinf.sUserName, Userinf.sPassword, Userinf.iLevel)

        ' On success the whole reply containing "~" is handed back through sUserInfo; "Z2" marks a
        ' user name that already exists, and other replies are shown as they are.
        If msg.Contains("~") Then
            sUserInfo = msg
            Return True
        Else
            Select Case msg
                Case "Z2"
                    MsgBox("This User Already Exist!", MsgBoxStyle.Exclamation)
                Case Else
                    MsgBox(msg)
            End Select
            Return False
        End If
    End Function


#End Region

    Public Function Autothenticate() As Boolean
        If m_enmUserState = EnumMdl.enmUserState.LogOut Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the advanced-access text for this user and object is empty; any
    ''' non-empty text denies.
    ''' </summary>
    Public Shared Function IsAccessedToSearch(ByRef sc As clsSecurityObjects, ByVal iUserId As Integer, ByVal ObjName As String) As Boolean
        Dim sAdvAccess As String = sc.GetAdvAccess(iUserId, ObjName)
        If sAdvAccess.Length <= 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Single-number form used for objects with no read, write or delete modes: 1, 0 and any
    ''' negative number grant access, and 2 or more denies.
    ''' </summary>
    Public Shared Function IsAccessed(ByVal iac As Integer) As Boolean
        If iac <= 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The access number is treated as a string of digits and compared with the mode's value by
    ''' position. -1 grants everything. Otherwise the user's rightmost digits, as many as the mode
    ''' value has, are compared with it as text; for equal-length digit strings that text order
    ''' matches numeric order. For example, with 3152 and a mode value of 20, "52" &gt;= "20" gives
    ''' True; with a mode value of 300, "152" &lt; "300" gives False.
    ''' </summary>
    Public Shared Function IsAccessed(ByRef ac As Integer, ByVal mode As enmSecurityAccessMod) As Boolean
        If ac = -1 Then Return True
        Dim intDes As Integer = CInt(mode)
        Dim sAccesss As String = ac.ToString
        Dim sDes As String = intDes.ToString
        ' A number with fewer digits than the mode value denies outright, since the Integer keeps
        ' no leading zeros to compare.
        If sAccesss.Length < sDes.Length Then
            Return False
        End If
        Dim sUserAccess As String = sAccesss.Substring(sAccesss.Length - sDes.Length)

        If sUserAccess >= sDes Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Fills uf from storage. If uf is Nothing a new one is created and, being ByRef, returned to
    ''' the caller too. First come level, inactive state and last login; then the listed flags are
    ''' cleared, the sync and logging states are read, and each object's access number is decoded.
    ''' The channel and cartable lists are rebuilt at the end.
    ''' </summary>
    Public Function GetUserAccesses(ByVal iUserId As String, ByRef uf As TUserInfo) As TUserInfo
        If uf Is Nothing Then uf = New TUserInfo
        uf.iLevel = GetAccessLevel(iUserId)
        uf.bNoActive = GetNoActive(iUserId)
        uf.sLastLoginInfo = GetLastLoginInfo(iUserId)

        uf.bAccessToCreateUser = False
        uf.bAccessToRemoveUser = False
        uf.bAccessToRRecordsList = False
        uf.bAccessToWRecordsList = False
        uf.bAccessToCRecordsList = False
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


        Dim arrSync() As Boolean
        arrSync = GetSyncAndLoStat(iUserId)
        uf.bAccessToSyncWinUsers = arrSync(0)
        uf.bLogActivity = arrSync(1)

        Dim sc As New clsSecurityObjects
        ' intFALL is reused for each object in turn; every read below replaces it before it is
        ' decoded.
        Dim intFALL As Integer = sc.GetAccess(iUserId, RECORDSLIST)
        uf.bAccessToRRecordsList = IsAccessed(intFALL, enmSecurityAccessMod.Read)
        uf.bAccessToWRecordsList = IsAccessed(intFALL, enmSecurityAccessMod.Write)
        ' The Q and S record flags are not read separately; they copy the write and read results.
        uf.bAccessToQRecordsList = uf.bAccessToWRecordsList
        uf.bAccessToDRecordsList = IsAccessed(intFALL, enmSecurityAccessMod.Delete)
        uf.bAccessToPRecordsList = IsAccessed(intFALL, enmSecurityAccessMod.Play)
        uf.bAccessToCRecordsList = IsAccessed(intFALL, enmSecurityAccessMod.Cartabled)
        uf.bAccessToSRecordsList = uf.bAccessToRRecordsList

        '--- fax
        intFALL = sc.GetAccess(iUserId, FAX)
        uf.bAccessToRFax = IsAccessed(intFALL, enmSecurityAccessMod.Read)
        uf.bAccessToWFax = IsAccessed(intFALL, enmSecurityAccessMod.Write)
        uf.bAccessToDFax = IsAccessed(intFALL, enmSecurityAccessMod.Delete)
        uf.bAccessToPFax = IsAccessed(intFALL, enmSecurityAccessMod.Play)
        uf.bAccessToSFax = uf.bAccessToRFax
        '--- CC
        intFALL = sc.GetAccess(iUserId, CC)
        uf.bAccessToRCC = IsAccessed(intFALL, enmSecurityAccessMod.Read)
        uf.bAccessToWCC = IsAccessed(intFALL, enmSecurityAccessMod.Write)
        uf.bAccessToDCC = IsAccessed(intFALL, enmSecurityAccessMod.Delete)
        uf.bAccessToPCC = IsAccessed(intFALL, enmSecurityAccessMod.Play)
        uf.bAccessToSCC = uf.bAccessToRCC
        '--- phonebook
        intFALL = sc.GetAccess(iUserId, PHONEBOOK)
        uf.bAccessToRPhoneBook = IsAccessed(intFALL, enmSecurityAccessMod.Read)
        uf.bAccessToWPhoneBook = IsAccessed(intFALL, enmSecurityAccessMod.Write)
        uf.bAccessToDPhoneBook = IsAccessed(intFALL, enmSecurityAccessMod.Delete)
        '--- security
        intFALL = sc.GetAccess(iUserId, SECURITY)
        uf.bAccessToCreateUser = IsAccessed(intFALL, enmSecurityAccessMod.CreateUser)
        uf.bAccessToRemoveUser = IsAccessed(intFALL, enmSecurityAccessMod.DelUser)
        '--- setting
        intFALL = sc.GetAccess(iUserId, SETTING)
        ' Setting is decoded with the same OnlinePlay mode as the online-play object below.
        uf.bAccessToSetting = IsAccessed(intFALL, enmSecurityAccessMod.OnlinePlay)
        '--- online
        intFALL = sc.GetAccess(iUserId, ONLINEPLAY)
        uf.bAccessToOnlinePlay = IsAccessed(intFALL, enmSecurityAccessMod.OnlinePlay)
        '--- rlstatus
        intFALL = sc.GetAccess(iUserId, RLSTATUS)
        ' From here on, each object uses the single-number IsAccessed, so a stored value of 1 or
        ' less grants the flag.
        uf.bAccessToRLStatus = IsAccessed(intFALL)
        '--- RecordReport
        intFALL = sc.GetAccess(iUserId, RECORDREPORT)
        uf.bAccessToRecordReport = IsAccessed(intFALL)
        ''--- Usage Report
        intFALL = sc.GetAccess(iUserId, USAGEREPORT)
        uf.bAccessToUsageReport = IsAccessed(intFALL)
        ''--- RecorderSetting
        intFALL = sc.GetAccess(iUserId, RECORDERSETTING)
        uf.bAccessToRecorderSetting = IsAccessed(intFALL)
        '--- Hardware Maintenance
        intFALL = sc.GetAccess(iUserId, HARDWAREMAINTENANCE)
        uf.bAccessToHardwareMaintenance = IsAccessed(intFALL)
        ''----Log File
        intFALL = sc.GetAccess(iUserId, LOGFILE)
        uf.bAccessToLogFile = IsAccessed(intFALL)
        ''--- Web Setting
        intFALL = sc.GetAccess(iUserId, WEBSETTING)
        uf.bAccessToWebSetting = IsAccessed(intFALL)
        ''--- Service Monitoring
        intFALL = sc.GetAccess(iUserId, SERVICEMONITORING)
        uf.bAccessToServiceMonitoring = IsAccessed(intFALL)
        ''--- Program Folder
        intFALL = sc.GetAccess(iUserId, PROGRAMFOLDER)
        uf.bAccessToProgramFolder = IsAccessed(intFALL)
        ''--- ChangePassword
        intFALL = sc.GetAccess(iUserId, CHANGEPASSWORD)
        uf.bAccessToChangePassword = IsAccessed(intFALL)
        ''--- AddCartable
        intFALL = sc.GetAccess(iUserId, ADDCARTABLE)
        uf.bAccessToAddCartable = IsAccessed(intFALL)
        ''--- IconWindow
        intFALL = sc.GetAccess(iUserId, ICONWINDOW)
        uf.bAccessToIconWindows = IsAccessed(intFALL)

        Dim uChannelAccess As String = ""
        sc.GetChannelAccess(iUserId, uChannelAccess)
        ' Both lists are emptied before parsing, so calling this again on the same TUserInfo
        ' replaces rather than appends.
        uf.arChannels.Clear()
        uf.arCartabls.Clear()
        uf.bAccessToCartables = False
        Dim Ch As TChannel
        Dim isSendChid As Boolean = False
        Dim bIdFailed As Boolean = False
        If uChannelAccess.Length > 0 Then
            ' Channel text is entries split by "|", each made of fields split by "~": server, card
            ' number, channel number, active flag and an optional channel id. Entries with fewer
            ' than four fields raise an exception that leaves this method.
            Dim sCh() As String = uChannelAccess.Split("|")
            Dim schannels() As String
            Dim sChannelList As String = ""
            For i As Integer = 0 To sCh.Length - 1
                If sCh(i).Length > 0 Then
                    schannels = sCh(i).Split("~")
                    Ch = New TChannel
                    Ch.m_bActive = False
                    Ch.m_channelnum = schannels(2)
                    Ch.m_nCardNum = schannels(1)
                    Ch.m_sServer = schannels(0)
                    ' Only the text "FALSE" makes a channel inactive; under Option Compare Text
                    ' this also matches "false", and any other text counts as active.
                    Ch.m_bActive = IIf(schannels(3) = "FALSE", False, True)
                    If schannels.Length > 4 Then
                        ' A stored id is used when present. Otherwise it is looked up by server,
                        ' card and channel number, and isSendChid records that at least one lookup
                        ' took place.
                        Ch.m_nChannelId = schannels(4)
                    Else
                        isSendChid = True
                        Try
                            Ch.m_nChannelId = GetChannelID(Ch.m_sServer, Ch.m_nCardNum, Ch.m_channelnum)
                        Catch ex As Exception
                            ' A failed lookup still adds the channel, but it blocks the write-back
                            ' below so that a list with a missing id is not stored.
                            bIdFailed = True
                        End Try
                    End If
                    If sChannelList.Length > 0 Then sChannelList &= "|"
                    ' Each channel is rebuilt in the five-field form. For example, "SRV1~2~5~TRUE"
                    ' with a looked-up id of 42 becomes "SRV1~2~5~True~42", so later logins find
                    ' the id without a query.
                    sChannelList &= Ch.m_sServer & "~" & Ch.m_nCardNum & "~" & Ch.m_channelnum & "~" & Ch.m_bActive.ToString() & "~" & Ch.m_nChannelId.ToString
                    uf.arChannels.Add(Ch)
                End If

            Next
            If sChannelList.Length > 0 Then
                ' The list is saved back only when some id was looked up and no lookup threw. A
                ' lookup that found no row returns -1 without throwing, so -1 can be saved.
                If isSendChid = True AndAlso Not bIdFailed Then
                    sc.Save("CHANNELS", 4, iUserId, sChannelList, 0, "TelsacontactManager", 0)

                End If

            End If

        End If

        uChannelAccess = ""
        sc.GetCartablsAccess(iUserId, uChannelAccess)
        Dim _BlackListCartableId As Integer = sc.GetBlackListCartableId()
        Dim cr As TCartabl = Nothing
        ' Cartable text is parsed only when it contains "~". Each "|" entry needs at least five
        ' fields: id, then read, edit, delete and play flags. Shorter entries are skipped, and
        ' flag text that Boolean.Parse does not accept as true or false throws.
        If uChannelAccess.Contains("~") Then
            Dim sCartabls() As String = uChannelAccess.Split("|")
            Dim arrCartable() As String
            If sCartabls.Length > 0 Then
                For i As Integer = 0 To sCartabls.Length - 1
                    arrCartable = sCartabls(i).Split("~")
                    If arrCartable.Length > 4 Then
                        cr = New TCartabl()
                        cr.m_sId = arrCartable(0)
                        cr.m_bRead = Boolean.Parse(arrCartable(1))
                        cr.m_bEdit = Boolean.Parse(arrCartable(2))
                        cr.m_bDelete = Boolean.Parse(arrCartable(3))
                        cr.m_bPlay = Boolean.Parse(arrCartable(4))
                        ' bAccessToCartables becomes True if any one cartable is readable.
                        uf.bAccessToCartables = uf.bAccessToCartables Or cr.m_bRead
                        uf.arCartabls.Add(cr)
                    End If
                Next
            End If
        End If
        Return uf
    End Function

    ''' <summary>
    ''' Resolves a channel's id from server name, card number and channel number with a
    ''' parameterized query over the offline channel, card and server tables. It returns -1 when no
    ''' row or a null value comes back, and logs and rethrows any error so the caller can mark the
    ''' lookup as failed.
    ''' </summary>
    Private Function GetChannelID(ByVal sServerName As String, ByVal nCardNum As String, ByVal nChannelNum As String) As Integer
        Try

            m_cn = cs.SimpleConnectToDB(m_cn, "NorvivexCo")
            ' The tab inserted between "ca" and "on" serves as the whitespace that keeps the alias
            ' and the join keyword apart.
            Dim q As New SqlClient.SqlCommand("select ch.ChannelID from   offlinechannel ch inner join OfflineCard ca" & vbTab & _
            "on ca.CardID = ch.CardID " & _
            " inner join  OfflineRecordServers srv on srv.ServerID = ch.RecordServerID " & _
            " where srv.ServerName = @ServerName and ca.CardNum = @CardNum and ch.ChannelNum = @ChannelNum ", m_cn)
            q.Parameters.AddWithValue("@ServerName", sServerName)
            q.Parameters.AddWithValue("@CardNum", nCardNum)
            q.Parameters.AddWithValue("@ChannelNum", nChannelNum)
            Dim ret As Object = q.ExecuteScalar()
            If IsDBNull(ret) OrElse ret Is Nothing Then
                Return -1
            End If
            Return CInt(ret)
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(" an error acooured in GetChannelID: " & ex.Message, EnumMdl.enmLogState.Mediume)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Guest preset applied by TryLogIn to m_UserInfo, which must already be set. It only turns
    ''' flags off and sets the Guest level. Flags it does not name, such as RLStatus, IconWindows
    ''' and ChangePassword, keep the values GetUserAccesses gave them.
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
        m_UserInfo.bAccessToCartables = False
        m_UserInfo.bAccessToRecordReport = False
        m_UserInfo.bAccessToRecorderSetting = False
        m_UserInfo.bAccessToUsageReport = False
        m_UserInfo.iLevel = enmSecurityUserLevel.Guest

    End Sub


    ''' <summary>
    ''' Limited preset: it keeps Setting and the three phonebook rights and turns the other listed
    ''' flags off. RLStatus, the report flags and IconWindows are left as GetUserAccesses set them.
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
    ''' Admin preset: it delegates to TUserInfo.Admin, which grants every listed flag and leaves the
    ''' channel and cartable lists untouched.
    ''' </summary>
    Sub AdminAccess()
        m_UserInfo.Admin()
    End Sub

    ''' <summary>
    ''' No password is checked here. The given user name and password are stored on info, which
    ''' becomes m_UserInfo. Access is loaded from storage, and then a preset chosen by chDes may
    ''' overwrite it. The result is True once any inner step finishes, even if an inner exception
    ''' was swallowed.
    ''' </summary>
    Public Function TryLogIn(ByVal sUserName As String, ByVal sPass As String, ByRef info As TUserInfo) As Boolean

        Try

            m_UserInfo = info

            m_UserInfo.sUserName = sUserName
            Me.sUserName = sUserName
            m_UserInfo.sPassword = sPass
            m_UserInfo.sUserName = Me.sUserName
            iUserId = m_UserInfo.iId

            ' The cartables loaded by GetUserAccesses are kept aside so they can be put back after
            ' a preset is applied. If none loaded, an empty collection is used instead.
            Dim arCartabl As New Collection(Of TCartabl)
            Try
                Me.GetUserAccesses(m_UserInfo.iId.ToString, m_UserInfo)
                If Not m_UserInfo.arCartabls Is Nothing AndAlso m_UserInfo.arCartabls.Count > 0 Then
                    arCartabl = m_UserInfo.arCartabls
                End If

            Catch ex As Exception

            End Try
            Try

                ' chDes "0" selects Guest, "1" Limited and "2" Admin; any other value marks the
                ' level Custom and reloads access from storage.
                Select Case m_UserInfo.chDes
                    Case "0"
                        ' The new TUserInfo is replaced at once by info, so the preset below is
                        ' applied to the same object the caller holds and GetUserAccesses has
                        ' already filled.
                        m_UserInfo = New TUserInfo
                        m_UserInfo = info

                        m_UserInfo.sUserName = sUserName
                        Me.sUserName = sUserName
                        m_UserInfo.sPassword = sPass
                        m_UserInfo.sUserName = Me.sUserName
                        iUserId = m_UserInfo.iId
                        Me.GuestAccess()
                        m_UserInfo.arCartabls = arCartabl
                    Case "1"
                        m_UserInfo = New TUserInfo
                        m_UserInfo = info

                        m_UserInfo.sUserName = sUserName
                        Me.sUserName = sUserName
                        m_UserInfo.sPassword = sPass
                        m_UserInfo.sUserName = Me.sUserName
                        iUserId = m_UserInfo.iId
                        Me.LimitedAccess()
                        m_UserInfo.arCartabls = arCartabl
                    Case "2"
                        m_UserInfo = New TUserInfo
                        m_UserInfo = info

                        m_UserInfo.sUserName = sUserName
                        Me.sUserName = sUserName
                        m_UserInfo.sPassword = sPass
                        m_UserInfo.sUserName = Me.sUserName
                        iUserId = m_UserInfo.iId
                        Me.AdminAccess()
                        m_UserInfo.arCartabls = arCartabl
                    Case Else
                        'معلوم نيست
                        m_UserInfo.iLevel = enmSecurityUserLevel.Custom

                        Me.GetUserAccesses(m_UserInfo.iId.ToString, m_UserInfo)
                End Select

            Catch ex As Exception
            End Try
            ' Reached even when loading access or applying the preset failed, because both inner
            ' catch blocks swallow exceptions.
            m_enmUserState = EnumMdl.enmUserState.LogIn
            Return True
        Catch eLogin As Exception
            ' Only an exception outside the inner blocks reaches here, for example when info is
            ' Nothing. It is logged and the function ends with its default result of False.
            g_main.p_LogMgr.Addlog(" an error acooured in login: " & eLogin.Message, EnumMdl.enmLogState.Mediume)
        End Try
    End Function
#End Region

End Class

#Region " Security Class "
''' <summary>
''' This class stores the State of the manager of the Security.
''' </summary>
''' <remarks></remarks>

Public Class TUserInfo
    Public iId As Integer
    Public sUserName As String
    Public sPassword As String
    ''' <summary>
    ''' Set first by GetUserAccesses from storage and then overwritten by the Guest, Limited, Admin
    ''' or Custom choice in TryLogIn.
    ''' </summary>
    Public iLevel As enmSecurityUserLevel 'UserInfo.ChDes
    Public bNoActive As Boolean
    ''' <summary>
    ''' Read by TryLogIn to choose the preset: "0", "1", "2" or anything else for Custom.
    ''' </summary>
    Public chDes As String
    Public sSetting As String

    Public bAccessToCreateUser As Boolean
    Public bAccessToChangePassword As Boolean
    Public bAccessToRemoveUser As Boolean

    Public bAccessToRRecordsList As Boolean
    Public bAccessToWRecordsList As Boolean
    ''' <summary>
    ''' Q and S record flags are copied in GetUserAccesses from the write and read flags rather than
    ''' read from storage.
    ''' </summary>
    Public bAccessToQRecordsList As Boolean
    Public bAccessToDRecordsList As Boolean
    Public bAccessToPRecordsList As Boolean
    Public bAccessToCRecordsList As Boolean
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
    ''' <summary>
    ''' Created with each instance and emptied and refilled by GetUserAccesses from the stored
    ''' channel and cartable text.
    ''' </summary>
    Public arChannels As New Collection(Of TChannel)
    Public arCartabls As New Collection(Of TCartabl)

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

    ''' <summary>
    ''' These start True and are overwritten from storage by GetUserAccesses.
    ''' </summary>
    Public bLogActivity As Boolean = True
    Public bAccessToSyncWinUsers As Boolean = True

    Public sLastLoginInfo As String = ""
    Public sChannelAccess As String = ""
    Public sCartableAccess As String = ""

    ''' <summary>
    ''' Grants every listed right and the Administrator level on this object. The channel and
    ''' cartable lists are left as they are, so callers that need them keep them separately, as
    ''' TryLogIn does.
    ''' </summary>
    Public Sub Admin()
        Me.bAccessToCreateUser = True
        Me.bAccessToChangePassword = True
        Me.bAccessToRemoveUser = True

        Me.bAccessToRecorderSetting = True
        Me.bAccessToRRecordsList = True
        Me.bAccessToWRecordsList = True
        Me.bAccessToDRecordsList = True
        Me.bAccessToPRecordsList = True
        Me.bAccessToCRecordsList = True
        Me.bAccessToSRecordsList = True

        Me.bAccessToRecordReport = True
        Me.bAccessToUsageReport = True

        Me.bAccessToRFax = True
        Me.bAccessToWFax = True
        Me.bAccessToDFax = True
        Me.bAccessToPFax = True
        Me.bAccessToSFax = True

        Me.bAccessToRCC = True
        Me.bAccessToWCC = True
        Me.bAccessToDCC = True
        Me.bAccessToPCC = True
        Me.bAccessToSCC = True

        Me.bAccessToSetting = True
        Me.bAccessToOnlinePlay = True
        Me.bAccessToRPhoneBook = True
        Me.bAccessToWPhoneBook = True
        Me.bAccessToDPhoneBook = True

        Me.bAccessToHardwareMaintenance = True

        Me.bAccessToRLStatus = True

        Me.bAccessToServiceMonitoring = True
        Me.bAccessToLogFile = True
        Me.bAccessToProgramFolder = True
        Me.bAccessToWebSetting = True
        Me.bAccessToCartables = True
        Me.bAccessToAddCartable = True
        Me.bAccessToIconWindows = True
        Me.iLevel = enmSecurityUserLevel.Administrator

        Me.bAccessToSyncWinUsers = True
        Me.bLogActivity = True
    End Sub
End Class
#End Region
