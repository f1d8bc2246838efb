' Holds shared state and enumerations for the whole program. Module-level variables give every
' form the main clock form, the settings and record-list forms and the local machine name.
' ShowError logs through the main form's log manager, and ShowAccessDenied reads the main form's
' language setting, so g_main must be assigned before either is called. The enums fix the numeric
' codes that other code stores and compares.
#Region "Persian Messages"
Public Module EnumMdl

    Public g_Status As frmSetting
    Public g_hStatus As IntPtr
    Public g_main As frmClock
    Public g_Record As mdiRecordsList
    ''' <summary>
    ''' Filled with the local computer name the first time the module is used, so it names this
    ''' machine until some code assigns another server.
    ''' </summary>
    Public g_sServer As String = My.Computer.Name

    ''' <summary>
    ''' Any exception from the log call or the message box is caught and dropped. If g_main is
    ''' unset, neither the log entry nor the box appears, and the caller sees no error.
    ''' </summary>
    Public Sub ShowError(ByVal sMsg As String, ByVal sSource As String, ByVal r As enmLogState)
        Try
            g_main.p_LogMgr.Addlog(sMsg & "Accoured in " & sSource, r)
            MsgBox(sMsg & "accoured in " & sSource, MsgBoxStyle.OkOnly)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only English_US picks the English text; every other value, including None, shows the Persian
    ''' text. There is no Try here, so an unset g_main or Setting throws to the caller.
    ''' </summary>
    Public Sub ShowAccessDenied(Optional ByVal sFari As String = "شما به اين قسمت دسترسي نداريد", Optional ByVal sGre As String = "Access denied!")
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            MsgBox(sGre, MsgBoxStyle.Exclamation)
        Else
            MsgBox(sFari, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Enum TArchiveState
        Success
        Repeated
        [Error]
    End Enum
#Region "Enume Demo"

    Enum enmRecordListTabs
        AllRecords
        CallCenter
        RecordsSearchResult
        CallCentersSearchResult
        Fax
        CartablesRecords
        CartablesCallCenter
        OnlyRecordListSearch
        Unknown
    End Enum

    Enum enmAutoRunState
        Normal = 1
        None
        Hide
    End Enum

    ''' <summary>
    ''' Starts at 1, giving None=1, Mediume=2 and high=3, so a zero value matches no member.
    ''' </summary>
    Enum enmLogState
        None = 1
        Mediume
        high
    End Enum

    ''' <summary>
    ''' SqlServer=0 and TvsServer=1 take implicit values, while Both=5 and None=7 are fixed. Code
    ''' that compares stored numbers must use these exact values.
    ''' </summary>
    Enum enmConnectTarget
        SqlServer
        TvsServer
        Both = 5
        None = 7
    End Enum

    Enum enmCallInfoActionType
        Play
        SendTo
        Cartable
        Archive
        ViewFax
        FindDirectory
        GetProperties
        Lock
        UnLock
        Delete
    End Enum
    Enum enmSettingTableType
        SecurityCartable = 1
        OfflineRecordServer
        CallcenterMsgFormat
        CallcenterMsgFilter
        OfflineChannel
        OfflineServiceScheduler_Archive
        OfflineServiceScheduler_Offline
    End Enum
    Enum enmServiceTargetStatus
        Start
        [Stop]
        Restart
    End Enum
    ''' <summary>
    ''' Each member is a distinct power of two, so modes can be combined with Or and tested with
    ''' And. For example, VOX Or Ring gives 24, and 24 And VOX gives 8.
    ''' </summary>
    Enum enmSaveMode
        ManualSave = 1
        Scheduling = 2
        Signalling = 4
        VOX = 8
        Ring = 16
        CID = 32
        UNKNOWN = 128
    End Enum

    Enum enmUserState
        Autothenticated
        LogIn
        LogOut
    End Enum
    Enum enmSecurityInfo
        Exist
        NotExist
    End Enum
    Enum enmStatusIcon
        HelperConnected
        HelperDisConnected
        CardAttach
        CardDetach
        CardDetach2
        OffHook
        OnlinePlay
        Warnning
        Ok
        [Stop]
        OnHook
        Vox
        [Error]
        Info
    End Enum

    Enum enmConnectionState
        DisConnect
        Connecting
        Connect
        Finding
        UnKnown
    End Enum

    Enum enmLanguage
        Farsi_Iran
        English_US
        None = 10
    End Enum

    Enum enmTargetServerType
        Local
        Remote
        Unknown

    End Enum

    Enum enmConnectionType
        MC
        IMS
        Poll
        TCM
        CP
        Row
        Security
    End Enum

    Enum enmDBlClickAction
        Professional
        Simple
    End Enum

    Enum enmSearchResult
        [Success]
        [Error]
        NormalLongTime
        AllFieldsLongTime
        NormalNoResult
        AllFieldsNoResult
    End Enum

    Enum enmCidType
        DTMF = 1
        FSK
        Signalling
    End Enum

    Enum endTableType
        AllCall
        MissedCall
        DialledCall
        AnswredCall
        IncludeCompanyPerson
        Top30
        Seacrh
    End Enum

    Enum enmSearchType
        Normal
        AllField
        CheckAllField
    End Enum

    Enum enmFileInfo
        DoeseNotExist
        AccessDenied
        NoProblem
        NotShare
    End Enum

    ''' <summary>
    ''' Members count from 0 in order, so Used=0, Cid=7 and Lock=28. Inserting or moving a member
    ''' shifts the value of every member after it.
    ''' </summary>
    Enum enmDgvAllRecords

        Used
        Row
        PhoneBookName
        Server
        CardId
        ChannelId
        ChannelName
        Cid
        CallerIdType
        CallType
        CallNumber
        Duration
        Subscriber
        RingCount
        StartSaveType
        EndSaveType
        SWCall
        SWCid
        PBXCall
        PBXCid
        GregorianStartSaveDate
        PersianStartSaveDate
        SaveTime
        Path
        WeekDay
        Comment
        MDC
        IsMark
        Lock
    End Enum
    Enum enmSQlConnectionSecurityType
        WindowsAuthentication
        SqlServerAuthentication
    End Enum
    Enum enmTryConnectStartus
        CanNotConnected
        ConnectToLocal
        ConnectTrusted
        TryToConnectByUidPass
        ConnectByUidPass
        DoeseNotExist
        RunSuccessfully
    End Enum

#End Region
End Module
#End Region
