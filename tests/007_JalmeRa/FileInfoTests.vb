Imports System.IO
Imports Xunit

Public Class FileInfoTests
    ' A recording path of another server becomes the path on that server's administrative share.
    <Fact>
    Public Sub RecordingPathOfAnotherServerBecomesAdminSharePath()
        clsFileInfo.m_sServerName = "RECSRV"
        Assert.Equal("\\RECSRV\D$\Media\1405\a.wav", clsFileInfo.GetFilePath("D:\Media\1405\a.wav"))
    End Sub

    ' A recording that is there passes the check; one that is missing is not found even after the
    ' reconnect to its server (through the network stand-in) is tried.
    <Fact>
    Public Sub CheckedPathFindsRecordingAndReconnectsForMissingOne()
        ' Recording paths are Windows paths; MONO_IOMAP=all lets their backslashes stand here.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "JalmeRaTests")
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "a.wav"), New Byte(43) {})
        Dim winDir As String = dir.Replace("/", "\")
        Assert.True(clsFileInfo.GetCheckedPath(winDir & "\a.wav", "RECSRV"))
        Assert.False(clsFileInfo.GetCheckedPath(winDir & "\gone\b.wav", "RECSRV"))
    End Sub
End Class
