' Opens and forgets network sessions to a recording server and builds paths to its files.
' ConnectToRecordServer stores the server name and credentials; unless the server is this
' computer, it calls AddSession_NetUseAdd and retries up to three more times, 500 ms apart.
' DisconnectFromRecordServer clears the stored values and the retry count. MakePath turns a local
' drive path into a UNC path on the server. ExistPhysicalFile checks for a file and, if it is
' missing, tries the mp3 or wav counterpart.
Imports NetworkApi

Namespace RecorderServer
Public Class CRecordServer

    Private m_strName As String
    Private m_strUserName As String
    Private m_strPassword As String
    Private m_NET As New NetworkApi.session

    Public Function ConnectToRecordServer(ByVal strServerName As String, ByVal strUserName As String, ByVal strPassword As String) As Boolean

        Try
            Dim nReturnValue As Integer


            m_strName = strServerName
            m_strUserName = strUserName
            m_strPassword = strPassword

            ' The name comparison ignores case. For the local machine no session is opened, and
            ' control jumps straight to the success branch with a result of 0.
            If UCase(My.Computer.Name) = UCase(m_strName) Then
                nReturnValue = 0
                g_LogFile.AddLog("Local, Don't need to open a session.")
                GoTo Check_Result
            End If

Try_Again:
            nReturnValue = m_NET.AddSession_NetUseAdd(m_strName, m_strUserName, m_strPassword)

Check_Result:
            If nReturnValue = 0 Then
                g_LogFile.AddLog("Open a session for RecordServer : " & m_strName)
                nTry = 0
                Return True
            Else
                ' nTry is Shared, so every instance uses the same retry count; it is reset after
                ' success, after the final failure and in DisconnectFromRecordServer.
                If nTry < 3 Then
                    System.Threading.Thread.Sleep(500)
                    nTry += 1
                    GoTo Try_Again
                Else
                    g_LogFile.AddLog("Can not open a session for RecordServer : " & m_strName)
                    nTry = 0
                    Return False
                End If
            End If

        Catch ex As Exception
            ' After reporting the exception, the function reaches End Function and returns the
            ' Boolean default, False.
            g_TCPServer.SendReport("#### Error in Openning Session: " & ex.Message)
            g_LogFile.AddLog("ex in Session openning: " & ex.Message)
        End Try

    End Function

    Public Function DisconnectFromRecordServer() As Boolean

        ' Only clears the stored name, credentials and retry count; no call is made on m_NET.
        m_strName = ""
        m_strUserName = ""
        m_strPassword = ""
        nTry = 0

    End Function

    Public Function MakePath(ByVal strServerName As String, ByVal strLocalPath As String)
        Dim strTarget As String

        If UCase(My.Computer.Name) = UCase(strServerName) Then
            Return strLocalPath
        End If

        ' Every colon becomes $, so server "REC1" and "D:\Voice\a.wav" give
        ' "\\REC1\D$\Voice\a.wav".
        strLocalPath = strLocalPath.Replace(":", "$")
        strTarget = "\\" & strServerName & "\" & strLocalPath

        Return strTarget
    End Function

    Public Function ExistPhysicalFile(ByRef strPath As String, ByRef nSaveType As TFileType) As Boolean

        If My.Computer.FileSystem.FileExists(strPath) Then
            Return True
        End If

        g_LogFile.AddLog("There is not any file with this name --> change the type.")

        Select Case nSaveType
            Case TFileType.mp3
                nSaveType = TFileType.wavAlaw_8000HZ

                ' Swaps the last three characters for the other extension, so "x.mp3" becomes
                ' "x.wav". Both ByRef values stay changed even if the second check fails. Other
                ' types leave the path as it is, so the second check repeats the first.
                strPath = strPath.Remove((strPath.Length - 3), 3)
                strPath = strPath & "wav"
            Case TFileType.wavAlaw_8000HZ
                nSaveType = TFileType.mp3

                strPath = strPath.Remove((strPath.Length - 3), 3)
                strPath = strPath & "mp3"
            Case TFileType.wav24_48000HZ
                nSaveType = TFileType.mp3

                strPath = strPath.Remove((strPath.Length - 3), 3)
                strPath = strPath & "mp3"
        End Select

        If My.Computer.FileSystem.FileExists(strPath) Then
            g_LogFile.AddLog("New Path : " & strPath)
            Return True
        End If

        g_LogFile.AddLog("There is not any file with this name.")
        Return False
    End Function

    Private Shared nTry As Integer
End Class
End Namespace
