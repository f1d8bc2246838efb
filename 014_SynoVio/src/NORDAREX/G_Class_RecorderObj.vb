' Opens access to a recording server's folders and confirms the target directory exists. When the
' server name is this computer it goes straight to the path; otherwise it first opens a network
' session. MakePath turns a server's local path into a UNC share path. ExistPhysicalFile checks a
' recording file and, when it is missing, swaps between the mp3 and wav extensions, passing the
' changed path and type back by reference.
Imports System.Threading
Imports NetworkApi

Namespace NORDAREX
    ''' <summary>
    ''' Holds the session and paths for one recording server. m_NORDAREX is replaced by a new CTHW on
    ''' every connect.
    ''' </summary>
    Public Class CRecorderServer

        Dim m_strName As String
        Dim m_strUserName As String
        Dim m_strPassword As String
        Dim m_strPath As String

        ''' <summary>
        ''' One session object per instance, reused by every connect attempt and retry.
        ''' </summary>
        Dim m_NET As New session
        Public m_NORDAREX As New CTHW

        ''' <summary>
        ''' Returns True only when the directory exists; any exception from the check is logged and
        ''' treated as not found.
        ''' </summary>
        Private Function ConnectToPath(ByVal sPath As String) As Boolean
            Try
                If My.Computer.FileSystem.DirectoryExists(sPath) = True Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                GVal.g_LogFile.AddLog("Error in Connecting to path " & ex.Message.Replace(".", ":") & ".")
                Return False
            End Try
        End Function

        Public Function ConnectToRecordServer(ByVal strServerName As String, ByVal strUserName As String, ByVal strPassword As String, ByVal sPath As String) As Boolean
            ' A fresh CTHW replaces the previous one at the start of every call, whether or not
            ' the connection then succeeds.
            m_NORDAREX = New CTHW()

            m_strName = strServerName
            m_strUserName = strUserName
            m_strPassword = strPassword

            Dim Result As Integer
            ' A case-insensitive name match means the server is this computer, so no session is
            ' opened and Result is set to 0, as on success.
            If UCase(My.Computer.Name) = UCase(m_strName) Then
                Result = 0
                GVal.g_LogFile.AddLog("Local, Don't need to open a session.")
            Else
RetryOpenSession:
                Result = m_NET.AddSession_NetUseAdd(m_strName, m_strUserName, m_strPassword)
            End If
            If Result = 0 Then
                m_strPath = ""
                GVal.g_LogFile.AddLog("Open a session for RecordServer : " & m_strName)

                sPath = CStr(MakePath(m_strName, sPath))
                If ConnectToPath(sPath) = True Then
                    nTry = 0
                    Return True
                Else
                    GVal.g_LogFile.AddLog("can not connect to nordarex path " & sPath)
                    ' A path failure is both logged and reported over the TCP server, while a
                    ' session failure below is only logged.
                    GVal.g_TCPServer.SendReport("can not connect to nordarex path " & sPath)
                    Return False
                End If
            Else
                ' nTry starts at 0, so the session is attempted at most four times, with a 500 ms
                ' pause before each retry.
                If nTry < 3 Then
                    Thread.Sleep(500)
                    nTry = nTry + 1
                    GoTo RetryOpenSession
                Else
                    GVal.g_LogFile.AddLog("Can not open a session for RecordServer : " & m_strName)
                    nTry = 0
                    Return False
                End If
            End If

        End Function

        ''' <summary>
        ''' Only clears the stored name, credentials and retry counter, and returns True.
        ''' </summary>
        Public Function DisconnectFromRecordServer() As Boolean
            m_strName = ""
            m_strUserName = ""
            m_strPassword = ""
            nTry = 0
            Return True
        End Function

        ''' <summary>
        ''' Shared by all instances, so retries counted by one instance carry over to a connect from
        ''' any other.
        ''' </summary>
        Shared nTry As Integer

        ''' <summary>
        ''' Server "REC1" with "D:\Voice" gives "\\REC1\D$\Voice", and a name matching this computer
        ''' returns the path unchanged. Every colon is replaced, not only the drive letter's.
        ''' </summary>
        Public Shared Function MakePath(ByVal strServerName As String, ByVal strLocalPath As String)
            Dim sPath As String
            If UCase(My.Computer.Name) = UCase(strServerName) Then 'Local
                sPath = strLocalPath
            Else 'Remote Server
                strLocalPath = strLocalPath.Replace(":", "$")
                sPath = "\\" + strServerName + "\" + strLocalPath
            End If
            Return sPath
        End Function

        ''' <summary>
        ''' Builds exactly the same path as MakePath.
        ''' </summary>
        Public Shared Function MakePathIP(ByVal strServerName As String, ByVal strLocalPath As String)
            Dim sPath As String
            If UCase(My.Computer.Name) = UCase(strServerName) Then 'Local
                sPath = strLocalPath
            Else 'Remote Server
                strLocalPath = strLocalPath.Replace(":", "$")
                sPath = "\\" + strServerName + "\" + strLocalPath
            End If
            Return sPath
        End Function

        Public Function ExistPhysicalFile(ByRef strPath As String, ByRef nSaveType As TFileType) As Boolean
            If My.Computer.FileSystem.FileExists(strPath) = True Then
                Return True
            End If

            GVal.g_LogFile.AddLog("There is not any file with this name --> change the type.")

            ' The last three characters are replaced whatever they are, so "a.mp3" is retried as
            ' "a.wav". Types without a case leave the path unchanged, so the second check repeats
            ' the first.
            Select Case nSaveType
                Case TFileType.mp3
                    nSaveType = TFileType.wavAlaw_8000HZ
                    strPath = strPath.Remove(strPath.Length - 3, 3)
                    strPath = strPath + "wav"
                Case TFileType.wavAlaw_8000HZ
                    nSaveType = TFileType.mp3
                    strPath = strPath.Remove(strPath.Length - 3, 3)
                    strPath = strPath + "mp3"
                Case TFileType.wav24_48000HZ
                    nSaveType = TFileType.mp3
                    strPath = strPath.Remove(strPath.Length - 3, 3)
                    strPath = strPath + "mp3"
            End Select

            ' Both arguments are ByRef, so the caller keeps the swapped path and type even when
            ' this check fails.
            If My.Computer.FileSystem.FileExists(strPath) = True Then
                GVal.g_LogFile.AddLog("New Path : " & strPath)
                Return True
            End If

            GVal.g_LogFile.AddLog("There is not any file with this name.")
            Return False
        End Function

    End Class
End Namespace

#Region "Enumerate"

Public Enum TCallType
    Manual = 0
    MissedCall = 16
    Incoming = 17
    Outgoing = 32
End Enum

Public Enum TIsProcessedVaue
    BeforeProcess = -1
    ProcessWithError
    ProcessSuccessfully
End Enum

Public Enum TFileType
    bin = 1
    wavAlaw_8000HZ
    wav24_48000HZ
    tif
    tls
    mp3
    wav24_8000HZ
End Enum

Public Enum TFaxResult
    IsFaxBeforeProcess = 0
    IsNotFax
    IsFaxWhitoutTiff
    IsFaxWhitTiff
End Enum

Public Enum TCartablValue
    Fax = 1
    Sell = 2
    Suport = 4
    Order = 8
    Technical = 16
    Personal = 32
    Internet = 64
End Enum

Public Enum TConnectionType
    byDefault = 0
    btName = 1
    byIP = 2
End Enum
Public Enum TDeleted
    NotDeleted = 0
    DeletedByUser = 1
    DeletedByRecycle = 2
End Enum

Public Enum TCallerIDType
    Dtmf = 1
    Fsk = 2
    Signaling = 3
End Enum

Public Enum TProgramName
    JalbeRixServer = 0
    JalbeRixClient = 1
    SoldeRel = 2
End Enum

Public Enum TRecordServerIsActiveInfo
    BeforeProcess = 0
    AfterProcess
    DisableByUser
    NotDelete
    Registered
    EmptyChannels
End Enum

#End Region
