Option Explicit On
Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography
Public Class clsSettingMgr
    Private m_fs As FileStream

    ''' <summary>
    ''' The content search runs only when the main config file existed. FindInFiles matches
    ''' top-level startup-folder files whose contents include "CydeTecConfig", not their names.
    ''' </summary>
    Public Function DelSeSetting() As Boolean
        Try
            Dim sConfigFile As String = Application.StartupPath & "\Config\CydeTecConfig.xml"
            If File.Exists(sConfigFile) Then
                File.Delete(sConfigFile)
                Dim files As Collections.ObjectModel.ReadOnlyCollection(Of String)
                files = My.Computer.FileSystem.FindInFiles(Application.StartupPath, "CydeTecConfig", True, FileIO.SearchOption.SearchTopLevelOnly)
                For i = 0 To files.Count - 1
                    If files(i).Contains("CydeTecConfig") Then
                        File.Delete(files(i))
                    End If

                Next i
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
