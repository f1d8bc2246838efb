Option Compare Text

Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' Holds cartable data access against the shared database: blacklist rows, the pipe-delimited
''' cartable list stored on each call, the cartable definitions themselves, and the copying of a
''' call's recording into a non-virtual cartable's folder. Most members share the connection and
''' command fields below, and New must run first so those fields exist.
''' </summary>
Public Class clsSecurityCartabls
    ''' <summary>
    ''' Each minimum-access method passes this connection back into SimpleConnectToDB and keeps
    ''' whatever comes back, so one connection object follows the instance from call to call.
    ''' </summary>
    Private m_con As SqlConnection = Nothing
    Private m_sql As clsSQLConnection = Nothing
    ''' <summary>
    ''' Created in New and shared by most methods. Parameters added by one call stay on it until a
    ''' later call clears them, so named parameters are added only after a Parameters.Clear where
    ''' names could repeat.
    ''' </summary>
    Private m_command As SqlCommand = Nothing
    ''' <summary>
    ''' Adapter shared by GetCardtabls and GetDTMFDetections; each of them points it at m_command
    ''' before filling.
    ''' </summary>
    Private m_da As New SqlDataAdapter
    ''' <summary>
    ''' These two are used only by AddToCartable, which passes con as the existing-connection
    ''' argument to cn.SimpleConnectToDB.
    ''' </summary>
    Private cn As New clsSQLConnection
    Private con As SqlConnection
    ''' <summary>
    ''' Used only by MoveToPhisicalCartable. Both are created on first use and kept, and the table
    ''' is cleared before each fill, so rows from an earlier call never remain.
    ''' </summary>
    Private tb As DataTable
    Private da As SqlDataAdapter

    ''' <summary>
    ''' Inserts one blacklist row linking a number and a comment to a cartable. The current time is
    ''' written as both the create time and the edit time. It opens its own connection on each call,
    ''' returns True once the insert runs, and logs any exception and returns False.
    ''' </summary>
    Public Function AddInBL(ByVal iCartableId As Integer, ByVal chNum As String, ByVal chComment As String, ByVal iPercent As Integer, ByVal iUserId As Integer) As Boolean

        Try
            Dim cn As New clsSQLConnection
            Dim com As New SqlCommand("", cn.SimpleConnectToDB(Nothing, "TelsaCo"))
            If com.Connection Is Nothing Then Return ""
            ' Only the number and the comment go through parameters. The integers are joined in as
            ' text, and Now.ToString follows the machine's current culture, so the stored times
            ' are text in that culture's format.
            com.CommandText = "INSERT INTO [dbo].[OfflineBlackList] ([chNum] " & _
                " ,[chDes] " & _
                " ,[iUserId] " & _
                " ,[chLastEditTime] " & _
                " ,[chCreateTime] " & _
                " ,[iPercent] " & _
                " ,[iCartableId]) " & _
                " VALUES (  @chNum, " & _
                " @chDes," & iUserId.ToString & ", " & _
                "'" & Now.ToString & "','" & Now.ToString & "'," & _
                iPercent.ToString & "," & iCartableId.ToString & " ) "
            ' Nothing is replaced by an empty string so both parameters always carry a value.
            com.Parameters.AddWithValue("@chNum", If(chNum, ""))
            com.Parameters.AddWithValue("@chDes", If(chComment, ""))
            com.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Addlog(ex.Message & " in Add in bl", enmLogState.Mediume)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites number, comment, percent, user and edit time of the row with id iId. chCreateTime
    ''' and iCartableId are left as they were. An id that matches nothing still returns True.
    ''' </summary>
    Public Function UpdateInBL(ByVal iId As Integer, ByVal chNum As String, ByVal chComment As String, ByVal iPercent As Integer, ByVal iUserId As Integer) As Boolean

        Try
            Dim cn As New clsSQLConnection
            Dim com As New SqlCommand("", cn.SimpleConnectToDB(Nothing, "TelsaCo"))
            If com.Connection Is Nothing Then Return ""
            com.CommandText = "Update [dbo].[OfflineBlackList] Set [chNum] = @chNum " & _
                " ,[chDes] = @chDes " & _
                " ,[iPercent] = " & iPercent.ToString & _
                " ,[iUserId] = " & iUserId.ToString & _
                " ,[chLastEditTime] = '" & Now.ToString & "' " & _
                " Where iId = " & iId.ToString
            com.Parameters.AddWithValue("@chNum", If(chNum, ""))
            com.Parameters.AddWithValue("@chDes", If(chComment, ""))

            com.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Addlog(ex.Message & " in Add in bl", enmLogState.Mediume)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the single blacklist row with this id. An id with no row affects nothing and still
    ''' returns True; exceptions are logged and give False.
    ''' </summary>
    Public Function RemoveInBL(ByVal iId As Integer) As Boolean

        Try
            Dim cn As New clsSQLConnection
            Dim com As New SqlCommand("", cn.SimpleConnectToDB(Nothing, "TelsaCo"))
            If com.Connection Is Nothing Then Return ""
            com.CommandText = "Delete From [dbo].[OfflineBlackList] Where iId = " & iId.ToString
            com.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Addlog(ex.Message & " in Add in bl", enmLogState.Mediume)
            Return False
        End Try
    End Function

#Region "Cartable Virtualy"
    ''' <summary>
    ''' Reads the stored cartable list for a call matched by CallID or PRISubscriber; when several
    ''' rows match, only the first one read is used. It returns "|" when no row matches or the
    ''' column is null, and "" after showing an error.
    ''' </summary>
    Public Function GetLastCartableSetting(ByVal sCallId As String) As String
        Dim cn As New clsSQLConnection
        Dim com As New SqlCommand("", cn.SimpleConnectToDB(Nothing, "TelsaCo"))
        If com.Connection Is Nothing Then Return ""
        com.CommandText = " Select  SecurityCartablID From " & clsOfflineCallInfo.m_sCallInfoTable & _
            "  Where CallID = @g " & _
            " or PRISubscriber = @g"
        com.Parameters.AddWithValue("@g", sCallId.ToString)
        Dim reader As SqlDataReader = Nothing
        Try
            ' CloseConnection closes the connection as soon as the reader closes; the Finally
            ' block closes it again for the path where the reader was never opened.
            reader = com.ExecuteReader(CommandBehavior.CloseConnection)
            ' "|" is the same empty list that AddToCartable begins building from, so a missing
            ' value and an empty list read alike.
            GetLastCartableSetting = "|"
            If reader.HasRows Then
                reader.Read()
                GetLastCartableSetting = IIf(IsDBNull(reader("SecurityCartablID")) = True, "|", reader("SecurityCartablID"))
            End If
        Catch ex As Exception
            ShowError(ex.Message, "Add To Cartable", enmLogState.Mediume)
            Return ""
        Finally
            If com.Connection IsNot Nothing Then
                com.Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies a call's recording into the folder of a non-virtual cartable and points the call at a
    ''' matching OfflineLocation row, creating that row when none exists. It runs on the caller's
    ''' command and connection and replaces the command's parameters. It returns True only when the
    ''' final locationid update runs; a virtual cartable, a null Virtual value, an unknown call or
    ''' any exception gives False.
    ''' </summary>
    Public Function MoveToPhisicalCartable(ByVal sCallID As String, ByVal scartableid As String, ByVal path As String, ByRef sqlcomm As SqlClient.SqlCommand) As Boolean
        Dim obj As Object = Nothing
        Dim bSaveGDate As Boolean = True
        Try

            ' The input is a pipe list and the last numeric entry wins. For example, "|3|7|"
            ' splits into "", "3", "7", "" and the backward loop stops at "7". If no entry is
            ' numeric, the whole string stays as the id.
            Dim arC() As String = scartableid.Split("|")

            For ii As Integer = arC.Length - 1 To 0 Step -1
                If arC(ii).Length > 0 And IsNumeric(arC(ii)) Then
                    scartableid = arC(ii)
                    Exit For
                End If
            Next

            ' Clears parameters left by the caller; AddToCartable arrives here with @s and @g
            ' still attached.
            sqlcomm.Parameters.Clear()
            sqlcomm.Parameters.AddWithValue("@CartableId", If(scartableid, ""))
            sqlcomm.Parameters.AddWithValue("@CallID", If(sCallID, ""))
            sqlcomm.CommandText = "Select Virtual From SecurityCartable Where Id = @CartableId"
            obj = sqlcomm.ExecuteScalar
            ' The copy happens only when Virtual is 0 or False. A null or missing value skips
            ' everything and falls through to False.
            If obj IsNot Nothing AndAlso IsDBNull(obj) = False Then
                If obj = 0 Then
                    ' The setting row with id 1 chooses which start-date column names the date
                    ' folder. bSaveGDate stays True, meaning the Gregorian column, when the
                    ' setting is null or missing. The two Try blocks let the value be read either
                    ' as a number or as a boolean.
                    sqlcomm.CommandText = "Select bSaveGdate From OfflineGeneralSetting Where id = 1"
                    obj = sqlcomm.ExecuteScalar
                    If obj IsNot Nothing AndAlso IsDBNull(obj) = False Then
                        Try
                            If obj = 0 Then bSaveGDate = False
                        Catch ex As Exception

                        End Try
                        Try
                            If obj = False Then bSaveGDate = False
                        Catch ex As Exception

                        End Try
                    End If

                    sqlcomm.CommandText = "Select CartableName From SecurityCartable Where Id = @CartableId"
                    obj = sqlcomm.ExecuteScalar
                    Dim chcartableName As String = obj
                    chcartableName = GetUTF8(chcartableName)
                    Dim chdate As String = ""
                    Dim dbFolder As String = ""
                    sqlcomm.CommandText = "Select Path From SecurityCartable Where Id = @CartableId"
                    obj = sqlcomm.ExecuteScalar
                    If obj IsNot Nothing AndAlso IsDBNull(obj) = False Then
                        dbFolder = obj
                    End If
                    ' chdate becomes a folder name in the archive path, so its text form is
                    ' whatever the chosen column holds.
                    If bSaveGDate Then
                        sqlcomm.CommandText = "Select StartSaveDataGregorian From " & clsOfflineCallInfo.m_sCallInfoTable & " Where CallID = @CallID"
                    Else
                        sqlcomm.CommandText = "Select StartSaveDatePersian From " & clsOfflineCallInfo.m_sCallInfoTable & " Where CallID = @CallID"
                    End If

                    chdate = sqlcomm.ExecuteScalar()
                    ' Loads the call's current server, card, channel, folder and start time by
                    ' joining location, call info and record-server rows. With no such row there
                    ' is nothing to copy from, so the method returns False.
                    sqlcomm.CommandText = "select CallID,rs.Servername,l.RecordServerID,DBFolderName,ArchiveFolderID,CardNum,StartSaveTime,ChannelNum,l.LocationID from OfflineLocation l inner join OfflineCallInfo i on i.LocationID = l.LocationID inner join OfflineRecordServers rs on rs.ServerID = l.RecordServerID where CallID = @CallID"
                    If da Is Nothing Then da = New SqlDataAdapter
                    If tb Is Nothing Then tb = New DataTable
                    tb.Clear()
                    da.SelectCommand = sqlcomm
                    da.Fill(tb)
                    If tb.Rows.Count = 0 Then
                        Return False
                    End If

                    ' These are added to the parameters still on the command, so @CartableId and
                    ' @CallID remain available to every statement below.
                    sqlcomm.Parameters.AddWithValue("@DBFolder", dbFolder)
                    sqlcomm.Parameters.AddWithValue("@RowDBFolder", tb.Rows(0)("DBFolderName").ToString)
                    ' @LocDBFolder prefers the cartable's own Path when it is longer than one
                    ' character, and otherwise falls back to the call's current DBFolderName. For
                    ' example, a Path of "" selects the row's folder.
                    sqlcomm.Parameters.AddWithValue("@LocDBFolder", IIf(dbFolder.Length > 1, dbFolder, tb.Rows(0)("DBFolderName").ToString).ToString)
                    ' The archive folder name is cartable name, backslash, date. A cartable
                    ' "Sales" with date text D gives "Sales\D".
                    sqlcomm.Parameters.AddWithValue("@ArchiveFolderName", chcartableName & "\" & chdate)

                    ' The lookup keys on the cartable's Path (@DBFolder) when a source path was
                    ' given, and otherwise on the call's current folder (@RowDBFolder). Server,
                    ' card and channel always come from the call's row.
                    If path.Length > 1 Then
                        sqlcomm.CommandText = "Select LocationId From OfflineLocation Where DBFolderName = @DBFolder and ArchiveFolderName = @ArchiveFolderName" & _
                            " And RecordServerId = " & tb.Rows(0)("RecordServerId").ToString & _
                            " And CardNum = " & tb.Rows(0)("CardNum").ToString & _
                            " And ChannelNum = " & tb.Rows(0)("ChannelNum").ToString
                    Else
                        sqlcomm.CommandText = "Select LocationId From OfflineLocation Where DBFolderName = @RowDBFolder" & _
                                                                " And ArchiveFolderName = @ArchiveFolderName" & _
                                                                " And RecordServerId = " & tb.Rows(0)("RecordServerId").ToString & _
                                                                " And CardNum = " & tb.Rows(0)("CardNum").ToString & _
                                                                " And ChannelNum = " & tb.Rows(0)("ChannelNum").ToString
                    End If

                    obj = sqlcomm.ExecuteScalar()
                    ' When no location matches, the iType column is added if absent; the error
                    ' raised when it already exists is ignored. A new row is then inserted with a
                    ' fresh GUID and iType 1, copying archive folder id, server, card and channel
                    ' from the call, and its id is read back by the same keys.
                    If obj Is Nothing OrElse IsDBNull(obj) = True Then
                        If tb.Rows.Count > 0 Then
                            Try
                                sqlcomm.CommandText = "Alter table offlinelocation Add itype int null"
                                sqlcomm.ExecuteNonQuery()
                            Catch ex As Exception

                            End Try
                            sqlcomm.CommandText = "INSERT INTO [OfflineLocation]  " & " ([LocationID],[DBFolderName],[ArchiveFolderID],[ArchiveFolderName],[RecordServerID],[CardNum],[ChannelNum],[iType])" _
                                & " VALUES ('" & Guid.NewGuid.ToString & "',@LocDBFolder," & tb.Rows(0)("ArchiveFolderId").ToString & ",@ArchiveFolderName," _
                                & tb.Rows(0)("RecordServerId").ToString & "," & tb.Rows(0)("CardNum").ToString & "," & tb.Rows(0)("ChannelNum").ToString & ",1)"

                            sqlcomm.ExecuteNonQuery()
                            sqlcomm.CommandText = "Select LocationId From OfflineLocation Where  DBFolderName=@LocDBFolder And ArchiveFolderName = @ArchiveFolderName" & _
                                  " And RecordServerId = " & tb.Rows(0)("RecordServerId").ToString & _
                                  " And CardNum = " & tb.Rows(0)("CardNum").ToString & _
                                  " And ChannelNum = " & tb.Rows(0)("ChannelNum").ToString
                            obj = sqlcomm.ExecuteScalar()

                        End If
                    End If
                    If obj IsNot Nothing AndAlso IsDBNull(obj) = False Then
                        ' The destination is built as base folder, then cartable name, then date,
                        ' with no separator after the base. The base therefore has to end with a
                        ' backslash, which AddOrEditOneCartable adds when it saves Path.
                        Dim sDestPath As String = IIf(dbFolder.Length > 1, dbFolder, tb.Rows(0)("DBFolderName").ToString) & chcartableName & "\" & chdate & "\"
                        Dim tt As String = System.IO.Path.GetFileName(path)
                        Try
                            ' Paths that do not start with \\ go through clsFileInfo.GetFilePath
                            ' before use.
                            If sDestPath.StartsWith("\\") = False Then
                                sDestPath = clsFileInfo.GetFilePath(sDestPath)
                            End If
                            ' The copied file is named after the call's StartSaveTime plus the
                            ' source extension, and an existing file is overwritten. A failure in
                            ' the copy or in the FileName update is swallowed, so the location
                            ' update below still runs.
                            Dim sFileName As String = tb.Rows(0)("StartSaveTime").ToString
                            sDestPath &= sFileName & System.IO.Path.GetExtension(path)
                            My.Computer.FileSystem.CopyFile(path, sDestPath, True)
                            sqlcomm.CommandText = "Update " & clsOfflineCallInfo.m_sCallInfoTable & " Set FileName = " & sFileName & " Where CallID = @CallID"
                            sqlcomm.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try

                        ' This points the call at the found or new location and returns True
                        ' whatever row count the update reports.
                        sqlcomm.Parameters.AddWithValue("@LocationID", obj.ToString)
                        sqlcomm.CommandText = "Update " & clsOfflineCallInfo.m_sCallInfoTable & " Set locationid = @LocationID Where CallID = @CallID"
                        obj = sqlcomm.ExecuteNonQuery()
                        Return True
                    End If
                End If
            End If

        Catch ex As Exception
            ShowError(ex.Message, "move file", enmLogState.Mediume)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the call's cartable list from sCartableID without duplicates, stores it on every
    ''' call row matched by CallID or PRISubscriber, writes a played-log entry, then tries the
    ''' physical move on the same command. It returns True once the update succeeds even if the move
    ''' fails; bRefresh carries the move's result and sUpdateID the stored list.
    ''' </summary>
    Public Function AddToCartable(ByVal sCallId As String, ByVal sCartableID As String, ByRef sUpdateID As String, ByVal path As String, ByRef bRefresh As Boolean) As Boolean
        sUpdateID = ""
        Dim com As New SqlCommand("", cn.SimpleConnectToDB(con, "TelsaCo"))
        If com.Connection Is Nothing Then Return False
        ' Starting with "|" brackets every id between pipes. For example, input "3|7|3||" builds
        ' "|3|7|". The stored value replaces the previous list rather than merging with it.
        Dim sCartableIds As String = "|"
        If sCartableIds.Length = 0 Then Return False

        Dim ar() As String = sCartableID.Split("|")
        For i As Integer = 0 To ar.Length - 1
            If ar(i).Length > 0 Then
                ' Searching for "|id|" keeps id 3 from matching inside "|13|".
                If sCartableIds.Contains("|" & ar(i) & "|") Then

                Else
                    sCartableIds &= ar(i) & "|"
                End If
            End If
        Next

        com.CommandText = "Update " & clsOfflineCallInfo.m_sCallInfoTable & " set SecurityCartablID = @s " & _
                            " Where CallID = @g " & _
                            " or PRISubscriber = @g"
        com.Parameters.AddWithValue("@s", sCartableIds)
        com.Parameters.AddWithValue("@g", sCallId.ToString)

        Try
            com.ExecuteNonQuery()
            Addlog("Add To Cartable successfully.", enmLogState.high)
            AddToCartable = True
            sUpdateID = sCartableIds
        Catch ex As Exception
            ShowError(ex.Message, "Add To Cartable", enmLogState.Mediume)
            AddToCartable = False
            Return False
        Finally
        End Try

        Try
            ' A failure to write the played log is ignored, so it never changes the result.
            Dim data As New clsPlayedLog
            data.AddPlayedLogs(sCallId, False, enmCallInfoActionType.Cartable, sCartableIds)
        Catch ex As Exception

        End Try
        ' The original sCartableID is passed, not the de-duplicated list, and the move uses its
        ' last numeric entry; for "3|7" that is cartable 7.
        bRefresh = MoveToPhisicalCartable(sCallId, sCartableID, path, com)
        Return True
    End Function
#End Region

#Region "Minimum Access Cartables"
    ''' <summary>
    ''' Asks for confirmation in the current language, then deletes the cartable, its blacklist
    ''' rows, and its id from every call's list in strCallInfoTable. An empty id or a reply other
    ''' than Yes returns False before anything is deleted.
    ''' </summary>
    Public Function DeleteCartable(ByVal iID As String, ByVal strCallInfoTable As String) As Boolean
        'iId is the only field
        'so when we click on Delete Cartable button from cartable manager
        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con

            If iID.Length > 0 Then

                'We delete one Cartable

                Dim Check As MsgBoxResult = MsgBoxResult.Cancel
                If m_bEnglish Then 'English Language
                    Check = MsgBox("Are you sure you want to delete this cartable?", MsgBoxStyle.YesNo)
                Else                'Farsi  Language
                    Check = MsgBox("آیا برای پاک کردن این کارتابل مطمئن هستید؟", MsgBoxStyle.YesNo)
                End If

                If Check <> MsgBoxResult.Yes Then Return False
                m_command.Parameters.Clear()
                m_command.Parameters.AddWithValue("@ID", iID)
                m_command.CommandText = "DELETE FROM SecurityCartable  WHERE ID = @ID"

            Else
                Return False
            End If

            m_command.ExecuteNonQuery()

            ' The round trip through Integer puts the id in plain digits before it is joined into
            ' the SQL text below; "05" becomes "5".
            Dim id As Integer = iID
            iID = id.ToString

            ''''''''''''''''''''''''''''''''
            ''   Delete For BlackList
            ''''''''''''''''''''''''''''''''

            m_command.CommandText = "Delete From OfflineBlackList Where iCartableId = " & iID

            m_command.ExecuteNonQuery()


            ''''''''''''''''''''''''''''''''
            ''   Delete For Archive List
            ''''''''''''''''''''''''''''''''
            m_command.CommandText = _
                    "update " & strCallInfoTable & _
                    " " & _
                    " Set securitycartablid = null " & _
                    " where len(securitycartablid) < 4 and  " & _
                    " charindex('|" & iID & "|',securitycartablid) > 0 " & _
                    " " & _
                    " update " & strCallInfoTable & _
                    " " & _
                    " set securitycartablid = replace(securitycartablid,'|" & iID & "|' ,'|') " & _
                    " where  Len(securitycartablid) > 0 "

            ' The batch runs two statements. The first sets lists shorter than 4 characters that
            ' contain "|id|" (such as "|5|" alone) to null. The second replaces "|id|" with "|"
            ' everywhere else, so "|3|5|7|" becomes "|3|7|".
            m_command.ExecuteNonQuery()
        Catch ex As Exception
            Addlog(ex.Message & " in AddOrEditOneCartable", enmLogState.Mediume)
            Return False
        Finally
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fills the caller's table with the cartables allowed by GetCartablAccessID. tb must already
    ''' exist, since it is cleared before anything else runs, and any exception is logged and gives
    ''' False.
    ''' </summary>
    Public Function GetCartabls(ByRef tb As DataTable, ByVal uc As NorvivexSecurityManager.clsSecurityManager) As Boolean
        'in Telsa Call center when minimum access cartable reader open
        'if we want cartable reader get cartable id,name,color,comment and... from this table

        Try
            tb.Clear()
            Dim s As String = "SELECT CartableColor, CartableName, Comment, DTMFCode, Editable,ID FROM SecurityCartable "
            Dim sFilter As String = GetCartablAccessID(uc)
            ' When the filter is empty the select runs without a Where clause.
            If sFilter.Length > 0 Then
                s &= "Where " & sFilter
            End If
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = s
            Dim da As New SqlDataAdapter
            da.SelectCommand = m_command
            da.Fill(tb)
            Return True

        Catch ex As Exception
            Addlog(ex.Message, enmLogState.Mediume)
            Return False

        End Try


    End Function

    ''' <summary>
    ''' Like GetCartabls, but it first ensures the Query and Ctrl columns exist and includes them in
    ''' the select. Rows are then marked for the caller. A row whose matching right entry has
    ''' m_bRead False gets ID -1; this can only be a row admitted through the Creator clause, since
    ''' the filter lists read rights only. Null Query and Ctrl become "".
    ''' </summary>
    Public Function GetCardtablsWithQuery(ByRef tb As DataTable, ByVal uc As NorvivexSecurityManager.clsSecurityManager) As Boolean
        'in Telsa Call center when minimum access cartable reader open
        'if we want cartable reader get cartable id,name,color,comment and... from this table
        CheckColumns()
        Dim s As String = "SELECT ID, CartableName,CartableColor, Comment, DTMFCode, Editable,Query,Ctrl FROM SecurityCartable "
        Dim sFilter As String = GetCartablAccessID(uc)
        If sFilter.Length > 0 Then
            s &= "Where " & sFilter
        End If
        Try

            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = s
            Dim da As New SqlDataAdapter
            da.SelectCommand = m_command
            tb.Clear()
            da.Fill(tb)
            Dim id As String = ""
            For ri As Integer = 0 To tb.Rows.Count - 1

                ' The id is compared to m_sId as text, and Option Compare Text makes that
                ' comparison case-insensitive.
                id = tb.Rows(ri)("ID")
                For iRights As Integer = 0 To uc.m_UserInfo.arCartabls.Count - 1
                    If id = uc.m_UserInfo.arCartabls(iRights).m_sId Then
                        If uc.m_UserInfo.arCartabls(iRights).m_bRead = False Then
                            tb.Rows(ri)("ID") = -1
                        End If
                        Exit For
                    End If
                Next
                tb.Rows(ri)("CartableName") = GetUTF8(tb.Rows(ri)("CartableName"))
                tb.Rows(ri)("Comment") = GetUTF8(tb.Rows(ri)("Comment"))
                If IsDBNull(tb.Rows(ri)("Query")) Then tb.Rows(ri)("Query") = ""
                If IsDBNull(tb.Rows(ri)("Ctrl")) Then tb.Rows(ri)("Ctrl") = ""
            Next

        Catch ex As Exception
            ' Errors here return False without logging.
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Fills tb through the shared adapter with the user's allowed cartables. Rows are appended to
    ''' whatever tb already holds, and a Nothing table is replaced by a new one. The returned string
    ''' is "" in every case; the result is the filled table.
    ''' </summary>
    Public Function GetCardtabls(ByRef tb As DataTable, ByVal uc As NorvivexSecurityManager.clsSecurityManager) As String
        'in Telsa Call center when minimum access cartable reader open
        'if we want cartable reader get cartable id,name,color,comment and... from this table
        Dim s As String = "SELECT CartableColor, CartableName, Comment, DTMFCode, Editable,ID FROM SecurityCartable "
        Dim sAccessId As String = GetCartablAccessID(uc)
        If sAccessId.Length > 0 Then
            s &= "Where " & sAccessId
        End If

        Dim sRet As String = ""

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = s
            m_da.SelectCommand = m_command
            If tb Is Nothing Then tb = New DataTable
            m_da.Fill(tb)
        Catch ex As Exception
            Addlog(ex.Message & " in getting cardtabl names", enmLogState.high)
        Finally

        End Try
        Return sRet
    End Function

    ''' <summary>
    ''' Parses a hex colour, with or without "#", as one ARGB integer. "#FFFF0000" gives opaque red.
    ''' Six digits such as "FF0000" leave the alpha byte at 0. Any text that does not parse gives
    ''' Black.
    ''' </summary>
    Public Shared Function GetColor(ByVal sColor As String) As Color
        Try
            sColor = sColor.Replace("#", "")
            Return System.Drawing.Color.FromArgb(Integer.Parse(sColor, NumberStyles.HexNumber))
        Catch ex As Exception
            Return System.Drawing.Color.Black
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Fills tb with the blacklist rows of one cartable. Column captions are English or Farsi
    ''' according to m_bEnglish, and chDes is not selected. Exceptions are logged and give False.
    ''' </summary>
    Public Function GetDTMFDetections(ByRef tb As DataTable, ByVal iCartableId As Integer) As Boolean

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con

            If m_bEnglish Then

                m_command.CommandText = " SELECT [iId] " & _
                        " ,[iCartableId] " & _
                        " ,[chNum] as 'Tel Num' " & _
                        " ,[chLastEditTime] as 'Edit Time' " & _
                        " ,[chCreateTime] as 'Create Time'" & _
                        " ,[iPercent] as 'Condition'" & _
                        " FROM  [dbo].[OfflineBlackList] Where iCartableId = " & iCartableId.ToString
            Else
                m_command.CommandText = " SELECT [iId] " & _
                        " ,[iCartableId] " & _
                        " ,[chNum] as 'شماره تلفن' " & _
                        " ,[chLastEditTime] as 'زمان ویرایش' " & _
                        " ,[chCreateTime] as 'زمان ایجاد'" & _
                        " ,[iPercent] as 'در صد شباهت'" & _
                        " FROM  [dbo].[OfflineBlackList] Where iCartableId = " & iCartableId.ToString
            End If

            m_da.SelectCommand = m_command

            If tb Is Nothing Then tb = New DataTable
            tb.Clear()
            m_da.Fill(tb)

            Return True
        Catch ex As Exception
            Addlog(ex.Message & " in Get DTMF", enmLogState.Mediume)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Ensures the Virtual, Path, DelFiles and DelLogs columns exist; each ALTER fails harmlessly
    ''' once its column is there. It then returns the cartable as
    ''' "ID|Name|Color|Comment|Virtual|Path|DelFiles|DelLogs|Query|Ctrl|". Sec receives
    ''' "userId^chAdv%" for every security object whose name contains CARTABLS, for example
    ''' "5^x%7^y%". Nothing returns "" at once.
    ''' </summary>
    Public Function GetOneCartable(ByVal iId As String, Optional ByRef Sec As String = "") As String
        'iId is the only field
        'so when we click on Edit Cartable button from cartable manager
        'we select all things that we want to show to user for Edit cartable
        If iId Is Nothing Then Return ""
        Dim drCartable As SqlDataReader = Nothing


        Dim sRet As String = ""
        Try

            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = "Alter table [SecurityCartable] Add Virtual bit null"
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.CommandText = "Alter table [SecurityCartable] Add Path nvarchar(500) null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.CommandText = "Alter table [SecurityCartable] Add DelFiles bit null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.CommandText = "Alter table [SecurityCartable] Add DelLogs bit null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@ID", iId)
            m_command.CommandText = "SELECT CartableColor, CartableName, Comment, DTMFCode, Editable,ID,Query,Ctrl,Virtual,DelFiles,DelLogs,path FROM SecurityCartable WHERE ID = @ID"
            ' Closing this reader closes m_con, which is why SimpleConnectToDB is called again
            ' before the security query.
            drCartable = m_command.ExecuteReader(CommandBehavior.CloseConnection)
            Dim id As String = ""
            Dim chName As String = ""
            Dim chcomment As String = ""
            Dim chQuery As String = ""
            Dim chCtrl As String = ""
            Dim chVirtual As String = ""
            Dim chPath As String = ""
            Dim chDelFiles As String = ""
            Dim chDelLogs As String = ""
            If drCartable.HasRows Then
                While drCartable.Read

                    Try
                        id = drCartable("ID").ToString
                        If IsDBNull(drCartable("Comment")) Then
                            chcomment = ""
                        Else
                            chcomment = GetUTF8(drCartable("Comment"))
                        End If
                        If IsDBNull(drCartable("Query")) Then
                            chQuery = ""
                        Else
                            chQuery = drCartable("Query")
                        End If
                        If IsDBNull(drCartable("Ctrl")) Then
                            chCtrl = ""
                        Else
                            chCtrl = drCartable("Ctrl")
                        End If
                        ' A null Virtual reads as "TRUE", while null DelFiles and DelLogs read as
                        ' "FALSE".
                        If IsDBNull(drCartable("Virtual")) Then
                            chVirtual = "TRUE"
                        Else
                            ' A bit column comes back as Boolean, so ToString gives "True" or
                            ' "False" and neither replacement fires. The checks rewrite only text
                            ' that contains 1 or 0.
                            chVirtual = drCartable("Virtual").ToString
                            If chVirtual.Contains("1") Then chVirtual = "TRUE"
                            If chVirtual.Contains("0") Then chVirtual = "FALSE"
                        End If

                        If IsDBNull(drCartable("Path")) Then
                            chPath = ""
                        Else
                            chPath = drCartable("Path")
                        End If

                        If IsDBNull(drCartable("DelFiles")) Then
                            chDelFiles = "FALSE"
                        Else
                            chDelFiles = drCartable("DelFiles").ToString
                            If chDelFiles.Contains("1") Then chDelFiles = "TRUE"
                            If chDelFiles.Contains("0") Then chDelFiles = "FALSE"
                        End If

                        If IsDBNull(drCartable("DelLogs")) Then
                            chDelLogs = "FALSE"
                        Else
                            chDelLogs = drCartable("DelLogs").ToString
                            If chDelLogs.Contains("1") Then chDelLogs = "TRUE"
                            If chDelLogs.Contains("0") Then chDelLogs = "FALSE"
                        End If

                        ' A row that throws while being formatted is skipped silently, and the
                        ' string keeps the rows that succeeded.
                        sRet &= drCartable("ID").ToString & "|" & GetUTF8(drCartable("CartableName")) & "|" & _
                            drCartable("CartableColor").ToString & "|" & chcomment & "|" & _
                            chVirtual & "|" & chPath & "|" & chDelFiles & "|" & chDelLogs & "|" & chQuery & "|" & _
                            chCtrl & "|"
                    Catch ex As Exception

                    End Try

                End While

            End If
            drCartable.Close()

            Try
                m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
                m_command.Connection = m_con
                m_command.CommandText = "SELECT   iId, chProject, chObjectName, iAccessMode, iUserId, iAccessLevel, iObjectId, iDate, chAdv" & _
                    " FROM  tblSecurityObjects Where chObjectName like '%CARTABLS%'"

                Dim dt As New DataTable
                Dim da As New SqlClient.SqlDataAdapter
                da.SelectCommand = m_command
                da.Fill(dt)
                ' Sec is reset only once this query has filled its table. If the query fails, Sec
                ' keeps the value the caller passed in.
                Sec = ""
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim obj As Object = dt.Rows(i)("chAdv")
                    If IsDBNull(obj) = False Then

                        Sec &= dt.Rows(i)("iUserId").ToString & "^" & obj.ToString & "%"
                    End If

                Next
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Addlog(ex.Message & " in GetOneCartable", enmLogState.Mediume)

            Return ""
        Finally
            If drCartable IsNot Nothing Then
                If Not drCartable.IsClosed Then drCartable.Close()
            End If
        End Try
        Return sRet
    End Function

    ''' <summary>
    ''' An empty stream, or one shorter than 5 bytes, leaves the icon as it is and returns True.
    ''' Nothing sets the icon to null.
    ''' </summary>
    Private Function SetIcon(ByRef memImage As System.IO.MemoryStream, ByVal iId As String)
        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            If Not memImage Is Nothing Then
                If memImage.Length < 5 Then Return True
                m_command.CommandText = "Update SecurityCartable Set Icon = @IconMem Where Id = " & iId.ToString
                Dim paramImage As New SqlParameter("@IconMem", SqlDbType.Image)
                paramImage.Value = memImage.ToArray
                'Adding parameter in command
                m_command.Parameters.Add(paramImage)
                'executing the sql query.
                m_command.ExecuteNonQuery()
            Else
                m_command.CommandText = "Update SecurityCartable Set Icon = Null Where Id = " & iId.ToString
                m_command.ExecuteNonQuery()
            End If

            Return True
        Catch ex As Exception
            ShowError(ex.Message, "Set cartable's icon ", enmLogState.Mediume)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Executes the given text as a statement on the shared connection and reports only whether it
    ''' ran without an exception; whatever the statement does takes effect.
    ''' </summary>
    Public Function CheckQuery(ByRef sq As String) As Boolean
        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = sq
            m_command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each ALTER sits in its own Try, so a column that already exists does not stop the later
    ''' ones. No value is assigned to the result, so the function returns False.
    ''' </summary>
    Public Function CheckColumns() As Boolean


        Try

            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.CommandText = "Alter table SecurityCartable Add Query nText Null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.CommandText = "Alter table SecurityCartable Add Ctrl nText Null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            ' Creator and DelLogs are written by AddOrEditOneCartable; no CREATE TABLE has them.
            m_command.CommandText = "Alter table SecurityCartable Add Creator int Null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            m_command.CommandText = "Alter table SecurityCartable Add DelLogs bit Null "
            Try
                m_command.ExecuteNonQuery()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Function

    Public Function EditCartableSecurity() As Boolean

    End Function

    ''' <summary>
    ''' Returns the highest ID among cartables with exactly this name, or "" when there is none or
    ''' an error occurs. MAX over no rows yields a single NULL, which the IsDBNull test catches.
    ''' </summary>
    Public Function FindCartable(ByVal name As String) As String
        Dim obj As Object = Nothing

        Try
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@name", If(name, ""))
            m_command.CommandText = "Select MAX(ID) as m FROM SecurityCartable Where [CartableName] = @name"
            obj = m_command.ExecuteScalar()
            If IsDBNull(obj) Or obj Is Nothing Then Return ""
            Return obj.ToString

        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Function AddOrEditOneCartable(ByRef iId As String, ByVal sCartableName As String, ByVal sDTMFCode As String, ByVal sColor As String, ByVal sComment As String, Optional ByRef sQuery As String = "", Optional ByRef sCtrl As String = "", Optional ByVal Creator As Integer = 0, Optional ByVal Virual As String = "1", Optional ByVal Path As String = "", Optional ByVal DelFiles As String = "0", Optional ByVal DelLogs As String = "0") As Boolean
        'iId is the only field
        'so when we click on Add New Cartable button from cartable manager
        'iId = "" And cartable info divided with & and save new cartable
        'when iId <> "" user click on Save button in added cartable we Edit one cartable
        '               which ID = iId
        Try

            Dim da As New SqlDataAdapter
            Dim tb As New DataTable

            ' An empty name stops both add and edit before any database work.
            If sCartableName.Length = 0 Then Return False
            CheckColumns()
            m_con = m_sql.SimpleConnectToDB(m_con, "TelsaCo")
            m_command.Connection = m_con
            Try
                ' Path is made to end with a backslash, testing with spaces ignored, because
                ' MoveToPhisicalCartable appends the cartable name straight after it. "D:\Rec"
                ' becomes "D:\Rec\".
                If Path.Length > 0 Then
                    If Path.Replace(" ", "").EndsWith("\") = False Then Path = Path & "\"
                End If
                Dim f As String = System.IO.Path.GetDirectoryName(Path)
                If f.Length > 0 Then

                End If

            Catch ex As Exception

            End Try

            m_command.Parameters.Clear()
            m_command.Parameters.AddWithValue("@Color", If(sColor, ""))
            ' SetUTF8 returns its argument unchanged, so the name, comment and DTMF code are
            ' stored as given.
            m_command.Parameters.AddWithValue("@Name", If(SetUTF8(sCartableName), ""))
            m_command.Parameters.AddWithValue("@Comment", If(SetUTF8(sComment), ""))
            m_command.Parameters.AddWithValue("@DTMF", If(SetUTF8(sDTMFCode), ""))
            m_command.Parameters.AddWithValue("@Query", If(sQuery, ""))
            m_command.Parameters.AddWithValue("@Ctrl", If(sCtrl, ""))
            m_command.Parameters.AddWithValue("@Path", If(Path, ""))

            If iId.Length > 0 Then
                m_command.Parameters.AddWithValue("@ID", iId)
                ' Virual, DelFiles and DelLogs are joined in as raw SQL text, so they must be
                ' literals such as "1" or "0"; their defaults are "1", "0" and "0".
                m_command.CommandText = "UPDATE SecurityCartable SET CartableColor = @Color, CartableName = @Name" & _
                                        ", Comment = @Comment, DTMFCode = @DTMF, Query=@Query" & _
                                        ",Ctrl = @Ctrl,Virtual=" & Virual & ",Path=@Path, DelFiles = " & DelFiles & " , DelLogs = " & DelLogs & " WHERE ID = @ID"
                m_command.ExecuteNonQuery()
                Return True
            End If

            m_command.CommandText = "INSERT INTO SecurityCartable " & _
                " ([CartableName]," & _
                " [CartableColor]," & _
                " [DTMFCode], [Comment]," & _
                " [Editable],[Query],[Ctrl],[creator],[Virtual],[Path],[DelFiles],[DelLogs]) " & _
                " VALUES( " & _
                "@Name , " & _
                "@Color , " & _
                "@DTMF , " & _
                "@Comment , 1,@Query,@Ctrl," & Creator.ToString & "," & Virual & ",@Path," & DelFiles & "," & DelLogs & " )"

            m_command.ExecuteNonQuery()

            ' After the insert, iId is set to the largest ID in the table and returned to the
            ' caller through ByRef.
            m_command.CommandText = "Select MAX(ID) as m FROM SecurityCartable"

            Dim o As Object = m_command.ExecuteScalar()
            If Not IsDBNull(o) Then
                iId = o.ToString
                Return True
            End If
            Return False
        Catch ex As Exception
            Addlog(ex.Message & " in AddOrEditOneCartable", enmLogState.Mediume)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the helper and the command are created here. m_con stays Nothing until the first
    ''' SimpleConnectToDB call.
    ''' </summary>
    Public Sub New()
        m_sql = New clsSQLConnection
        m_command = New SqlCommand
    End Sub

    ''' <summary>
    ''' Returns its argument as is, so every value passed through it comes back unchanged.
    ''' </summary>
    Shared Function GetUTF8(ByVal wa As String) As String
        Return wa

    End Function

    Function SetUTF8(ByVal wa As String) As String
        Return wa
    End Function

    ''' <summary>
    ''' English messages when True, Farsi otherwise. The client sets it from its language setting.
    ''' </summary>
    Public Shared m_bEnglish As Boolean = False

    ''' <summary>
    ''' Values run 1, 2, 3. Addlog receives the level but does not pass it on.
    ''' </summary>
    Private Enum enmLogState
        None = 1
        Mediume
        high
    End Enum

    ''' <summary>
    ''' Writes to the text log that PelneRex.clsMain.Main opened; nothing is written before it is opened.
    ''' </summary>
    Private Shared Sub Addlog(ByVal sLog As String, ByVal r As enmLogState)
        Try
            ' All levels go to the same log, and an exception raised while logging is swallowed.
            If PelneRex.clsMain.m_mgr IsNot Nothing Then PelneRex.clsMain.m_mgr.AddLog(sLog)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub ShowError(ByVal sMsg As String, ByVal sSource As String, ByVal r As enmLogState)
        Try
            ' Message and source are joined without a space: "Timeout" from "move file" becomes
            ' "TimeoutAccoured in move file". The same text is then shown in a message box.
            Addlog(sMsg & "Accoured in " & sSource, r)
            MsgBox(sMsg & "accoured in " & sSource, MsgBoxStyle.OkOnly)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Where clause over the cartables the user may read, e.g. "( ( CHARINDEX('|3|' ,...) > 0 ) OR ... )".
    ''' Empty when the user has no cartable rights listed.
    ''' </summary>
    Shared Function GetCartablAccessID(ByVal uc As NorvivexSecurityManager.clsSecurityManager) As String
        Dim sFilter As String = ""
        Try
            For i As Integer = 0 To uc.m_UserInfo.arCartabls.Count - 1
                If uc.m_UserInfo.arCartabls(i).m_bRead Then
                    If sFilter.Length > 0 Then
                        sFilter &= " OR "
                    Else
                        sFilter &= " ( "
                    End If
                    ' Pipes are wrapped around both the right's id and the row's ID, so right 3
                    ' matches ID 3 but not ID 13.
                    sFilter &= "( CHARINDEX('|" + uc.m_UserInfo.arCartabls(i).m_sId + "|' ,'|' + Cast (ID as nvarchar(100)) + '|',0) > 0 )  "
                End If
            Next
        Catch ex As Exception
            ' If reading the rights fails partway, the terms built so far are kept and still
            ' closed below.
            Addlog(ex.Message + " in getting cardtabl names", enmLogState.high)
        End Try
        ' The creator clause is added only when at least one read right exists. Rights 3 and 5 for
        ' user 9 end in "... OR (...'|5|'...) Or Creator = 9 )".
        If sFilter.Length > 0 Then sFilter &= " Or Creator = " & uc.m_UserInfo.iId.ToString & " ) "
        Return sFilter
    End Function

End Class

