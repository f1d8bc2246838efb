' Loads one call recording's details from a SQL Server archive and shows them in a
' file-information form, together with any fax and phone-book contact linked to the call. Init
' does the work in a fixed order: it sets up the shared security and logging state, trims tabs and
' controls by the user's access rights, parses a pipe-separated query of call id, table and mode,
' resolves the archive server name, then runs one joined query and fills the form's labels through
' small formatting helpers. The shared fields hold the user, table, call id and archive server for
' the process, and GetFilePath relies on m_sArchiveServer having been set by Init. Events from the
' form are raised again as this class's own events for the host.
Imports System.Data.SqlClient
Imports PelneRex.clsMain

Public Class clsRenmeTro

    ''' <summary>
    ''' Shared, so every instance sees the values from the most recent Init; GetFilePath reads
    ''' m_sArchiveServer, and AddLog reads m_Logger.
    ''' </summary>
    Public Shared m_iUserId As Integer
    Public Shared m_sUserName As String
    Public Shared m_sTableName As String
    Public Shared m_sCallId As String
    Public Shared m_sArchiveServer As String
    Public Shared m_Sc As NorvivexSecurityManager.clsSecurityManager
    Public Shared m_Logger As PelneRex.clsMain.clsTextLogManager
    ''' <summary>
    ''' Raised when the form reports a saved comment, passing the form's call id and text through
    ''' unchanged.
    ''' </summary>
    Public Event OnSaveCommand(ByVal sCallId As String, ByVal sComment As String)
    Public Event OnContactUpdate(ByVal sCallId As String, ByVal iId As Integer, ByVal chName As String)
    ''' <summary>
    ''' WithEvents, so each new form assigned here, including one recreated by the getter, gets the
    ''' two handlers at the end of the class hooked to it.
    ''' </summary>
    Private WithEvents m_fileinfo As frmFileInfo
    Public Property FileInfoForm() As frmFileInfo
        Get
            ' Recreates the form when it has never been built or has been disposed, so callers can
            ' use FileInfoForm freely after the window was closed and disposed.
            If m_fileinfo Is Nothing OrElse m_fileinfo.IsDisposed Then
                m_fileinfo = New frmFileInfo
            End If
            Return m_fileinfo

        End Get
        Set(ByVal fileinfo As frmFileInfo)
            m_fileinfo = fileinfo

        End Set
    End Property
    ''' <summary>
    ''' Points at the phone-book user control inside the form rather than holding a copy, so it
    ''' follows the form whenever the getter replaces it.
    ''' </summary>
    Private Property ContactInfoForm() As AddPhoneBookUC
        Get
            Return FileInfoForm.AddPhoneBookUC1
        End Get
        Set(ByVal value As AddPhoneBookUC)
            FileInfoForm.AddPhoneBookUC1 = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the form for the call and then blocks until the user closes it; ActiveShow is the
    ''' non-modal alternative.
    ''' </summary>
    Public Sub Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)
        Init(sConnectionString, iUserId, sPassword, sQuery)
    
        FileInfoForm.ShowDialog()
    End Sub
    Public Sub ActiveShow()

        FileInfoForm.Show()
        ' Restores a minimised window before activating it, so the form is visibly brought to the
        ' front.
        FileInfoForm.WindowState = FormWindowState.Normal
        FileInfoForm.Activate()

    End Sub
    ''' <summary>
    ''' Returns the text after the last "n" separator, e.g. "12n5551234" gives "5551234". Text with
    ''' no separator comes back unchanged, because both indexes stay -1 and compare equal.
    ''' </summary>
    Private Function GetFSK(ByVal fskCID As String) As String
        Try
            Dim nIndexFirst As Integer = -1
            Dim nIndexSecond As Integer = -1
            ' "N" is searched only when no lowercase "n" is present, so at most one of the two
            ' indexes moves off -1.
            If (fskCID.Contains("n")) Then
                nIndexFirst = fskCID.LastIndexOf("n")
            ElseIf (fskCID.Contains("N")) Then
                nIndexSecond = fskCID.LastIndexOf("N")
            End If
            If (nIndexFirst <> nIndexSecond) Then
                nIndexFirst = Math.Max(nIndexFirst, nIndexSecond)
                Return fskCID.Substring(nIndexFirst + 1)
            End If
        Catch ex As Exception
        End Try
        Return fskCID
    End Function
    ''' <summary>
    ''' Order matters: access rights must be known before tabs are removed, and the query string
    ''' must be parsed before the table name and call id are used in SQL.
    ''' </summary>
    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)
        FileInfoForm.RefreshTabs()

        'init user

        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString

        m_iUserId = iUserId

        m_Sc = New NorvivexSecurityManager.clsSecurityManager
        ' Loads the user's rights into m_Sc.m_UserInfo; the access checks below read those flags.
        m_Sc.InitUsers(iUserId)

        m_sUserName = m_Sc.sUserName

        'init logger

    
        Try
            ' Logger setup failures are swallowed, which leaves m_Logger as Nothing; AddLog then
            ' does nothing.
            Dim oLogger As New PelneRex.clsMain
            Dim sDir As String = Application.StartupPath
            Dim sAssemblyName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
            m_Logger = oLogger.Main(sDir, sAssemblyName + ".log", Nothing, Nothing, Nothing)
        Catch ex As Exception
        End Try

        'init access
        If m_Sc.m_UserInfo.bAccessToWRecordsList = False Then
            FileInfoForm.btnCommentchange.Visible = False
            FileInfoForm.txtcComment.ReadOnly = True
        End If

        If m_Sc.m_UserInfo.bAccessToRPhoneBook = False Then
            FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbContactInfo)
        Else


        End If
        If m_Sc.m_UserInfo.bAccessToWPhoneBook = False Then
            FileInfoForm.AddPhoneBookUC1.btnEdit.Visible = False
        Else
        End If
        If m_Sc.m_UserInfo.bAccessToPRecordsList = False Then
            FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbPlayedLogs)
        Else
        End If
        ' The query has the form "CallId|Table|Mode", e.g. "123|OfflineCallInfo|ADD". A bare call
        ' id falls back to the OfflineCallInfo table.
        Dim sQueryParts As String()

        Try


            sQueryParts = sQuery.Split("|"c)
            m_sCallId = sQueryParts(0)
            If sQueryParts.Length < 2 Then
                m_sTableName = "OfflineCallInfo"


            Else
                m_sTableName = sQueryParts(1)


            End If

            If sQueryParts.Length > 2 Then
                ' Only the ADD check uppercases the mode; PLAY and CC must already be upper case
                ' to match.
                If sQueryParts(2).ToUpper.Contains("ADD") Then
                    If FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbAdvanced) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbAdvanced)
                    End If
                    If FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbFileInfo) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbFileInfo)
                    End If
                    If FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbPlayedLogs) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbPlayedLogs)

                    End If
                    ' ADD mode removes every tab except contact info and prepares a blank
                    ' new-contact entry. Loading then carries on, and the later call with the
                    ' record's PhoneBookID refills the contact fields.
                    UpdateContactInfo(DBNull.Value, GetActivePhone())
                    FileInfoForm.tcMain.SelectedTab = FileInfoForm.tbContactInfo
                ElseIf sQueryParts(2).Contains("PLAY") Then
                    FileInfoForm.tcMain.SelectedTab = FileInfoForm.tbPlayedLogs
                ElseIf sQueryParts(2).Contains("CC") Then
                    ' CC mode leaves Init here, so no archive server lookup or record query runs
                    ' and the form keeps its current field values.
                    Return
                End If

            Else

            End If
        Catch ex As Exception

        End Try

        Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection(sConnectionString)

        Try
            con.Open()
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("Select ServerName From OfflineGeneralSetting", con)
            ' ExecuteScalar gives Nothing when the table has no rows and DBNull when the column is
            ' null; both cases fall back to the Data Source of the connection string.
            Dim res As Object = cmd.ExecuteScalar()
            Dim sServerName As String = ""
            Try

                Dim SqlBuilder As New SqlConnectionStringBuilder(sConnectionString)
                sServerName = SqlBuilder.DataSource

            Catch ex As Exception

            End Try
            If IsDBNull(res) OrElse res Is Nothing Then

                res = sServerName
            End If
            m_sArchiveServer = UCase(res)
            ' Example: with Data Source "(local)" and a stored ServerName "(local)", the
            ' uppercased "(LOCAL)" is replaced by "(local)", and GetFilePath later uppercases it
            ' again and treats it as the local machine.
            If m_sArchiveServer = "(LOCAL)" Then
                m_sArchiveServer = sServerName
            End If

        Catch ex As Exception

        Finally
            Try
                ' Closed here and opened again below, so the second query starts on a fresh open
                ' of the same connection object.
                con.Close()

            Catch ex As Exception

            End Try

        End Try

        Try
            con.Open()
            ' Resolves the table name on the server and bracket-quotes it before it is joined into
            ' the query text. A name the server cannot resolve throws, which the Catch below
            ' reports in a message box.
            Dim sTable As String = GetQuotedTableName(con, m_sTableName)
            ' Path is built as DBFolderName + ArchiveFolderName + "\" + server +
            ' "\card<N>channel<M>\" + FileName + extension. The extension follows SaveType: 0 and
            ' 1 give .BIN, 5 gives .tls, 6 gives .MP3, and any other value gives .WAV.
            Dim sCommand As String = "Select i.CallId as CallId,CallType,i.CallerIDType,i.Duration,i.StartSaveMode, i.EndSaveMode,ch.ChannelNum,ca.CardNum  ,i.RingCount," & _
                                      " i.StartSaveDatePersian, i.StartSaveDataGregorian,i.StartSaveTime,i.WeekDay,i.SaveType  ,i.CallNumbers, i.CallerID,i.OfflineTone," & _
                                      " i.OfflineCid,i.Comment,i.Mdc, i.PRISubscriber,i.CallCenterSubscriber,  " & _
                                      "l.[DBFolderName] + l.[ArchiveFolderName]+ '\'+  rs.[servername]  +  '\' + 'card'  + ltrim(str(l.CardNum)) + 'channel' + ltrim(str(l.ChannelNum)) + '\' +  i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN'   WHEN 1 THEN '.BIN' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3'  ELSE '.WAV' END as Path ,  " & _
                                      "i.FaxId,i.PalsNumber,i.PhoneBookID,  ch.Name as ChannelName,rs.ServerName,i.PlayLock,i.IsProcessed,i.Refrence,i.CallCenterTone,i.CallCenterCid " & _
                                      " From " + sTable + " i" + _
                                      " inner join OfflineLocation l on i.LocationID = l.LocationID " + _
                                      "inner join offlinecard ca on ca.cardid = i.cardid " + _
                                      "inner join OfflineRecordServers rs on rs.ServerId = i.RecordServerID " + _
                                      "inner join OfflineChannel ch on ch.ChannelID = i.ChannelID " + _
                                      "Where i.CallId = @CallId"
            Dim cmd As SqlCommand = New SqlCommand(sCommand, con)
            ' The call id is passed as a parameter and never joined into the SQL text; a missing
            ' id is sent as an empty string.
            cmd.Parameters.AddWithValue("@CallId", If(m_sCallId, ""))

            Dim adp As New SqlDataAdapter

            Dim dt As New DataTable
            adp.SelectCommand = cmd
            adp.Fill(dt)

            ' The call id is matched exactly, so only the first row is read.
            If dt.Rows.Count > 0 Then

                FileInfoForm.lblservername.Text = CheckNull(dt.Rows(0)("ServerName"))
                FileInfoForm.lblCallType.Text = GetCallType(dt.Rows(0)("CallType"))
                FileInfoForm.lblCardID.Text = CheckNull(dt.Rows(0)("CardNum"))
                FileInfoForm.lblCallCenterSubscriber.Text = CheckNull(dt.Rows(0)("CallCenterSubscriber"))
                FileInfoForm.lblChannelID.Text = CheckNull(dt.Rows(0)("ChannelNum"))
                FileInfoForm.lblChannelName.Text = CheckNull(dt.Rows(0)("ChannelName"))
                FileInfoForm.lblCid.Text = CheckNull(dt.Rows(0)("CallerID"))
                FileInfoForm.lblCidType.Text = GetCidType(dt.Rows(0)("CallerIdType"))
                FileInfoForm.lblDialledNumber.Text = CheckNull(dt.Rows(0)("CallNumbers"))
                FileInfoForm.lblDuration.Text = GetFormatedDuration(dt.Rows(0)("Duration"))
                FileInfoForm.lblEndSaveMode.Text = GetSaveMode(dt.Rows(0)("EndSaveMode"))
                FileInfoForm.lblGSaveDate.Text = GetformatedDate(dt.Rows(0)("StartSaveDataGregorian"))
                FileInfoForm.lblIsProcessed.Text = CheckNull(dt.Rows(0)("IsProcessed"))
                FileInfoForm.lblPBXCall.Text = CheckNull(dt.Rows(0)("CallCenterTone"))
                FileInfoForm.lblPBXCid.Text = CheckNull(dt.Rows(0)("CallCenterCid"))
                FileInfoForm.lblPSaveDate.Text = GetformatedDate(dt.Rows(0)("StartSaveDatePersian"))
                FileInfoForm.lblPulseNumber.Text = CheckNull(dt.Rows(0)("PalsNumber"))
                FileInfoForm.lblRefrence.Text = CheckNull(dt.Rows(0)("Refrence"))
                FileInfoForm.lblRingCount.Text = CheckNull(dt.Rows(0)("RingCount"))
                FileInfoForm.lblSavePath.Text = dt.Rows(0)("Path").ToString()
                Try
                    ' When the stored path is missing, the server and card/channel folders are
                    ' dropped, e.g. "D:\A\B\srv\card1channel2\f.wav" (six parts) keeps parts 0 to
                    ' 2 and becomes "D:\A\B\f.wav". The label changes only if that file exists.
                    If Not (My.Computer.FileSystem.FileExists(FileInfoForm.lblSavePath.Text)) Then
                        Dim sArr() As String = (FileInfoForm.lblSavePath.Text).Split("\"c)
                        Dim sNewPath As String = ""
                        For i As Integer = 0 To sArr.Length - 4
                            sNewPath += sArr(i) + "\"
                        Next
                        sNewPath += System.IO.Path.GetFileName(FileInfoForm.lblSavePath.Text)
                        If My.Computer.FileSystem.FileExists(sNewPath) Then
                            FileInfoForm.lblSavePath.Text = sNewPath
                        End If
                    End If
                Catch ex As Exception
                End Try
                FileInfoForm.lblStartSavemode.Text = GetSaveMode(dt.Rows(0)("StartSaveMode"))
                FileInfoForm.lblSubscriber.Text = CheckNull(dt.Rows(0)("PRISubscriber"))
                FileInfoForm.lblSWCall.Text = CheckNull(dt.Rows(0)("OfflineTone"))
                FileInfoForm.lblSWCid.Text = CheckNull(dt.Rows(0)("OfflineCid"))
                FileInfoForm.lblSaveTime.Text = GetFormatedTime(dt.Rows(0)("StartSaveTime"))
                FileInfoForm.txtcComment.Text = CheckNull(dt.Rows(0)("Comment"))
                ' An empty SaveType becomes "UnKnown"; non-numeric text makes Short.Parse throw,
                ' and the Catch below reports it.
                FileInfoForm.lblFileFormat.Text = GetSaveType(CheckNull(dt.Rows(0)("SaveType")))
                ' The comment button starts disabled after each load.
                FileInfoForm.btnCommentchange.Enabled = False
                ' A null FaxId hides and disables every fax control; otherwise they are shown and
                ' filled by UpdateFaxInfo.
                If IsDBNull(dt.Rows(0)("FaxId")) Then
                    FileInfoForm.lblNotFax.Visible = True
                    FileInfoForm.tblFaxPropeties.Visible = False
                    FileInfoForm.picFax.Visible = False
                    FileInfoForm.lblFaxProperties.Visible = False
                    FileInfoForm.pnlFax.Enabled = False

                Else
                    FileInfoForm.lblNotFax.Visible = False
                    FileInfoForm.tblFaxPropeties.Visible = True
                    FileInfoForm.picFax.Visible = True
                    FileInfoForm.pnlFax.Enabled = True
                    FileInfoForm.lblFaxProperties.Visible = True
                    'fax
                    UpdateFaxInfo(dt.Rows(0)("FaxId").ToString(), dt.Rows(0)("Path").ToString())

                End If
                'Update contact info
                UpdateContactInfo(dt.Rows(0)("PhoneBookID"), GetActivePhone())
                'update connected logs
                FileInfoForm.UpdatePlayedlogs(True, True, "")
            Else
                ' No matching row: a message box is shown and the labels keep whatever they held
                ' before.
                MsgBox("اطلاعات مورد نظر صحیح نیست")

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Dispose runs whether or not the query failed, so the connection is not used again
            ' after Init.
            con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' OBJECT_ID returns null for an unknown name, which makes the whole expression null, e.g.
    ''' "OfflineCallInfo" resolves to "[dbo].[OfflineCallInfo]" when it exists in schema dbo, and
    ''' otherwise an ArgumentException is thrown.
    ''' </summary>
    Private Function GetQuotedTableName(ByVal con As SqlConnection, ByVal sTable As String) As String
        Dim cmd As New SqlCommand("Select QUOTENAME(OBJECT_SCHEMA_NAME(OBJECT_ID(@Table))) + '.' + QUOTENAME(OBJECT_NAME(OBJECT_ID(@Table)))", con)
        cmd.Parameters.AddWithValue("@Table", If(sTable, ""))
        Dim res As Object = cmd.ExecuteScalar()
        If res Is Nothing OrElse IsDBNull(res) Then
            Throw New ArgumentException("Invalid object name '" + sTable + "'.")
        End If
        Return res.ToString()
    End Function

    ''' <summary>
    ''' Returns the first non-empty number in a fixed priority: caller id, dialled number, switch
    ''' CID, switch call, PBX CID, PBX call; returns "" when all are empty.
    ''' </summary>
    Private Function GetActivePhone() As String
        Try
            If FileInfoForm.lblCid.Text.Length > 0 Then
                Return FileInfoForm.lblCid.Text
            End If
            If FileInfoForm.lblDialledNumber.Text.Length > 0 Then
                Return FileInfoForm.lblDialledNumber.Text

            End If
            If FileInfoForm.lblSWCid.Text.Length > 0 Then
                Return FileInfoForm.lblSWCid.Text


            End If
            If FileInfoForm.lblSWCall.Text.Length > 0 Then
                Return FileInfoForm.lblSWCall.Text


            End If
            If FileInfoForm.lblPBXCid.Text.Length > 0 Then
                Return FileInfoForm.lblPBXCid.Text


            End If
            If FileInfoForm.lblPBXCall.Text.Length > 0 Then
                Return FileInfoForm.lblPBXCall.Text


            End If
        Catch ex As Exception

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Shared so that any code can log. Each entry is stamped with the current time and the source
    ''' name, and errors during logging are ignored.
    ''' </summary>
    Public Shared Sub AddLog(ByVal sLog As String, ByVal sSource As String)
        Try

        
        If Not m_Logger Is Nothing Then
            m_Logger.AddLog("[" + Now.ToString + "]: " + sLog + " in " + sSource + "." + vbCrLf, enmLogType.All)
        End If
        Catch ex As Exception
        End Try
    End Sub
    Private Function CheckNull(ByVal obj As Object) As String
        If obj Is Nothing OrElse IsDBNull(obj) Then
            Return ""
        Else
            Return obj.ToString
        End If
    End Function
    ''' <summary>
    ''' Any numeric value not listed maps to the 8 kHz A-law label, the same text as the first case.
    ''' </summary>
    Private Function GetSaveType(ByVal tp As String) As String
        If tp = "" Then
            Return "UnKnown"
        End If
        Select Case Short.Parse(tp)
            Case enmSaveType.Wav_Linear_8_Alaw
                Return "wave alaw 8khz"
            Case enmSaveType.Wav_Stereo_24_48
                Return "wave alaw 24bit 48khz"
            Case enmSaveType.MP3
                Return "mp3"
            Case Else
                Return "wave alaw 8khz"

        End Select
    End Function
    ''' <summary>
    ''' Values outside the enumeration give an empty string, so the label shows blank.
    ''' </summary>
    Private Function GetCallType(ByVal ct As Short) As String
        Dim sRes As String = ""

        Select Case ct
            Case enmCallType.Manual_None
                sRes = "Manual/None"
            Case enmCallType.Incoming_MissedCall
                sRes = "MissedCall"
            Case enmCallType.Incoming_SavedCall
                sRes = "Incoming"
            Case enmCallType.Outgoing
                sRes = "Outgoing"
            Case Else
                sRes = ""

        End Select


        Return sRes

    End Function
    ''' <summary>
    ''' An unrecognised value gets the same "UNKNOWN" text as the explicit UNKNOWN member.
    ''' </summary>
    Private Function GetSaveMode(ByVal i As Integer) As String
        Select Case CType(i, enmSaveMode)
            Case enmSaveMode.CID
                Return "CID"
            Case enmSaveMode.ManualSave
                Return "ManualSave"

            Case enmSaveMode.Ring
                Return "Ring"
            Case enmSaveMode.Scheduling
                Return "Scheduling"
            Case enmSaveMode.Signalling
                Return "Signalling"
            Case enmSaveMode.UNKNOWN
                Return "UNKNOWN"
            Case enmSaveMode.VOX
                Return "VOX"
            Case Else
                Return "UNKNOWN"

        End Select

    End Function
    Private Function GetCidType(ByVal i As Integer) As Object
        Select Case CType(i, enmCidType)
            Case enmCidType.DTMF
                Return "DTMF"
            Case enmCidType.FSK
                Return "FSK"
            Case enmCidType.Signalling
                Return "Signalling"
            Case Else
                Return "UNKNOWN"


        End Select
    End Function
    ''' <summary>
    ''' Splits an eight-digit yyyymmdd value, e.g. 14021005 becomes "1402/10/05". Values too short
    ''' for the second insert throw and come back as plain digits.
    ''' </summary>
    Private Function GetformatedDate(ByVal iDate As Integer) As Object
        Dim sDate As String
        Try
            sDate = iDate.ToString
            sDate = sDate.Insert(4, "/")
            sDate = sDate.Insert(7, "/")

            Return sDate

        Catch ex As Exception
            Return iDate.ToString

        End Try
    End Function
    ''' <summary>
    ''' Pads one leading zero for five-digit times, e.g. 93005 becomes "093005" and then "09:30:05".
    ''' A string too short for the inserts throws and comes back unformatted.
    ''' </summary>
    Private Function GetFormatedTime(ByVal iTime As Integer) As Object
        Dim sTime As String
        Try
            sTime = iTime.ToString
            If sTime.Length < 6 Then
                sTime = "0" + sTime

            End If
            sTime = sTime.Insert(2, ":")
            sTime = sTime.Insert(5, ":")
            Return sTime

        Catch ex As Exception
            Return iTime.ToString

        End Try
    End Function
    ''' <summary>
    ''' Treats the value as seconds, e.g. 3725 becomes "01:02:05"; 90000 becomes "1.01:00:00"
    ''' because whole days get a prefix.
    ''' </summary>
    Private Function GetFormatedDuration(ByVal iDuration As Integer) As String
        Try
            Dim span As New TimeSpan(0, 0, iDuration)

            Return span.ToString

        Catch ex As Exception
            Return iDuration.ToString

        End Try
    End Function
    ''' <summary>
    ''' Replaces the last three characters with "tif", e.g. "x.WAV" becomes "x.tif"; a path shorter
    ''' than three characters makes Remove throw.
    ''' </summary>
    Private Function GetTiffPath(ByVal sPath As String) As String
        sPath = sPath.Remove(sPath.Length - 3, 3)
        sPath += "tif"
        Return sPath

    End Function

    ''' <summary>
    ''' Turns a local drive path into an administrative share on the archive server when that server
    ''' is neither this machine nor "(LOCAL)" and a network is available. UNC and FTP paths, and
    ''' every path when either test fails, are returned unchanged.
    ''' </summary>
    Public Function GetFilePath(ByVal strPath As String) As String

        Dim localcmp As String
        Dim arcservercmp As String

        Try
            localcmp = UCase(Trim(My.Computer.Name))
            arcservercmp = UCase(Trim(m_sArchiveServer))

            If arcservercmp <> localcmp And arcservercmp <> "(LOCAL)" Then
                If My.Computer.Network.IsAvailable = True Then
                    If strPath.StartsWith("\\") = True OrElse strPath.ToUpper.StartsWith("FTP:") Then
                        Return strPath
                    End If

                    Dim sArr() As String = Split(strPath, "\")
                    strPath = ""
                    Dim i As Integer
                    For i = 1 To UBound(sArr) - 1
                        strPath = strPath + sArr(i) + "\"
                    Next

                    If UBound(sArr) > 1 Then
                        strPath = strPath + sArr(i)
                    End If

                    ' Str(0) yields " 0", so the length is 1 and only the drive letter is kept,
                    ' e.g. "D:" gives "\\SRV\D$\Arc\srv\f.tif".
                    strPath = "\\" + arcservercmp + "\" + sArr(0).Substring(0, (Str(0).Length - 1)) + "$\" + strPath
                End If
            End If

        Catch ex As Exception

        End Try

        Return strPath

    End Function
    ''' <summary>
    ''' Fills page count and description from the fax record. Each block has its own Try, so a
    ''' failure in path handling does not stop the labels from being set.
    ''' </summary>
    Private Sub UpdateFaxInfo(ByVal sFaxId As String, ByVal sPath As String)
        Dim ofax As New clsFax()
        ofax = ofax.GetFaxInfo(sFaxId)
        If Not ofax Is Nothing Then
            Try
                sPath = GetTiffPath(sPath)
                sPath = GetFilePath(sPath)
                FileInfoForm.picFax.Visible = False
            Catch ex As Exception

            End Try
            Try
                FileInfoForm.lblPageNo.Text = ofax.nPageNo.ToString
                FileInfoForm.lblDescription.Text = ofax.sDescription
            Catch ex As Exception

            End Try

        End If
       
    End Sub
    ''' <summary>
    ''' Every field is cleared first so nothing from a previously shown call remains, and the button
    ''' is set back to add mode before any lookup.
    ''' </summary>
    Private Sub UpdateContactInfo(ByVal oPhoneBookId As Object, ByVal sPhone As String)
        'clear contact infoitems
        ContactInfoForm.txtchAddress.Text = ""
        ContactInfoForm.txtchE_Mail.Text = ""
        ContactInfoForm.txtchFax.Text = ""

        ContactInfoForm.txtchMobile.Text = ""
        ContactInfoForm.txtchName.Text = ""
        ContactInfoForm.txtchNote.Text = ""
        ContactInfoForm.txtchpfName.Text = ""
        ContactInfoForm.txtchPostalcode.Text = ""
        ContactInfoForm.txtchWebPage.Text = ""


        ContactInfoForm.txtt1.Text = ""
        ContactInfoForm.txtt2.Text = ""
        ContactInfoForm.txtt3.Text = ""

        ContactInfoForm.txtt4.Text = ""
        ContactInfoForm.txtt5.Text = ""
        ContactInfoForm.txtt6.Text = ""
        ContactInfoForm.txtt7.Text = ""
        ContactInfoForm.txtt8.Text = ""
        ContactInfoForm.txtt9.Text = ""
        ContactInfoForm.txtt10.Text = ""
        ContactInfoForm.lblProducer.Text = ""
        ContactInfoForm.lblDate.Text = ""
        ContactInfoForm.lblqInfo.Text = ""
        ContactInfoForm.btnEdit.Text = "&Add it"
        ContactInfoForm.cmbCompanyType.Text = ""
        ContactInfoForm.cmbCompanies.Text = ""
        ContactInfoForm.cmbJobGroup.Tag = -1
        ContactInfoForm.cmbJobTitle.Tag = -1
        ContactInfoForm.cmbCity.Tag = -1



        ' The edit button carries the phone-book id, possibly DBNull, for the user control to read
        ' when it is clicked.
        ContactInfoForm.btnEdit.Tag = oPhoneBookId

        ' AndAlso keeps DBNull out of the numeric comparison; ids of zero or below are treated as
        ' no contact.
        If Not IsDBNull(oPhoneBookId) AndAlso oPhoneBookId > 0 Then
            Dim ocontact As New clsContact()
            ocontact = ocontact.GetContatcInfo(oPhoneBookId)

            If Not ocontact Is Nothing Then

                ContactInfoForm.txtchAddress.Text = ocontact.chAddress
                ContactInfoForm.txtchE_Mail.Text = ocontact.chE_Mail
                ContactInfoForm.txtchFax.Text = ocontact.chFax

                ContactInfoForm.txtchMobile.Text = ocontact.chMobile
                ContactInfoForm.txtchName.Text = ocontact.chName
                ContactInfoForm.txtchNote.Text = ocontact.chNote
                ContactInfoForm.txtchpfName.Text = ocontact.chPFName
                ContactInfoForm.txtchPostalcode.Text = ocontact.chPostalCode
                ContactInfoForm.txtchWebPage.Text = ocontact.chWeb_Page
                ' The combo assignments share one Try, so an out-of-range company type index skips
                ' the tag assignments after it while the text fields are still filled.
                Try
                    ContactInfoForm.cmbCompanyType.SelectedIndex = ocontact.iCType
                    ContactInfoForm.cmbJobGroup.Tag = ocontact.iCJobGroupCd
                    ContactInfoForm.cmbJobTitle.Tag = ocontact.iPJobTitleCd

                    ContactInfoForm.cmbCity.Tag = ocontact.iCityCd
                Catch ex As Exception

                End Try
                ContactInfoForm.txtt1.Text = ocontact.chTel1
                ContactInfoForm.txtt2.Text = ocontact.chTel2
                ContactInfoForm.txtt3.Text = ocontact.chTel3

                ContactInfoForm.txtt4.Text = ocontact.chTel4
                ContactInfoForm.txtt5.Text = ocontact.chTel5
                ContactInfoForm.txtt6.Text = ocontact.chTel6
                ContactInfoForm.txtt7.Text = ocontact.chTel7
                ContactInfoForm.txtt8.Text = ocontact.chTel8
                ContactInfoForm.txtt9.Text = ocontact.chTel9
                ContactInfoForm.txtt10.Text = ocontact.chTel10
                ContactInfoForm.lblProducer.Text = ocontact.sCauser
                ' Formats an eight-character date with backslashes, e.g. "14021005" becomes
                ' "1402\10\05"; shorter values are shown as stored.
                If ocontact.iDate.Length > 7 Then
                    ocontact.iDate = ocontact.iDate.Insert(4, "\")
                    ocontact.iDate = ocontact.iDate.Insert(7, "\")

                End If
                ContactInfoForm.lblDate.Text = ocontact.iDate
                If ocontact.sQurantine.Length > 0 Then
                    ContactInfoForm.lblqInfo.Text = "قرنطینه توسط " + ocontact.sQurantine + vbCrLf + "از تاریخ " + ocontact.sStartQ + " تا تاریخ " + ocontact.sEndQ
                End If
                ' bC False marks a person, whose company name is shown; the call that follows
                ' refreshes the control's layout for the chosen radio button.
                If ocontact.bC = False Then
                    ContactInfoForm.rbPerson.Checked = True
                    ContactInfoForm.cmbCompanies.Text = ocontact.Companyname
                Else
                    ContactInfoForm.rbCompany.Checked = True
                End If
                ContactInfoForm.rbPersonCheckedChanged()

                ' The button text switches to edit mode only when a contact was actually loaded.
                ContactInfoForm.btnEdit.Text = "&Edit it"
            End If
        Else
            ' With no linked contact, the first phone box is pre-filled with the call's number,
            ' with any prefix up to the last "n" removed.
            FileInfoForm.AddPhoneBookUC1.txtt1.Text = GetFSK(sPhone)



        End If

    End Sub
    ''' <summary>
    ''' Passes the form's comment save on to the host through this class's OnSaveCommand event.
    ''' </summary>
    Private Sub m_fileinfo_OnSaveComment(ByVal CallId As String, ByVal sComment As String) Handles m_fileinfo.OnSaveComment

        RaiseEvent OnSaveCommand(CallId, sComment)

    End Sub

    ''' <summary>
    ''' Passes a contact change (call id, phone-book id, name) on to the host as OnContactUpdate.
    ''' </summary>
    Private Sub m_fileinfo_OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String) Handles m_fileinfo.OnUpdated
        RaiseEvent OnContactUpdate(sCallId, iPhoneBookId, schName)
    End Sub
End Class
