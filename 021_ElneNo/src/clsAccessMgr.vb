Imports System.IO

''' <summary>
''' The archive store of one archive folder: the recordings (and fax images) copied into the folder
''' and a CallInfo table describing them. The store was an Access file; the Access engine is
''' Windows-only, so the table is kept as an XML DataSet file (NorvivexCo.xml) beside the recordings.
''' </summary>
Friend Class clsAccessMgr
    Public Const StoreFileName As String = "NorvivexCo.xml"
    Private m_sFolder As String = ""
    Private m_sStore As String = ""
    Private m_ds As DataSet = Nothing

    Public Sub New(ByVal sPath As String)
        m_sFolder = sPath
    End Sub

    Private Shared Function NewTable() As DataTable
        Dim dt As New DataTable("CallInfo")
        dt.Columns.Add("ID", GetType(Integer)).AutoIncrement = True
        dt.Columns("ID").AutoIncrementSeed = 1
        For Each c As String In New String() {"CallerIdType", "CallType", "Duration", "EndSaveMode", "FilesCount", "IsFax", _
                                             "RingCount", "StartSaveDateGregorian", "StartSaveDatePersian", "StartSaveMode", _
                                             "StartSaveTime", "WeekDay", "IsMark", "Lock", "IsUsed"}
            dt.Columns.Add(c, GetType(Integer))
        Next
        For Each c As String In New String() {"CallerID", "CallNumbers", "ChannelName", "Comment", "FileName", "Mdc", _
                                             "RecordServerName", "Subscriber", "Path"}
            dt.Columns.Add(c, GetType(String))
        Next
        Return dt
    End Function

    Private Function Load(ByVal sStore As String) As Boolean
        m_sStore = sStore
        m_ds = New DataSet("NorvivexCo")
        If File.Exists(sStore) Then
            m_ds.ReadXml(sStore, XmlReadMode.ReadSchema)
        End If
        If Not m_ds.Tables.Contains("CallInfo") Then m_ds.Tables.Add(NewTable())
        Return True
    End Function

    Private Sub Save()
        m_ds.WriteXml(m_sStore, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>Opens (or starts) the store of the archive folder sPath.</summary>
    Public Function OpenConnection(ByVal sPath As String) As Boolean
        Try
            If Not Directory.Exists(sPath) Then Directory.CreateDirectory(sPath)
            m_sFolder = sPath
            Return Load(Path.Combine(sPath, StoreFileName))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Opens the store file chosen for import; False when it is no archive store.</summary>
    Public Function OpenExistingFile(ByVal sFile As String) As Boolean
        Try
            If Not File.Exists(sFile) Then Return False
            m_sFolder = Path.GetDirectoryName(sFile)
            Load(sFile)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The archive folder must exist and be writable.</summary>
    Public Function CheckDirectory() As Boolean
        Try
            If Not Directory.Exists(m_sFolder) Then Directory.CreateDirectory(m_sFolder)
            Dim sTest As String = Path.Combine(m_sFolder, "~check.tmp")
            File.WriteAllText(sTest, "")
            File.Delete(sTest)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function Copy(ByVal sSource As String, ByVal sName As String, ByRef sDes As String) As Boolean
        Try
            If Not File.Exists(sSource) Then
                sDes = "File not found: " & sSource
                Return False
            End If
            File.Copy(sSource, Path.Combine(m_sFolder, sName & Path.GetExtension(sSource)), True)
            Return True
        Catch ex As Exception
            sDes = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Copies the recording into the archive folder under sFileName and its own extension.</summary>
    Public Function CopyFile(ByVal sSource As String, ByVal sFileName As String, ByRef sDes As String) As Boolean
        Return Copy(sSource, sFileName, sDes)
    End Function

    ''' <summary>Copies the call's fax image (.tif) beside the recording.</summary>
    Public Function CopyTiffFile(ByVal sSource As String, ByVal sFileName As String, ByRef sDes As String) As Boolean
        Return Copy(sSource, sFileName, sDes)
    End Function

    ''' <summary>Deletes the original recording after it was archived.</summary>
    Public Function DeleteFile(ByVal sFile As String, ByRef sDes As String) As Boolean
        Try
            File.Delete(sFile)
            Return True
        Catch ex As Exception
            sDes = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the call to the store. A call already there (same file, server and channel) gives Repeated.
    ''' </summary>
    Public Function SetInAccess(ByVal info As TAccess, ByRef sDes As String) As TArchiveState
        Try
            Dim dt As DataTable = m_ds.Tables("CallInfo")
            Dim sFile As String = info.strFileName & "." & info.strExt
            For Each r As DataRow In dt.Rows
                If r("FileName").ToString = sFile AndAlso r("RecordServerName").ToString = info.strRecordServerName _
                   AndAlso r("ChannelName").ToString = info.strChannelName Then
                    Return TArchiveState.Repeated
                End If
            Next
            Dim row As DataRow = dt.NewRow
            row("CallerIdType") = info.nCallerIDType
            row("CallType") = info.nCallType
            row("Duration") = info.nDuration
            row("EndSaveMode") = info.nEndSaveMode
            row("FilesCount") = info.nFilesCount
            row("IsFax") = info.nIsFax
            row("RingCount") = info.nRingCount
            row("StartSaveDateGregorian") = info.nStartSaveDateGregorian
            row("StartSaveDatePersian") = info.nStartSaveDatePersian
            row("StartSaveMode") = info.nStartSaveMode
            row("StartSaveTime") = info.nStartSaveTime
            row("WeekDay") = info.nWeekDay
            row("IsMark") = info.nIsMark
            row("Lock") = info.nLock
            row("IsUsed") = info.nIsUsed
            row("CallerID") = If(info.strCallerID, "")
            row("CallNumbers") = If(info.strCallNumbers, "")
            row("ChannelName") = If(info.strChannelName, "")
            row("Comment") = If(info.strComment, "")
            row("FileName") = sFile
            row("Mdc") = If(info.strMdc, "")
            row("RecordServerName") = If(info.strRecordServerName, "")
            row("Subscriber") = If(info.strSubscriber, "")
            row("Path") = If(info.strPath, "")
            dt.Rows.Add(row)
            Save()
            Return TArchiveState.Success
        Catch ex As Exception
            sDes = ex.Message
            Return TArchiveState.Error
        End Try
    End Function

    ''' <summary>Fills dt with the store's calls.</summary>
    Public Function GetTable(ByRef dt As DataTable) As Boolean
        dt = m_ds.Tables("CallInfo").Copy()
        Return True
    End Function
End Class
