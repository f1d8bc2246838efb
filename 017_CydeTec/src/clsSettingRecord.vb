' Holds the program's settings as public fields and copies them to and from an XML file.
' DefaultSetting fills the fields with built-in values. GetSetting loads an XML document from a
' stream and copies each child element of the root into its field. SaveSetting builds a document
' of the same shape from the fields and rewrites the config file under the startup folder. In both
' directions a field is tied to its element only by its position in SettingRecName, so the save
' and the load must use the same index for a field. The shared fxs stream is used whenever no
' stream is passed in, and a save leaves it closed.
Option Compare Text
Imports System.Xml
Imports System.Xml.XPath
Imports CydeTec.EnumMdl
Imports System.IO
Public Class clsSettingRecord
    ''' <summary>
    ''' Holds the same text as the initial value of DefaultColumns. Because it is a Const, it keeps
    ''' that value even if code changes the Shared DefaultColumns field.
    ''' </summary>
    Public Const NormalCols As String = "1010001100110000000001101001111111111111111"
    ''' <summary>
    ''' Shared, so one assignment changes it for every instance. DefaultSetting copies it into
    ''' strShowingColumn, and strShowingColumn is the value that gets saved and loaded.
    ''' </summary>
    Public Shared DefaultColumns As String = "1010001100110000000001101001111111111111111"
    Public icontypeShowIcon As enmIconType

    Public iOpacity As Integer
    Public SqlServerName As String
    Public icommport As Integer
    Public iLongtimeCall As Integer
    Public bAutocheckserver As Boolean
    Public LogStateLogRank As enmLogState
    Public bCGFPBX As Boolean
    Public bATClient As Boolean
    ''' <summary>
    ''' SaveSetting writes this under SettingRecName(28), and GetSetting has no read for that index.
    ''' After a load it therefore keeps its current value, which is True unless other code has set
    ''' it.
    ''' </summary>
    Public bATRecordServer As Boolean = True
    ''' <summary>
    ''' Written under SettingRecName(29) and, like bATRecordServer, never assigned by GetSetting or
    ''' DefaultSetting.
    ''' </summary>
    Public bATArchiveServer As Boolean = True
    Public TAutoRun As enmAutoRunState
    Public bTopmostIconWindow As Boolean
    Public iIconWindowHeight As Integer
    Public iIconWindowWidth As Integer
    Public bShowtooltip As Boolean
    Public bFullTransparentBKG As Boolean
    Public iLanguage As EnumMdl.enmLanguage
    ''' <summary>
    ''' Saved and loaded as plain element text with no parsing. DefaultSetting sets it from
    ''' DefaultColumns.
    ''' </summary>
    Public strShowingColumn As String
    Public bPrintDefalutcolumn As Boolean
    Public bSecureMax As Boolean
    Public bSecureOnline As Boolean
    Public bSecureOffline As Boolean
    Public bSecureRecordList As Boolean
    Public bSecureIconWindows As Boolean
    Public bAutoLogOut As Boolean
    Public iLogoutTime As Integer
    Public iWaitTime As Integer
    Public bEnalbePoll As Boolean
    Public bEnableIconWindows As Boolean
    Public iAlaramHour As Integer
    ''' <summary>
    ''' This field has three different starting values. A new instance starts at 124, DefaultSetting
    ''' sets 130, and GetSetting falls back to 100 when the CCShift element is missing or is not an
    ''' integer.
    ''' </summary>
    Public iCallCenterShift As Integer = 124
    Public dblClickAction As enmDBlClickAction
    Public bDecodeFSK As Boolean
    Public bTCPSQL As Boolean
    Public iTCPPort As Integer
    Public strLastLoginUser As String
    Public bShowInActiveCard As Boolean
    Public strCallInfoTable As String
    Public strCallCenterTable As String
    ''' <summary>
    ''' Read back with CULng. A negative or too-large value throws, and GetSetting catches that and
    ''' stores 0.
    ''' </summary>
    Public nLastCountArchive As ULong
    Public bRemoveRepeatedPhune As Boolean

    Public sArchiveServer As String = ""
    Public sConnectionString As String = ""
    ''' <summary>
    ''' The value 30 is used in all three places: this initializer, DefaultSetting and the
    ''' GetSetting fallback.
    ''' </summary>
    Public iConnectionTimeOut As Integer = 30
    Public iExecutiontimeout As Integer = 0
    Public iPacketsize As Integer = 4096
    ''' <summary>
    ''' Saved to the file as the element text with no transformation, and read back the same way.
    ''' </summary>
    Public FTPUN As String = ""
    ''' <summary>
    ''' Stored in the config file as plain element text, exactly as it is held here.
    ''' </summary>
    Public FTPPWD As String = ""
    Public SearchQuery As String = ""
    Public bAnonymously As Boolean = False

    ''' <summary>
    ''' Public field with no property around it. Callers read and write it directly.
    ''' </summary>
    Public m_bShowMediaPlayer As Boolean = True
    Private m_bShowSearch As Boolean = True

    ''' <summary>
    ''' Wraps m_bShowSearch. DefaultSetting and GetSetting assign the field directly, so neither of
    ''' them goes through this setter.
    ''' </summary>
    Public Property ShowSearch As Boolean
        Get
            Return m_bShowSearch
        End Get
        Set(ByVal value As Boolean)
            m_bShowSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Zero is both the initializer and the GetSetting fallback for the MaxFixedWin element.
    ''' </summary>
    Public m_nMaxWinCount As Integer = 0
    Public bShowArchivedRecord As Boolean = True
    Public bShowFaxRecord As Boolean = True
    Public bIconwindShowAddress As Boolean = True
    Public bIconwindShowNote As Boolean = True
    Public m_bShowRecorderStatus As Boolean = True
    Public m_iVolume As Integer = 0
    ''' <summary>
    ''' Holds boxed Integer column widths in grid column order, as rebuilt by GetSetting. It is
    ''' Nothing after DefaultSetting or when the Widths element cannot be parsed.
    ''' </summary>
    Public m_nDgvWidth() As Object
    Public m_sCartableIds As String = ""
    ''' <summary>
    ''' Each entry's position is the index that SaveSetting and GetSetting use for one field.
    ''' Inserting or reordering a name shifts every later index and breaks the mapping in both
    ''' methods, so new names belong at the end.
    ''' </summary>
    Dim SettingRecName As New ArrayList
    ''' <summary>
    ''' Fills SettingRecName with 62 element names, indices 0 through 61. Every instance must run
    ''' this before GetSetting or SaveSetting, because both look up names by index.
    ''' </summary>
    Public Sub New()
        SettingRecName.Add("AutoRun")
        SettingRecName.Add("ATClient")
        SettingRecName.Add("CGFPBX")
        SettingRecName.Add("commport")
        SettingRecName.Add("contypeShowIcon")
        SettingRecName.Add("LongtimeCall")
        SettingRecName.Add("Opacity")
        SettingRecName.Add("LogRank")
        SettingRecName.Add("ServerNames")
        SettingRecName.Add("TopMostIconWindow")
        SettingRecName.Add("IconWindowHeight")
        SettingRecName.Add("IconWindowWidth")
        SettingRecName.Add("ShowTooltip")
        SettingRecName.Add("FullTransparent")
        SettingRecName.Add("Language")
        SettingRecName.Add("strShowingColumn")
        SettingRecName.Add("bPrintDefalutcolumn")
        SettingRecName.Add("SecureMax")
        SettingRecName.Add("SecureOnline")
        SettingRecName.Add("SecureOffline")
        SettingRecName.Add("SecureRecordList")
        SettingRecName.Add("SecureIconWindows")
        SettingRecName.Add("AutoLogOut")
        SettingRecName.Add("LogoutTime")
        SettingRecName.Add("WaitTime")
        SettingRecName.Add("EnablealarmNewRecord")
        SettingRecName.Add("EnalIconWindows")
        SettingRecName.Add("SqlServerName")
        SettingRecName.Add("ATRecordServer")
        SettingRecName.Add("ATArchiveServer")
        SettingRecName.Add("AlarmTime")
        SettingRecName.Add("CCShift")
        SettingRecName.Add("DBLClickAction")
        SettingRecName.Add("DECODEFSK")
        SettingRecName.Add("UserSQLTCP")
        SettingRecName.Add("SQLTcpPort")
        SettingRecName.Add("UserName")
        SettingRecName.Add("ShowInActiveCard")
        SettingRecName.Add("OfflineCallInfo")
        SettingRecName.Add("ConnectionString")
        SettingRecName.Add("ConnectionTimeOut")
        SettingRecName.Add("ExecitionTimeOut")
        SettingRecName.Add("PacketSize")
        SettingRecName.Add("ShowMediaPlayer")
        SettingRecName.Add("ShowSearch")
        SettingRecName.Add("ShowRecorderStatus")
        SettingRecName.Add("Volume")
        SettingRecName.Add("Widths")
        SettingRecName.Add("Cartables")
        SettingRecName.Add("FTPUN")
        SettingRecName.Add("FTPPWD")
        SettingRecName.Add("FTPANONYMOUS")
        SettingRecName.Add("MaxFixedWin")
        SettingRecName.Add("ShowCartabledRecord")
        SettingRecName.Add("ShowArchivedRecord")
        SettingRecName.Add("ShowFaxedRecord")
        SettingRecName.Add("RemoveRepeatedphone")
        SettingRecName.Add("SearchQuery")
        SettingRecName.Add("ShowIconWinAddress")
        SettingRecName.Add("ShowIconWinNote")
        SettingRecName.Add("CallCenterTable")
        ' Index 61, the highest one either method reads or writes.
        SettingRecName.Add("LastCountArchived")

    End Sub
    Public sDBName As String = "NorvivexCo"
    ''' <summary>
    ''' Shared by all instances. GetSetting and SaveSetting both replace it when a stream is passed
    ''' in, and SaveSetting replaces it again with the file it creates. The most recent stream
    ''' therefore serves every later call that passes none.
    ''' </summary>
    Public Shared fxs As FileStream
    ''' <summary>
    ''' Resets most settings to built-in values and always returns True. Fields it does not assign
    ''' keep their current values, for example bShowFaxRecord, m_nMaxWinCount, nLastCountArchive and
    ''' bPrintDefalutcolumn.
    ''' </summary>
    Public Function DefaultSetting() As Boolean
        bAutocheckserver = True
        TAutoRun = enmAutoRunState.None
        bATClient = True
        bCGFPBX = False
        icommport = 1
        LogStateLogRank = enmLogState.Mediume
        iLongtimeCall = 3
        iOpacity = 50
        icontypeShowIcon = enmIconType.All
        iIconWindowHeight = 145
        iIconWindowWidth = 234
        bTopmostIconWindow = True
        bShowtooltip = True
        bFullTransparentBKG = False
        iLanguage = enmLanguage.Farsi_Iran
        strShowingColumn = DefaultColumns
        bSecureMax = True
        bSecureIconWindows = False
        bAutoLogOut = False
        bSecureOffline = False
        bSecureOnline = True
        bSecureRecordList = False
        iLogoutTime = 5
        iWaitTime = 25
        bEnalbePoll = True
        bEnableIconWindows = True
        SqlServerName = UCase(My.Computer.Name)
        iAlaramHour = 18
        iCallCenterShift = 130
        dblClickAction = enmDBlClickAction.Simple
        bDecodeFSK = True
        bTCPSQL = False
        iTCPPort = 1433
        strLastLoginUser = "ADMIN"
        bShowInActiveCard = False
        strCallInfoTable = "OfflineCallInfo"
        strCallCenterTable = "CallCenterMessage"
        ' Uses the SqlServerName set a few lines above, so the connection string always points at
        ' this machine's upper-cased name.
        sConnectionString = GetDefaultConnectionString()
        iConnectionTimeOut = 30
        iExecutiontimeout = 0
        m_bShowMediaPlayer = True
        m_bShowRecorderStatus = True
        m_bShowSearch = True
        iPacketsize = 4096
        m_iVolume = 0
        ' Clearing this leaves the grid without stored widths until a later GetSetting succeeds in
        ' parsing the Widths element.
        m_nDgvWidth = Nothing
        m_sCartableIds = ""
        FTPUN = ""
        FTPPWD = ""
        bAnonymously = False
        bShowArchivedRecord = True
        bRemoveRepeatedPhune = False
        bIconwindShowAddress = False
        bIconwindShowNote = False
        SearchQuery = ""
        Return True
    End Function
    Public Function GetDefaultConnectionString() As String
        ' The catalog name is a literal here, so changing sDBName does not change this string.
        ' Example: server name "PC1" gives "Data Source=PC1;Initial Catalog=NorvivexCo; Integrated
        ' Security=True".
        Return "Data Source=" & SqlServerName & ";Initial Catalog=NorvivexCo; Integrated Security=True"
    End Function
    ''' <summary>
    ''' Loads the settings document and copies it into the fields. It returns False when the root
    ''' name does not match the version label or when one of the first 24 fields fails, and True
    ''' otherwise. A stream that is passed in is cast to FileStream and kept in fxs for later calls.
    ''' With no stream, the method reads whatever fxs currently holds, so a stream that an earlier
    ''' SaveSetting has closed cannot be loaded again.
    ''' </summary>
    Public Function GetSetting(Optional ByRef f As Stream = Nothing) As Boolean
        ''''''''''''''''''البته مخفي نيست كه دليل استفاده از دستورات زير بدليل بروز خطا هاي خاص سيستمي مي باشد
        Dim xmldoc As New XmlDocument
        ' When the argument is not a FileStream, this cast throws before the Try and the exception
        ' reaches the caller.
        If f IsNot Nothing Then
            fxs = CType(f, FileStream)
        End If
        ' Load sits outside the Try, so a missing stream, a closed stream or malformed XML throws
        ' to the caller instead of returning False. It reads from the stream's current position.
        xmldoc.Load(fxs)
        Try

            ' The root element name carries the version label with hyphens removed, for example
            ' label "3-1-2" gives "NorvivexContactManagerV312". A file saved under another label
            ' is rejected before any field changes. Option Compare Text makes this comparison
            ' ignore case.
            If xmldoc.FirstChild.Name <> "NorvivexContactManagerV" & g_main.AboutForm.LabelVersion.Text.Replace("-", "") Then
                ' Returning here leaves every field as it was, because no assignment has run yet.
                Return False
            End If
            Dim strsensor As String = ""

            ' Indices 0 through 23 have no Try of their own. If an element is missing, Item
            ' returns Nothing and InnerXml throws; if a value will not parse, Parse throws. Either
            ' way control goes to the outer Catch. Fields already assigned above the failing one
            ' keep their new values, and the rest keep their old ones.
            bAutocheckserver = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(0)).InnerText)
            ' The parsed integer goes straight into the enum field with no range check. Any
            ' integer is accepted, including values that are not defined members.
            TAutoRun = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(1)).InnerXml)
            bCGFPBX = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(2)).InnerXml)
            icommport = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(3)).InnerXml)
            icontypeShowIcon = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(4)).InnerXml)
            iLongtimeCall = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(5)).InnerXml)
            iOpacity = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(6)).InnerXml)
            LogStateLogRank = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(7)).InnerXml)
            ' Index 8 is read into a local here. SaveSetting always writes that element empty.
            strsensor = xmldoc.FirstChild.Item(SettingRecName.Item(8)).InnerXml
            bTopmostIconWindow = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(9)).InnerXml)
            iIconWindowHeight = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(10)).InnerXml)
            iIconWindowWidth = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(11)).InnerXml)
            bShowtooltip = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(12)).InnerXml)
            bFullTransparentBKG = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(13)).InnerXml)
            ' Like the other enum fields, the language is stored as its integer value and
            ' converted back without validation.
            iLanguage = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(14)).InnerXml)
            ' Taken as raw element content. An empty element gives an empty string, not
            ' DefaultColumns.
            strShowingColumn = xmldoc.FirstChild.Item(SettingRecName.Item(15)).InnerXml.ToString
            bPrintDefalutcolumn = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(16)).InnerXml)
            bSecureMax = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(17)).InnerXml)
            bSecureOnline = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(18)).InnerXml)
            bSecureOffline = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(19)).InnerXml)
            bSecureRecordList = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(20)).InnerXml)
            bSecureIconWindows = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(21)).InnerXml)
            bAutoLogOut = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(22)).InnerXml)
            iLogoutTime = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(23)).InnerXml)

            ' From index 24 on, each field has its own Try. A missing or malformed element logs a
            ' message, sets that field's fallback and lets the load go on. The method can
            ' therefore still return True when these fields fall back.
            Try
                iWaitTime = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(24)).InnerXml)
            Catch ex As Exception
                iWaitTime = 25
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bEnalbePoll = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(25)).InnerXml)
            Catch ex As Exception
                bEnalbePoll = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bEnableIconWindows = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(26)).InnerXml)
            Catch ex As Exception
                bEnableIconWindows = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try

            Try
                ' An element that is present but empty gives an empty server name, not the
                ' fallback. Only a missing element throws and reaches the Catch.
                SqlServerName = xmldoc.FirstChild.Item(SettingRecName.Item(27)).InnerXml
            Catch ex As Exception
                ' The fallback does not upper-case the name, while DefaultSetting does. With
                ' Option Compare Text, comparisons in this file ignore that difference.
                SqlServerName = My.Computer.Name
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try

            ' Index 30 comes straight after 27; indices 28 and 29 are only written.
            Try
                iAlaramHour = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(30)).InnerXml)
            Catch ex As Exception
                ' There is no fallback assignment here. On failure iAlaramHour keeps whatever
                ' value it held before the call.
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try

            Try
                iCallCenterShift = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(31)).InnerXml)
            Catch ex As Exception
                iCallCenterShift = 100
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' The double-click action is stored as an integer and assigned to the enum without
                ' range checking. The fallback is Simple, the same as DefaultSetting.
                dblClickAction = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(32)).InnerXml)
            Catch ex As Exception
                dblClickAction = enmDBlClickAction.Simple
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bDecodeFSK = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(33)).InnerXml)
            Catch ex As Exception
                bDecodeFSK = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bTCPSQL = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(34)).InnerXml)
            Catch ex As Exception
                bTCPSQL = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                iTCPPort = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(35)).InnerXml)
            Catch ex As Exception
                iTCPPort = 1433
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                strLastLoginUser = xmldoc.FirstChild.Item(SettingRecName.Item(36)).InnerXml
            Catch ex As Exception
                strLastLoginUser = "ADMIN"
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bShowInActiveCard = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(37)).InnerXml)
            Catch ex As Exception
                bShowInActiveCard = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                strCallInfoTable = xmldoc.FirstChild.Item(SettingRecName.Item(38)).InnerXml
            Catch ex As Exception
                strCallInfoTable = "OfflineCallInfo"
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' An empty element is kept as an empty string. The method does not rebuild the
                ' default from GetDefaultConnectionString.
                sConnectionString = xmldoc.FirstChild.Item(SettingRecName.Item(39)).InnerXml
            Catch ex As Exception
                ' The fallback is an empty string, unlike DefaultSetting, which builds a
                ' connection string from the server name.
                sConnectionString = ""
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                iConnectionTimeOut = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(40)).InnerXml)
            Catch ex As Exception
                iConnectionTimeOut = 30
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' Zero is both the default and the fallback here.
                iExecutiontimeout = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(41)).InnerXml)
            Catch ex As Exception
                iExecutiontimeout = 0
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                iPacketsize = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(42)).InnerXml)
            Catch ex As Exception
                iPacketsize = 4096
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                m_bShowMediaPlayer = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(43)).InnerXml)
            Catch ex As Exception
                m_bShowMediaPlayer = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                m_bShowSearch = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(44)).InnerXml)
            Catch ex As Exception
                m_bShowSearch = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                m_bShowRecorderStatus = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(45)).InnerXml)
            Catch ex As Exception
                m_bShowRecorderStatus = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                m_iVolume = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(46)).InnerXml)
            Catch ex As Exception
                m_iVolume = 0
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' SaveSetting writes widths joined by "~". For example, "100~80~120" splits into
                ' three parts, and CInt turns them into a three-item Object array {100, 80, 120}.
                Dim sWidths As String = xmldoc.FirstChild.Item(SettingRecName.Item(47)).InnerXml
                ' An empty element splits into one empty string. CInt then throws on it, so
                ' m_nDgvWidth ends up Nothing through the Catch.
                Dim arrWidths() As String = sWidths.Split("~"c)
                Dim alWidths As New ArrayList
                For i As Integer = 0 To arrWidths.Length - 1
                    alWidths.Add(CInt(arrWidths(i)))
                Next
                ' ToArray gives Object(), which matches the declared type of m_nDgvWidth. Each
                ' item is a boxed Integer.
                m_nDgvWidth = alWidths.ToArray()
            Catch ex As Exception
                m_nDgvWidth = Nothing
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                m_sCartableIds = xmldoc.FirstChild.Item(SettingRecName.Item(48)).InnerXml
            Catch ex As Exception
                m_sCartableIds = ""
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                FTPUN = xmldoc.FirstChild.Item(SettingRecName.Item(49)).InnerXml
            Catch ex As Exception
                FTPUN = ""
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                FTPPWD = xmldoc.FirstChild.Item(SettingRecName.Item(50)).InnerXml
            Catch ex As Exception
                FTPPWD = ""
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bAnonymously = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(51)).InnerXml)
            Catch ex As Exception
                bAnonymously = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' Index 53 is skipped on load. SaveSetting writes a literal True there.
                m_nMaxWinCount = Integer.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(52)).InnerXml)
            Catch ex As Exception
                m_nMaxWinCount = 0
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' Indices 54 and 55 follow 52 directly, because 53 is not read.
                bShowArchivedRecord = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(54)).InnerXml)
            Catch ex As Exception
                bShowArchivedRecord = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bShowFaxRecord = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(55)).InnerXml)
            Catch ex As Exception
                bShowFaxRecord = True
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bRemoveRepeatedPhune = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(56)).InnerXml)
            Catch ex As Exception
                bRemoveRepeatedPhune = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' The query text is taken as it appears in the element's markup.
                SearchQuery = xmldoc.FirstChild.Item(SettingRecName.Item(57)).InnerXml
            Catch ex As Exception
                SearchQuery = ""
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bIconwindShowAddress = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(58)).InnerXml)
            Catch ex As Exception
                bIconwindShowAddress = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                bIconwindShowNote = Boolean.Parse(xmldoc.FirstChild.Item(SettingRecName.Item(59)).InnerXml)
            Catch ex As Exception
                bIconwindShowNote = False
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                strCallCenterTable = xmldoc.FirstChild.Item(SettingRecName.Item(60)).InnerXml
            Catch ex As Exception
                strCallCenterTable = "CallCenterMessage"
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try
            Try
                ' CULng rejects negative numbers and anything above ULong.MaxValue; both cases end
                ' up at 0 through the Catch.
                nLastCountArchive = CULng(xmldoc.FirstChild.Item(SettingRecName.Item(61)).InnerXml)
            Catch ex As Exception
                nLastCountArchive = 0
                g_main.p_LogMgr.Addlog(ex.Message + " in get new Setting", enmLogState.Mediume)
            End Try

            ' Reached only when the version matches and the first 24 fields all parsed; per-field
            ' fallbacks after index 23 do not change this result.
            Return True
        Catch ex As Exception
            ' Assigning the function name sets the return value to False. The message box then
            ' blocks until the user dismisses it, and the error is logged after that.
            GetSetting = False
            ' Err.Description reflects the exception caught by this Catch, so the same text goes
            ' to the message box and to the log.
            MsgBox("An Error Acoured in Get Settings : " & Err.Description)
            g_main.p_LogMgr.Addlog("An Error Acoured in Get Settings : " & ex.Message, enmLogState.Mediume)
        End Try
    End Function
    ''' <summary>
    ''' Builds a document with a root named from the version label and one child per field, in index
    ''' order 0 through 61. It then closes fxs, deletes the config file, recreates it and writes the
    ''' document. It returns False only if the close, create or write step throws, and True
    ''' otherwise.
    ''' </summary>
    Public Function SaveSetting(Optional ByRef f As FileStream = Nothing, Optional ByVal create As Boolean = True) As Boolean

        ' A passed stream becomes the shared fxs. It is closed and replaced further down, so the
        ' caller's stream is closed by the time this method returns.
        If f IsNot Nothing Then
            fxs = f
        End If
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        ' The root name uses the same formula that GetSetting checks, so a file saved here passes
        ' that check as long as the version label is unchanged.
        node = xmldoc.CreateNode(XmlNodeType.Element, "NorvivexContactManagerV" & g_main.AboutForm.LabelVersion.Text.Replace("-", ""), "")
        xmldoc.AppendChild(node)

        Dim root As XmlNode
        ' Each element gets a single text child. CreateNode ignores the name argument for a Text
        ' node, so only the Element call sets the tag.
        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(0), "")
        ' The text node's Value becomes the element's content. GetSetting reads that content back
        ' with InnerText or InnerXml.
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(0), "")
        ' Boolean.ToString gives "True" or "False", which Boolean.Parse accepts on load.
        node.Value = bAutocheckserver.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(1), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(1), "")
        ' Enum fields are written as their integer value. The Integer is converted to String
        ' implicitly when assigned to Value, and GetSetting reads it back with Integer.Parse.
        node.Value = CInt(TAutoRun)
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(2), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(2), "")
        node.Value = bCGFPBX.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(3), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(3), "")
        node.Value = icommport.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(4), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(4), "")
        node.Value = CInt(icontypeShowIcon)
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(5), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(5), "")
        node.Value = iLongtimeCall.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(6), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(6), "")
        node.Value = iOpacity.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(7), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(7), "")
        node.Value = CInt(LogStateLogRank)
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(8), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(8), "")
        Dim strSRecordingMachine As String = ""
        ' Element 8 is always written empty.
        node.Value = strSRecordingMachine
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(9), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(9), "")
        node.Value = bTopmostIconWindow.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(10), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(10), "")
        node.Value = iIconWindowHeight.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(11), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(11), "")
        node.Value = iIconWindowWidth.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(12), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(12), "")
        node.Value = bShowtooltip.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(13), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(13), "")
        node.Value = bFullTransparentBKG.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(14), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(14), "")
        node.Value = CInt(iLanguage)
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(15), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(15), "")
        node.Value = strShowingColumn
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(16), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(16), "")
        node.Value = bPrintDefalutcolumn.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(17), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(17), "")
        node.Value = bSecureMax.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(18), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(18), "")
        node.Value = bSecureOnline.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(19), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(19), "")
        node.Value = bSecureOffline.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(20), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(20), "")
        node.Value = bSecureRecordList.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(21), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(21), "")
        node.Value = bSecureIconWindows.ToString
        root.AppendChild(node)
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(22), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(22), "")
        node.Value = bAutoLogOut.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(23), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(23), "")
        node.Value = iLogoutTime.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(24), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(24), "")
        node.Value = iWaitTime.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(25), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(25), "")
        node.Value = bEnalbePoll.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(26), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(26), "")
        node.Value = bEnableIconWindows.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(27), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(27), "")
        node.Value = SqlServerName
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(28), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(28), "")
        ' Index 28 is written but never read back by GetSetting.
        node.Value = bATRecordServer.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(29), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(29), "")
        ' Index 29, like 28, is saved but has no matching read.
        node.Value = bATArchiveServer.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(30), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(30), "")
        ' Writes the alarm hour as a decimal string. GetSetting keeps the old value if this
        ' element cannot be parsed.
        node.Value = iAlaramHour.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(31), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(31), "")
        node.Value = iCallCenterShift.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(32), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(32), "")
        node.Value = CInt(dblClickAction)
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(33), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(33), "")
        node.Value = bDecodeFSK.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(34), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(34), "")
        node.Value = bTCPSQL.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(35), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(35), "")
        node.Value = iTCPPort.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(36), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(36), "")
        ' A Nothing value here gives the element no text. This field has no Nothing check of its
        ' own, unlike indices 38, 39 and 60.
        node.Value = strLastLoginUser
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(37), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(37), "")
        node.Value = bShowInActiveCard.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(38), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(38), "")
        ' A Nothing table name is written as the same default that GetSetting falls back to, so
        ' the element is never empty for that reason.
        If strCallInfoTable Is Nothing Then
            node.Value = "OfflineCallInfo"
        Else
            node.Value = strCallInfoTable.ToString
        End If
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(39), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(39), "")
        ' A Nothing connection string is written as an empty string, which GetSetting loads back
        ' unchanged.
        If sConnectionString Is Nothing Then
            node.Value = ""
        Else
            node.Value = sConnectionString
        End If
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(40), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(40), "")
        node.Value = iConnectionTimeOut.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(41), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(41), "")
        node.Value = iExecutiontimeout.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(42), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(42), "")
        node.Value = iPacketsize.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(43), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(43), "")
        node.Value = m_bShowMediaPlayer.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(44), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(44), "")
        node.Value = m_bShowSearch.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(45), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(45), "")
        node.Value = m_bShowRecorderStatus.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(46), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(46), "")
        node.Value = m_iVolume.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(47), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(47), "")
        ' Widths come from the live grid at save time, not from m_nDgvWidth. If the grid cannot be
        ' read, the helper returns "", and that loads back as Nothing.
        node.Value = GetColumsWidthSetting()
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(48), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(48), "")
        node.Value = m_sCartableIds
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(49), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(49), "")
        node.Value = FTPUN
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(50), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(50), "")
        node.Value = FTPPWD
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(51), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(51), "")
        node.Value = bAnonymously.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(52), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(52), "")
        node.Value = m_nMaxWinCount.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(53), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(53), "")
        ' Always writes True, whatever the current settings are.
        node.Value = True.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(54), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(54), "")
        node.Value = bShowArchivedRecord.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(55), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(55), "")
        node.Value = bShowFaxRecord.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)


        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(56), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(56), "")
        node.Value = bRemoveRepeatedPhune.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(57), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(57), "")
        ' Calls ToString on SearchQuery, so this line needs it to be non-Nothing. It starts as ""
        ' and is only ever set to a string in this class.
        node.Value = SearchQuery.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(58), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(58), "")
        node.Value = bIconwindShowAddress.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(59), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(59), "")
        node.Value = bIconwindShowNote.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(60), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(60), "")
        If strCallCenterTable Is Nothing Then
            node.Value = "CallCenterMessage"
        Else
            node.Value = strCallCenterTable.ToString
        End If
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        root = xmldoc.CreateNode(XmlNodeType.Element, Me.SettingRecName.Item(61), "")
        node = xmldoc.CreateNode(XmlNodeType.Text, Me.SettingRecName.Item(61), "")
        ' ULong.ToString gives plain decimal digits, which CULng parses on load.
        node.Value = nLastCountArchive.ToString
        root.AppendChild(node).ToString()
        xmldoc.FirstChild.AppendChild(root)

        If fxs Is Nothing OrElse Not fxs.CanWrite Then
        ElseIf create Then
            GoTo 1
        End If
1:      Try
            ' Closes whatever stream fxs holds, including one the caller passed in. Errors from
            ' Close are ignored before Dispose runs.
            If fxs IsNot Nothing Then
                Try
                    fxs.Close()


                Catch ex As Exception

                End Try

                fxs.Dispose()
            End If

            Try
                ' A failed delete is ignored. FileMode.Create below truncates an existing file
                ' anyway.
                My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\Config\CydeTecConfig.xml")

            Catch ex As Exception

            End Try
            System.Threading.Thread.Sleep(500)
            ' Create makes a new file or truncates an existing one. If the Config folder does not
            ' exist, this throws and the method logs the error and returns False. The new stream
            ' becomes the shared fxs.
            fxs = New FileStream(Application.StartupPath & "\Config\CydeTecConfig.xml", IO.FileMode.Create, FileAccess.ReadWrite)

            Dim writer As New StreamWriter(fxs)
            ' InnerXml writes no XML declaration, so on reload the root element is the document's
            ' FirstChild, which is what GetSetting depends on.
            writer.WriteLine(xmldoc.InnerXml)
            writer.Flush()
            ' Disposing the writer also closes fxs. After a save, fxs refers to a closed stream,
            ' so the next GetSetting needs a freshly opened stream passed in.
            writer.Dispose()

        Catch ex As Exception
            g_main.p_LogMgr.Addlog("An Error Acoured in Save Settings : " & ex.Message, enmLogState.Mediume)
            ' A failure after the close step leaves fxs closed or unset, and the file may already
            ' be deleted or truncated.
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Joins the current width of each grid column with "~" in column order, for example widths
    ''' 100, 80 and 120 give "100~80~120". It returns "" when the grid or any object on the path to
    ''' it cannot be reached.
    ''' </summary>
    Private Function GetColumsWidthSetting() As String
        Try
            Dim s As String = ""
            For i As Integer = 0 To g_main.m_mdi.Records.dgv.Columns.Count - 1
                ' Writes the separator only between values, so a single column gives just its
                ' width and no columns gives "".
                If s.Length > 0 Then
                    s = s + "~"
                End If
                s = s + g_main.m_mdi.Records.dgv.Columns(i).Width.ToString
            Next
            Return s
        Catch ex As Exception
            ' Any exception, such as the grid not existing yet, gives an empty string. GetSetting
            ' turns that into a Nothing width array.
            Return ""
        End Try
    End Function
End Class
