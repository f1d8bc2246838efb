' Keeps an in-memory table of the newest undeleted call records for an online report.
' PrepareReport polls a row count over the shared connection m_con: the first count only sets a
' baseline, and when a later count grows, it runs SelectQuery limited to the new rows and fills
' m_tb. Report hands out that same table. m_obj serializes access to the table and the stored
' count between the polling caller and readers. SearchQueue exposes a queue that the constructor
' wraps as synchronized.
Imports System.Data
Imports System.Data.Sql
Imports System.Collections.ObjectModel
Imports MSISQL
Imports System.Data.SqlClient

Public Class clsOnlineReport
  ''' <summary>
  ''' The current value is handed to SimpleConnectToDB on each poll and replaced by whatever that
  ''' call returns.
  ''' </summary>
  Public Shared m_con As System.Data.SqlClient.SqlConnection

  ''' <summary>
  ''' Linka Sql call Select Method 
  ''' </summary>
  ''' <returns>string to be executed</returns>
  Public ReadOnly Property SelectQuery(Optional ByVal bArchive As Boolean = False) As String

    Get


      ' Joins each call row to its storage path, channel, card and record server. Path is the
      ' folder, plus the file name, plus an extension chosen from SaveType (1 or 2 give .WAV;
      ' unlisted values give .OUT). Rows are filtered to IsDeleted = 0 and by the GetChannels
      ' fragment, then sorted newest first by Persian date and time, which is what lets a TOP n
      ' prefix select the latest calls.
      Return " SELECT " & _
                 "i.[CallId], " & _
                 "i.[PlayLock],  " & _
                "i.[Played]," & _
                "rs.[ServerName] as ServerName , " & _
                " ca.[CardNum] as CardId, " & _
                " c.[ChannelNum] as ChannelId , " & _
                " c.[name] as ChannelName , " & _
                " [CallerID] as cid, " & _
                " [CallerIDType] as CIDType, " & _
                " [CallType] as CallType, " & _
                " [CallNumbers] as  HWCall,  " & _
                " [Duration] as Duration, " & _
                " [CallCenterSubscriber] as Subscribers, " & _
                " [RingCount] as RingCount,  " & _
                " [StartSaveMode], [EndSaveMode], " & _
                " [OfflineTone] as SWCall, " & _
                "[OfflineCid] as SWCid, " & _
                "  [CallCenterTone] as PBXCall , " & _
                "[CallCenterCid] as PBXCid ,  " & _
                " [StartSaveDataGregorian] as GregorianSaveDate, " & _
                " [StartSaveDatePersian]  as PersianSaveDate, " & _
                " [StartSaveTime] as SaveTime,  " & _
                " p.[Path] + " & _
                " i.[FileName] + " & _
                " CASE i.SaveType" & _
                " WHEN 0 THEN '.BIN' " & _
                "  WHEN 1 THEN '.WAV' " & _
                "WHEN 2 THEN '.WAV' " & _
                "WHEN 4 THEN '.tif' " & _
                "WHEN 5 THEN '.tls' " & _
                "WHEN 6 THEN '.MP3' " & _
                "ELSE '.OUT' " & _
                "END" & _
                " as Path , " & _
                " [WeekDay] as DayOfweek , " & _
                "[Comment], " & _
                " [Mdc] as Mdc,   " & _
                "[PRICallerId]," & _
                "[PRISubscriber], " & _
                " i.[CartablID], " & _
                "i.[FaxID],  " & _
                " i.[IsDeleted], " & _
                "i.[IsProcessed], " & _
                "i.[IsArchived], " & _
                " i.[PalsNumber],  " & _
                "  [PhoneBookID], " & _
                "i.[PhoneBookName] as PhoneBookName  " & _
                ", i.[SaveType] as SaveType," & _
                " i.[SecurityCartablId] as SecurityCartablId " & _
                " FROM [" & g_main.Setting.strCallInfoTable & "] i " & _
                " inner join OfflinePath p " & _
                " on  i.[LocationID] = p.[TF_Id]  " & _
                " inner join OfflineChannel c on c.ChannelId = i.ChannelId " & _
                " inner join OfflineCard ca on ca.CardId = c.CardId " & _
                " inner join OfflineRecordServers rs on  " & _
                " rs.[ServerId] = i.[RecordServerID]" & _
                " Where IsDeleted = 0 " & _
                clsVirtualCache.GetChannels() & " order by startsavedatepersian desc , startsavetime desc"


    End Get
  End Property

  ''' <summary>
  ''' Row count seen at the last poll; 0 means no baseline has been set yet.
  ''' </summary>
  Private m_iCount As Long
  Private m_prCount As Long

  Private m_r As New Collection(Of DataRow)
  Private m_da As New SqlClient.SqlDataAdapter
  Private m_tb As New DataTable
  ''' <summary>
  ''' Setting Count replaces the baseline that PrepareReport compares against; setting it to 0 makes
  ''' the next poll only record a count.
  ''' </summary>
  Public Property Count() As Long
    Get
      SyncLock m_obj
        Return m_iCount
      End SyncLock
    End Get
    Set(ByVal Value As Long)
      SyncLock m_obj
        m_iCount = Value
        m_prCount = Value
      End SyncLock
    End Set
  End Property
  ''' <summary>
  ''' Returns the live m_tb object rather than a copy, so its rows change whenever PrepareReport
  ''' clears and refills it.
  ''' </summary>
  Public Function Report() As DataTable
    Dim DataTable_Renamed As DataTable = Nothing
    SyncLock m_obj
      Try
        If m_tb IsNot Nothing Then
          DataTable_Renamed = m_tb
        End If
      Catch
        DataTable_Renamed = Nothing
      End Try
    End SyncLock
    Return DataTable_Renamed
  End Function
  ''' <summary>
  ''' Refresh data in online report 
  ''' </summary>
  Public Function PrepareReport(Optional ByVal bArchive As Boolean = True) As Boolean

    ' Returns False only when no connection is obtained; query errors are logged and the method
    ' still returns True.
    g_main.p_LogMgr.Addlog("Location: PrepareReport", EnumMdl.enmLogState.high)

    Dim sqlConn As New clsSQLConnection
    m_con = sqlConn.SimpleConnectToDB(m_con, "NorvivexCo")


    If m_con Is Nothing Then
      Return False
    End If

    ' This count covers every undeleted row in the call table, and it is used as is only when
    ' bArchive is False.
    Dim cmd As New SqlClient.SqlCommand("SELECT Count(*) as M FROM " & _
                                          g_main.Setting.strCallInfoTable & " where isDeleted = 0 ", m_con)

    If bArchive = True Then

      ' Check to see if a table exists in SQL Server
      Dim cmdCheckArch As New SqlClient.SqlCommand("SELECT 1 FROM sys.tables WHERE name = 'OfflineLocation'", m_con)

      Dim bExist As Boolean = False

      Try
        ' ExecuteScalar gives Nothing when the table is absent, so any result means the table
        ' exists; an error is treated as absent.
        bExist = (cmdCheckArch.ExecuteScalar IsNot Nothing)
      Catch ex As Exception
        bExist = False
      End Try

      ' When OfflineLocation exists the count also joins it on LocationID; otherwise only the
      ' channel, card and server joins are used. Both variants append the channel filter.
      If bExist Then


        cmd.CommandText = " SELECT Count(*) as M " & _
        " FROM [" & g_main.Setting.strCallInfoTable & "] i " & _
              " inner join OfflineLocation l " & _
              " on  i.[LocationID] = l.[LocationID]  " & _
              " inner join OfflineChannel c on c.ChannelId = i.ChannelId " & _
              " inner join OfflineCard ca on ca.CardId = c.CardId " & _
              " inner join OfflineRecordServers rs on  " & _
              " rs.[ServerId] = i.[RecordServerID]" & _
              "Where IsDeleted = 0  " & _
               clsVirtualCache.GetChannels()

      Else

        cmd.CommandText = " SELECT Count(*) as M " & _
              " FROM [" & g_main.Setting.strCallInfoTable & "] i " & _
                    " inner join OfflineChannel c on c.ChannelId = i.ChannelId " & _
                    " inner join OfflineCard ca on ca.CardId = c.CardId " & _
                    " inner join OfflineRecordServers rs on  " & _
                    " rs.[ServerId] = i.[RecordServerID]" & _
                    "Where IsDeleted = 0  " & _
                     clsVirtualCache.GetChannels()

      End If

      ' The longer timeout applies only to the joined count queries.
      cmd.CommandTimeout = 120
    End If

    Dim reader As SqlClient.SqlDataReader = Nothing
    SyncLock m_obj
      ' The table is emptied on every poll, so Report shows rows only after a poll that found new
      ' calls.
      m_tb.Clear()
    End SyncLock
    Try
      reader = cmd.ExecuteReader()
      ' A COUNT query without grouping returns exactly one row, so this reads the single value M.
      If reader.HasRows Then


        reader.Read()
        ' If a poll returns 0, m_iCount stays 0 and the next non-zero count becomes the baseline
        ' with no rows loaded. A count lower than m_iCount (calls deleted) becomes the new
        ' baseline, so the calls that arrive after it are loaded.
        Dim iCount As Long = reader("M")

        g_main.p_LogMgr.Addlog("In prepare online report", EnumMdl.enmLogState.high)
        If m_iCount = 0 Then
          'first time
          SyncLock m_obj
            m_iCount = iCount
          End SyncLock

        Else
          'n-1 time
          If iCount > m_iCount Then
            ' The reader has to be closed before the same connection runs the fill query.
            reader.Close()
            g_main.p_LogMgr.Addlog("In prepare online report count " & iCount.ToString, EnumMdl.enmLogState.high)
            ' Loads one more row than the number of new calls: with a baseline of 100 and a count
            ' of 103 this gives TOP 4, which is the three new calls plus the newest call already
            ' seen. The query text contains SELECT only once, so only the leading keyword changes.
            cmd.CommandText = SelectQuery(False).Replace("SELECT", "SELECT Top " & (iCount - m_iCount + 1).ToString & " ")

            ' Reuses cmd, and with it the connection and any 120-second timeout set above.
            m_da.SelectCommand = cmd
            SyncLock m_obj
              m_tb.Clear()
              ' Filling the table and moving the baseline happen under one lock, so the count and
              ' the rows change together.
              m_da.Fill(m_tb)

              m_iCount = iCount
            End SyncLock

          ElseIf iCount < m_iCount Then
            SyncLock m_obj
              m_iCount = iCount
            End SyncLock
          End If
        End If

      End If

    Catch ex As Exception
      ' Missing-table errors are not logged, but other errors are; in both cases the shared
      ' connection is closed before the next poll.
      If ex.Message.Contains("Invalid object name") = False Then
        g_main.p_LogMgr.Addlog(ex.Message & " in report online", EnumMdl.enmLogState.Mediume)
      End If

      Try
        If m_con IsNot Nothing Then
          m_con.Close()
        End If
      Catch

      End Try

    Finally
      ' The reader may already have been closed before the fill, or may never have opened; it is
      ' closed here only if it is still open.
      If reader IsNot Nothing Then
        If reader.IsClosed = False Then
          reader.Close()
        End If
      End If
    End Try

    ' Reached after a successful poll and also after a caught error.
    Return True
  End Function

  ''' <summary>
  ''' Lock object for m_iCount and m_tb; it is initialized with the instance, before any method
  ''' runs.
  ''' </summary>
  Private m_obj As New Object

  Private qSearch As New Queue

  Public Property SearchQueue() As Queue
    Get
      Return qSearch
    End Get
    Set(ByVal Value As Queue)
      qSearch = Value
    End Set
  End Property

  Public Sub New()


    ' Wraps the initial queue so that Enqueue and Dequeue on it are synchronized; a queue assigned
    ' later through SearchQueue replaces it exactly as given.
    qSearch = Queue.Synchronized(qSearch)

  End Sub

End Class
