''' <summary>
''' Turns a user's stored level and per-object access values into the flags of a TUserInfo and keeps
''' that object as the current user. TryLogIn, called directly or through InitUsers, stores the
''' TUserInfo in m_UserInfo. It then applies a preset or calls GetUserAccesses, which queries
''' clsSecurityObjects once per object name, decodes each value with IsAccessed and parses the
''' channel and cartable streams. GetOldChannel, GetCartablAccessiblility and ChangePass read
''' m_UserInfo, so TryLogIn must run before them.
''' </summary>
Public Class clsSecurityManager
    ''' <summary>
    ''' Object names for GetAccess, which trims and upper-cases them before querying, so the case of
    ''' letters in these constants has no effect on the lookup.
    ''' </summary>
    Public Const RECORDSLIST As String = "RecordsList"
    Public Const FAX As String = "Fax"
    Public Const CC As String = "CC"
    Public Const PHONEBOOK As String = "PhoneBook"
    Public Const SECURITY As String = "Security"
    Public Const SETTING As String = "Setting"
    Public Const ONLINEPLAY As String = "Onlineplay"
    Public Const RLSTATUS As String = "RLStatus"
    Public Const HARDWAREMAINTENANCE As String = "HardwareMaintenance"
    Public Const LOGFILE As String = "LogFile"
    Public Const WEBSETTING As String = "WebSetting"
    Public Const SERVICEMONITORING As String = "ServiceMonitoring"
    Public Const PROGRAMFOLDER As String = "ProgramFolder"
    Public Const CHANGEPASSWORD As String = "ChangePassword"
    Public Const ADDCARTABLE As String = "AddCartable"
    Public Const ICONWINDOW As String = "IconWindow"
    Public Const RECORDREPORT As String = "RecordReport"
    Public Const USAGEREPORT As String = "UsageReport"
    Public Const RECORDERSETTING As String = "RecorderSetting"
    ''' <summary>
    ''' GetChannelID gets its connection from here, keeps the result in m_cn and passes it back on
    ''' each later lookup.
    ''' </summary>
    Private cs As New clsSQLConnection
    'Track the connections for giving the access.
    Private m_cn As SqlClient.SqlConnection

    ''' <summary>
    ''' Set by TryLogIn to the caller's object. While it is Nothing, GetOldChannel returns "",
    ''' GetCartablAccessiblility returns Nothing and ChangePass returns False.
    ''' </summary>
    Public m_UserInfo As TUserInfo = Nothing

    '1. the security manager should get to informations :
    '1.1 User Access Level (Administrator, Developer, Limited access, Guest, ...)
    '1.2 The username whom the auth has been logged.(as the config of the Windows defined it!)
    Public sUserName As String = ""

    Private iUserId As Integer = -1

    ''' <summary>
    ''' Takes the id as text and returns whatever clsUsers reports. GetUserAccesses stores the
    ''' result in iLevel.
    ''' </summary>
    Public Function GetAccessLevel(ByVal iId As String) As Integer
        Dim u As New clsUsers()
        Return u.GetAccessLevel(iId)
    End Function
    ''' <summary>
    ''' True only when the chAdv text for this user and object is empty. GetAdvAccess gives "" for a
    ''' missing row, a NULL value or a failed query, so those cases allow search. Without a
    ''' connection it gives "-1", which makes the result False.
    ''' </summary>
    Public Shared Function IsAccessedToSearch(ByRef sc As clsSecurityObjects, ByVal iUserId As Integer, ByVal ObjName As String) As Boolean
        Dim sAdvAccess As String = sc.GetAdvAccess(iUserId, ObjName)
        If sAdvAccess.Length > 0 Then   'only one type of acess is permited!
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' For objects without modes: any value up to 1 grants access, including the -1 that GetAccess
    ''' returns when the user has no row for the object. A value of 2 or more denies it.
    ''' </summary>
    Public Shared Function IsAccessed(ByVal iac As Integer) As Boolean
        Return iac <= 1
    End Function
    ''' <summary>
    ''' Compares the trailing digits of ac with the mode as decimal text of equal length, so the
    ''' test is numeric on that suffix. Example, with a mode worth 20: ac 125 gives "25", and "25"
    ''' &gt;= "20" is True; ac 115 gives "15", which is False; ac 5 has fewer digits than "20" and
    ''' is False.
    ''' </summary>
    Public Shared Function IsAccessed(ByRef ac As Integer, ByVal mode As enmSecurityAccessMod) As Boolean
        If ac = -1 Then     'All access is permided!
            Return True
        End If
        Dim iMode As Integer = mode
        Dim sAc As String = ac.ToString
        Dim sMode As String = iMode.ToString
        If sAc.Length < sMode.Length Then
            Return False
        End If
        Dim sLast As String = sAc.Substring(sAc.Length - sMode.Length)
        If sLast >= sMode Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' A Nothing uf is replaced by a new TUserInfo, and the caller receives it through ByRef.
    ''' Several flags are cleared first, then each object's GetAccess value is decoded, so an object
    ''' with no row (-1) grants every mode.
    ''' </summary>
    Public Function GetUserAccesses(ByVal iUserId As String, ByRef uf As TUserInfo) As TUserInfo
        Dim i As Integer
        If uf Is Nothing Then
            uf = New TUserInfo()
        End If
        ' Replaces any level the caller set, for example the Custom level that TryLogIn assigns
        ' just before calling here.
        uf.iLevel = GetAccessLevel(iUserId)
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
        uf.bAccessToWebSetting = False
        uf.bAccessToServiceMonitoring = False
        uf.bAccessToProgramFolder = False
        uf.bAccessToAddCartable = False
        Dim sc As New clsSecurityObjects()
        i = sc.GetAccess(iUserId, RECORDSLIST)
        uf.bAccessToRRecordsList = IsAccessed(i, enmSecurityAccessMod.Read)
        uf.bAccessToWRecordsList = IsAccessed(i, enmSecurityAccessMod.Write)
        uf.bAccessToDRecordsList = IsAccessed(i, enmSecurityAccessMod.Delete)
        uf.bAccessToPRecordsList = IsAccessed(i, enmSecurityAccessMod.Play)
        ' The Q flag follows W and the S flag follows R; neither is decoded on its own.
        uf.bAccessToQRecordsList = uf.bAccessToWRecordsList
        uf.bAccessToCRecordsList = IsAccessed(i, enmSecurityAccessMod.Cartabled)
        uf.bAccessToSRecordsList = uf.bAccessToRRecordsList
        i = sc.GetAccess(iUserId, FAX)
        uf.bAccessToRFax = IsAccessed(i, enmSecurityAccessMod.Read)
        uf.bAccessToWFax = IsAccessed(i, enmSecurityAccessMod.Write)
        uf.bAccessToDFax = IsAccessed(i, enmSecurityAccessMod.Delete)
        uf.bAccessToPFax = IsAccessed(i, enmSecurityAccessMod.Play)
        uf.bAccessToSFax = uf.bAccessToRFax
        i = sc.GetAccess(iUserId, CC)
        uf.bAccessToRCC = IsAccessed(i, enmSecurityAccessMod.Read)
        uf.bAccessToWCC = IsAccessed(i, enmSecurityAccessMod.Write)
        uf.bAccessToDCC = IsAccessed(i, enmSecurityAccessMod.Delete)
        uf.bAccessToPCC = IsAccessed(i, enmSecurityAccessMod.Play)
        uf.bAccessToSCC = uf.bAccessToRCC

        i = sc.GetAccess(iUserId, PHONEBOOK)
        uf.bAccessToRPhoneBook = IsAccessed(i, enmSecurityAccessMod.Read)
        uf.bAccessToWPhoneBook = IsAccessed(i, enmSecurityAccessMod.Write)
        uf.bAccessToDPhoneBook = IsAccessed(i, enmSecurityAccessMod.Delete)

        i = sc.GetAccess(iUserId, SECURITY)
        uf.bAccessToCreateUser = IsAccessed(i, enmSecurityAccessMod.CreateUser)
        uf.bAccessToRemoveUser = IsAccessed(i, enmSecurityAccessMod.DelUser)

        i = sc.GetAccess(iUserId, SETTING)
        uf.bAccessToSetting = IsAccessed(i, enmSecurityAccessMod.OnlinePlay)

        i = sc.GetAccess(iUserId, ONLINEPLAY)
        uf.bAccessToOnlinePlay = IsAccessed(i, enmSecurityAccessMod.OnlinePlay)

        i = sc.GetAccess(iUserId, RLSTATUS)
        ' From here on each object holds a single level, tested with the one-argument IsAccessed
        ' instead of against a mode.
        uf.bAccessToRLStatus = IsAccessed(i)
        i = sc.GetAccess(iUserId, RECORDREPORT)
        uf.bAccessToRecordReport = IsAccessed(i)
        i = sc.GetAccess(iUserId, USAGEREPORT)
        uf.bAccessToUsageReport = IsAccessed(i)
        i = sc.GetAccess(iUserId, RECORDERSETTING)
        uf.bAccessToRecorderSetting = IsAccessed(i)
        i = sc.GetAccess(iUserId, HARDWAREMAINTENANCE)
        uf.bAccessToHardwareMaintenance = IsAccessed(i)
        i = sc.GetAccess(iUserId, LOGFILE)
        uf.bAccessToLogFile = IsAccessed(i)
        i = sc.GetAccess(iUserId, WEBSETTING)
        uf.bAccessToWebSetting = IsAccessed(i)
        i = sc.GetAccess(iUserId, SERVICEMONITORING)
        uf.bAccessToServiceMonitoring = IsAccessed(i)
        i = sc.GetAccess(iUserId, PROGRAMFOLDER)
        uf.bAccessToProgramFolder = IsAccessed(i)
        i = sc.GetAccess(iUserId, CHANGEPASSWORD)
        uf.bAccessToChangePassword = IsAccessed(i)

        i = sc.GetAccess(iUserId, ADDCARTABLE)
        uf.bAccessToAddCartable = IsAccessed(i)
        i = sc.GetAccess(iUserId, ICONWINDOW)
        uf.bAccessToIconWindows = IsAccessed(i)
        Dim ca As String = ""
        ' ca stays empty when GetChannelAccess fails or finds no row, and an empty stream leaves
        ' arChannels empty.
        sc.GetChannelAccess(iUserId, ca)
        uf.sChannelAccess = ca
        FillChannels(iUserId, ca, uf, sc)
        ' Cleared before FillCartabls because that method only ORs in each readable cartable, so
        ' an earlier True would otherwise survive.
        uf.bAccessToCartables = False
        ca = ""
        sc.GetCartablsAccess(iUserId, ca)
        uf.sCartableAccess = ca
        FillCartabls(ca, uf)
        uf.sLastLoginInfo = GetLastLoginInfo(iUserId)
        Return uf
    End Function
    ''' <summary>
    ''' The old-style channel access ("server~card~channel~active[~id]|...", object CHANNELS) as
    ''' TChannel entries, and the channel rows (object CHANNELID: ServerName, CardNum, ChannelNum,
    ''' iAccessLevel) as tbChannels. As in 017's copy, entries without an id get it looked up
    ''' and the list is saved back with the ids.
    ''' </summary>
    Private Sub FillChannels(ByVal iUserId As String, ByVal uChannelAccess As String, ByVal uf As TUserInfo, ByVal sc As clsSecurityObjects)
        uf.arChannels.Clear()
        Dim isSendChid As Boolean = False
        Dim sChannelList As String = ""
        ' Entries are split on "|" and then on "~". An entry with fewer than four fields is
        ' skipped, such as the single empty entry that an empty stream yields.
        For Each sChannel As String In uChannelAccess.Split("|"c)
            Dim schannels() As String = sChannel.Split("~"c)
            If schannels.Length < 4 Then Continue For
            Dim Ch As New TChannel
            Ch.m_sServer = schannels(0)
            Ch.m_nCardNum = schannels(1)
            Ch.m_channelnum = schannels(2)
            ' Only the text "false", in any case, marks a channel inactive; any other value, even
            ' an empty one, leaves it active.
            Ch.m_bActive = (UCase(schannels(3)) <> "FALSE")
            If schannels.Length > 4 Then
                ' A non-numeric fifth field makes CInt throw. The exception leaves GetUserAccesses
                ' and is swallowed by TryLogIn's inner Catch, so the remaining steps are skipped.
                Ch.m_nChannelId = CInt(schannels(4))
            Else
                isSendChid = True
                ' GetChannelID yields -1 when no channel matches and 0 when the query fails; that
                ' value is stored and written back.
                Ch.m_nChannelId = GetChannelID(Ch.m_sServer, Ch.m_nCardNum, Ch.m_channelnum)
            End If
            If sChannelList.Length > 0 Then sChannelList &= "|"
            ' Each kept entry is rewritten with its id. For example, "S1~2~5~True" that resolves
            ' to 17 becomes "S1~2~5~True~17"; skipped entries drop out of the rewritten list.
            sChannelList &= Ch.m_sServer & "~" & Ch.m_nCardNum & "~" & Ch.m_channelnum & "~" & Ch.m_bActive.ToString() & "~" & Ch.m_nChannelId.ToString
            uf.arChannels.Add(Ch)
        Next
        ' Saved only when at least one id had to be looked up, so a later login can read the ids
        ' straight from the stream.
        If isSendChid AndAlso sChannelList.Length > 0 Then
            sc.Save("CHANNELS", 4, iUserId, sChannelList, 0, "TelsacontactManager", 0)
        End If
        Dim tb As New DataTable
        ' tbChannels stays Nothing both when the query reports failure and when it returns no
        ' rows.
        If sc.GetChannelIdAccess(iUserId, tb) AndAlso tb.Rows.Count > 0 Then
            uf.tbChannels = tb
        Else
            uf.tbChannels = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The cartable access ("id~read~edit~delete~play|...", object CARTABLS) as TCartabl entries;
    ''' a readable one gives access to the cartables tab.
    ''' </summary>
    Private Sub FillCartabls(ByVal uCartablAccess As String, ByVal uf As TUserInfo)
        uf.arCartabls.Clear()
        ' A stream without "~", such as an empty one, holds no entries.
        If Not uCartablAccess.Contains("~") Then Return
        For Each sCartabl As String In uCartablAccess.Split("|"c)
            Dim arrCartable() As String = sCartabl.Split("~"c)
            ' Entries need at least five fields, so the empty first entry that SetAccess's leading
            ' "|" produces is skipped. Boolean.Parse accepts only True or False text, in any case,
            ' and throws on anything else.
            If arrCartable.Length > 4 Then
                Dim cr As New TCartabl()
                cr.m_sId = arrCartable(0)
                cr.m_bRead = Boolean.Parse(arrCartable(1))
                cr.m_bEdit = Boolean.Parse(arrCartable(2))
                cr.m_bDelete = Boolean.Parse(arrCartable(3))
                cr.m_bPlay = Boolean.Parse(arrCartable(4))
                ' Example: "12~True~False~False~True" adds cartable 12 and, because it is
                ' readable, turns bAccessToCartables on.
                uf.bAccessToCartables = uf.bAccessToCartables Or cr.m_bRead
                uf.arCartabls.Add(cr)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks up the id through the channel, card and record-server tables by server name, card
    ''' number and channel number. Returns -1 when nothing matches and 0 when the connection or the
    ''' query throws.
    ''' </summary>
    Private Function GetChannelID(ByVal sServerName As String, ByVal nCardNum As String, ByVal nChannelNum As String) As Integer
        Try
            m_cn = cs.SimpleConnectToDB(m_cn, "NorvivexCo")
            ' The vbTab between the alias and "on" serves as whitespace in the SQL.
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
            Return 0
        End Try
    End Function
    Public Function GetLastLoginInfo(ByVal iId As String) As String
        Dim DB As New clsUsers
        Return DB.GetLastLoginInfo(iId)
    End Function
    ''' <summary>
    ''' sCartablId may hold several ids separated by "|". The method returns the first cartable, in
    ''' arCartabls order, whose id equals any non-empty part, otherwise Nothing, and skipping empty
    ''' parts means a leading or doubled "|" matches nothing.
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
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads the user iUserId from [User] (name, password, level) into m_UserInfo and gives it
    ''' its accesses as TryLogIn does for that level.
    ''' </summary>
    Public Function InitUsers(ByVal iUserId As Integer) As Boolean
        Dim u As New clsUsers()
        Dim info As New TUserInfo()
        info.iId = iUserId
        ' The stored level number becomes chDes: 0, 1 and 2 select TryLogIn's presets, while a
        ' value such as 5 sends it to GetUserAccesses.
        info.chDes = CInt(u.GetAccessLevel(iUserId.ToString)).ToString
        Dim sName As String = Trim(u.GetUserName(iUserId.ToString))
        Dim sPass As String = Trim(u.GetPassword(iUserId.ToString))
        Return TryLogIn(sName, sPass, info)
    End Function
    ''' <summary>
    ''' The SQL condition (on OfflineChannel c) that leaves out the channels the user's old-style
    ''' channel access marks inactive, e.g. " And c.ChannelID Not In (3,7)"; "" when none.
    ''' </summary>
    Public Function GetOldChannel() As String
        Dim sIds As String = ""
        If m_UserInfo IsNot Nothing Then
            For Each ch As TChannel In m_UserInfo.arChannels
                ' Ids of 0 or below come from failed or unmatched lookups in FillChannels, so only
                ' resolved ids reach the condition.
                If Not ch.m_bActive AndAlso ch.m_nChannelId > 0 Then
                    If sIds.Length > 0 Then sIds &= ","
                    sIds &= ch.m_nChannelId.ToString
                End If
            Next
        End If
        If sIds.Length = 0 Then Return ""
        Return " And c.ChannelID Not In (" & sIds & ")"
    End Function
    ''' <summary>
    ''' The logged-in user changes its password: the old one must match (old or new hashing).
    ''' </summary>
    Public Function ChangePass(ByVal oldpass As String, ByVal newpass As String) As Boolean
        Dim dbu As New clsUsers
        Dim msg As String
        Try
            ' Needs m_UserInfo from TryLogIn, and spaces are stripped from the stored value before
            ' comparing. Any exception while reading or comparing returns False without a message.
            Dim pass As String = dbu.GetPassword(m_UserInfo.iId).Replace(" ", "")
            If Not dbu.ComparationPureAndOrig(oldpass, pass) AndAlso Not clsHSA.VerifyHash(oldpass, "SHA256", pass) Then
                MsgBox("incorrect password!", MsgBoxStyle.Critical)
                Return False
            End If
        Catch
            Return False
        End Try
        ' Uses the sUserName that TryLogIn set. A reply containing "~" counts as success, "Z1"
        ' gets its own message, and any other reply is shown as it is.
        msg = dbu.UpdateById(m_UserInfo.iId, sUserName, newpass)
        If msg.Contains("~") Then
            MsgBox("Successfully changed password!")
            Return True
        End If
        Select Case msg
            Case "Z1"
                MsgBox("no such username!")
            Case Else
                MsgBox(msg)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Clears the listed flags and sets the Guest level. Flags not listed here, such as
    ''' bAccessToChangePassword or bAccessToRLStatus, keep what the TUserInfo already held.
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
    ''' Follows the GuestAccess pattern but grants bAccessToSetting and the three phone book flags.
    ''' It also clears bAccessToChangePassword, which GuestAccess leaves unchanged.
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
    ''' TUserInfo.Admin sets the listed flags and the Administrator level.
    ''' </summary>
    Public Sub AdminAccess()
        m_UserInfo.Admin()
    End Sub

    ''' <summary>
    ''' Stores info as m_UserInfo, so the caller's object receives the flags chosen by chDes.
    ''' Returns True once the names and id are stored, even if the level setup throws, because the
    ''' inner Catch swallows it. A Nothing info throws at the first field assignment, so the
    ''' function returns False, the Boolean default.
    ''' </summary>
    Public Function TryLogIn(ByVal sUserName As String, ByVal sPass As String, ByRef info As TUserInfo) As Boolean
        Try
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
                        GetUserAccesses(m_UserInfo.iId.ToString, m_UserInfo)
                End Select
            Catch
            End Try
            Return True
        Catch ex As Exception
        End Try
    End Function
End Class
