''' <summary>
''' The archive folder on disk: m_strArchivePath plus the current folder name.
''' </summary>
Partial Public Class CArchive

    ''' <summary>
    ''' Creates the current archive folder (and its Access copy); True when the folder exists
    ''' afterwards.
    ''' </summary>
    Private Function CreatePhysicalArchiveFolder() As Boolean
        Try
            Dim strFolder As String = m_strArchivePath & m_ArchiveFolderInfo.strFolderName
            If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
                My.Computer.FileSystem.CreateDirectory(strFolder)
            End If
            GVal.g_LogFile.AddLog("Create archive folder : " & strFolder)
            CreateAccessFile()
            Return My.Computer.FileSystem.DirectoryExists(strFolder)
        Catch ex As Exception
            GVal.g_LogFile.AddLog("ex in CreatePhysicalArchiveFolder : " & ex.Message)
            GVal.g_TCPServer.SendReport("ex in CreatePhysicalArchiveFolder : " & ex.Message)
            Return False
        End Try
    End Function

End Class
