Imports System.IO
Imports Xunit

''' <summary>
''' After a first run (JalbeRixRun) has made the test server, channel and location, a cartable that
''' only deletes logs and a call matched by it through its numbers are added, and JalbeRix runs again.
''' </summary>
Public Class JalbeRixMends55Run
    Implements IDisposable

    Public VirtualCall As Guid = Guid.NewGuid()
    Private m_service As Process

    Public Sub New()
        Dim first As New JalbeRixRun()
        first.Dispose()
        Dim tag As String = first.Tag
        Scalar("INSERT INTO SecurityCartable (CartableName, CartableColor, Virtual, DelFiles, DelLogs) VALUES (@p0, '#000000', 0, 0, 1)", tag & "V")
        Scalar("INSERT INTO OfflineBlackList (iCartableId, chNum, iPercent, iUserId, chLastEditTime, chCreateTime) VALUES (@p0, '864209', 10, 0, '', '')",
               CInt(Scalar("SELECT ID FROM SecurityCartable WHERE CartableName = @p0", tag & "V")))
        RecorderWave.Write(Path.Combine(first.Dir, "arch", tag, "card1channel2", "v" & tag & ".WAV"), "", Tone(12, 0.2, 425))
        ' A copy of the DTMF call's row, in the channel's own location, with the cartable's number.
        Scalar("INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, " &
               "PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, Duration, CallType, FilesCount, CallerIDType, Played, PlayLock, IsDeleted, IsProcessed, IsArchived, CallNumbers) " &
               "SELECT @p0, RecordServerID, CardID, ChannelID, (SELECT LocationID FROM OfflineLocation WHERE DBFolderName = @p1 AND ArchiveFolderName = 'arch'), @p2, 2, 14050923, 20261214, 93030, " &
               "0, 0, 1, 4, 4, 4, 32, 0, 1, 0, 0, 0, -1, 0, '864209' FROM OfflineCallInfo WHERE CallID = @p3", VirtualCall, first.Dir, "v" & tag, first.DtmfCall)

        m_service = Start("JalbeRix.exe")
        WaitFor(Function() Scalar("SELECT CallID FROM OfflineCallInfo WHERE CallID = @p0 AND IsDeleted = 0 AND IsProcessed = -1", VirtualCall) Is Nothing, 60)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop](m_service)
    End Sub
End Class

Public Class ProcessMends55
    Implements IClassFixture(Of JalbeRixMends55Run)
    Private ReadOnly r As JalbeRixMends55Run

    Public Sub New(ByVal run As JalbeRixMends55Run)
        r = run
    End Sub

    <Fact>
    Public Sub CallOfADeleteLogsCartable_IsSavedAndMarkedDeleted()
        Assert.Equal(1, CInt(Scalar("SELECT IsDeleted FROM OfflineCallInfo WHERE CallID = @p0", r.VirtualCall)))
    End Sub
End Class
