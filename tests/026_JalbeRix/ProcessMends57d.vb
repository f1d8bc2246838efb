Imports System.IO
Imports Xunit

''' <summary>
''' After a first run (JalbeRixRun) has made the test channel (mp3 output, silence detection on), two
''' more calls of it are added and JalbeRix runs again: a stereo call whose MP3 cannot be written (a
''' folder holds the MP3's name) and a call of sound, silent seconds and a partial last second of sound.
''' </summary>
Public Class JalbeRixMends57dRun
    Implements IDisposable

    Public StereoCall As Guid = Guid.NewGuid()
    Public TailCall As Guid = Guid.NewGuid()
    Public StereoFile As String
    Public TailMp3 As String
    Private m_service As Process

    Public Sub New()
        Dim first As New JalbeRixRun()
        first.Dispose()
        Dim tag As String = first.Tag
        Dim folder As String = Path.Combine(first.Dir, "arch", tag, "card1channel2")
        StereoFile = Path.Combine(folder, "st" & tag & ".WAV")
        RecorderWave.Write(StereoFile, "", Tone(16, 0.2, 425), 2)
        Directory.CreateDirectory(Path.Combine(folder, "st" & tag & ".MP3"))
        ' 2.5 s of sound, 3.5 s of silence and 0.75 s of sound: the PCM file holds six whole seconds,
        ' the last three of them silent, and the sound at the end lies in the partial seventh.
        Dim tail As New List(Of Double)(Tone(2.5, 0.2, 425))
        tail.AddRange(Tone(3.5, 0))
        tail.AddRange(Tone(0.75, 0.2, 425))
        RecorderWave.Write(Path.Combine(folder, "t" & tag & ".WAV"), "", tail.ToArray())
        TailMp3 = Path.Combine(folder, "t" & tag & ".MP3")
        AddCall(StereoCall, "st" & tag, first)
        AddCall(TailCall, "t" & tag, first)

        m_service = Start("JalbeRix.exe")
        WaitFor(Function() CInt(Scalar("SELECT COUNT(*) FROM OfflineCallInfo WHERE CallID IN (@p0, @p1) AND IsProcessed = -1", StereoCall, TailCall)) = 0, 90)
    End Sub

    ' A copy of the DTMF call's row, in the channel's own location, under a new file name.
    Private Sub AddCall(ByVal id As Guid, ByVal name As String, ByVal first As JalbeRixRun)
        Scalar("INSERT INTO OfflineCallInfo (CallID, RecordServerID, CardID, ChannelID, LocationID, FileName, SaveType, StartSaveDatePersian, StartSaveDataGregorian, StartSaveTime, " &
               "PersianStartSaveDateTime, GregorianStartSaveDateTime, WeekDay, StartSaveMode, EndSaveMode, Duration, CallType, FilesCount, CallerIDType, Played, PlayLock, IsDeleted, IsProcessed, IsArchived) " &
               "SELECT @p0, RecordServerID, CardID, ChannelID, (SELECT LocationID FROM OfflineLocation WHERE DBFolderName = @p1 AND ArchiveFolderName = 'arch'), @p2, 2, 14050923, 20261214, 93040, " &
               "0, 0, 1, 4, 4, 4, 32, 0, 1, 0, 0, 0, -1, 0 FROM OfflineCallInfo WHERE CallID = @p3", id, first.Dir, name, first.DtmfCall)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop](m_service)
    End Sub
End Class

Public Class ProcessMends57d
    Implements IClassFixture(Of JalbeRixMends57dRun)
    Private ReadOnly r As JalbeRixMends57dRun

    Public Sub New(ByVal run As JalbeRixMends57dRun)
        r = run
    End Sub

    <Fact>
    Public Sub StereoCallWhoseMp3Fails_KeepsItsWave()
        Assert.True(File.Exists(r.StereoFile), r.StereoFile)
        Assert.Equal("0", CStr(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", r.StereoCall)))
    End Sub

    <Fact>
    Public Sub TrailingSilenceBeforeAPartialSecond_IsCutAndTheLastSoundKept()
        Assert.Equal(1, CInt(Scalar("SELECT IsProcessed FROM OfflineCallInfo WHERE CallID = @p0", r.TailCall)))
        Dim wav As String = r.TailMp3 & ".wav"
        Process.Start(New ProcessStartInfo("lame", "--quiet --decode """ & r.TailMp3 & """ """ & wav & """") With {.UseShellExecute = False}).WaitForExit()
        Dim b() As Byte = File.ReadAllBytes(wav)
        ' The mean level of the last 0.3 s of the decoded 8 kHz 16-bit audio.
        Dim sum As Double = 0
        For i As Integer = b.Length - 4800 To b.Length - 2 Step 2
            sum += Math.Abs(BitConverter.ToInt16(b, i))
        Next
        Assert.True(sum / 2400 > 1000, "level at the end: " & sum / 2400)
    End Sub
End Class
