''' <summary>
''' Main class
''' </summary>
Public Class clsMain
    Implements NorvivexDlls

#Region "Class Variable Defination"

    ''' <summary>
    ''' Main creates a new server on every call and returns it, so this field holds the server from
    ''' the latest Main call.
    ''' </summary>
    Public Shared g_TCPServer As clsTCPServer
    ''' <summary>
    ''' Main sets this to the log manager's result, cast to the text log manager type; the log file
    ''' name is the first parameter's text with spaces removed, followed by "TCPConnection.txt".
    ''' </summary>
    Public Shared g_LogMgr As TC_LogMgr.clsMain.clsTextLogManager
    Public Shared g_Path As String = System.Environment.CurrentDirectory
    Public Shared g_ProgramName As String = "NorvivexLoginServer"
    ''' <summary>
    ''' This is only a default; Main overwrites it with its second parameter.
    ''' </summary>
    Public Shared g_PortNumber As Integer = 3030
    ''' <summary>
    ''' Lines are joined with Chr(10) &amp; Chr(13), and g_ProgramName is built in when the type
    ''' loads. Main rebuilds this same text when its second argument is empty.
    ''' </summary>
    Public Shared g_Help As String = "-------------------------- symbols Description --------------------------" & Chr(10) & Chr(13) & "*    : Comment" & Chr(10) & Chr(13) & "**   : Events" & Chr(10) & Chr(13) & ".    : End of masaage " & Chr(10) & Chr(13) & "-------------------------- Commands Description --------------------------" & Chr(10) & Chr(13) & "*CLIENTS LIST?             => Get the list of Clients." & Chr(10) & Chr(13) & "*LOGOUT!                   => LogOut From " & g_ProgramName & "." & Chr(10) & Chr(13) & "*ABOUT?                    => Get " & g_ProgramName & " Version." & Chr(10) & Chr(13) & "*NOTE: " & Chr(10) & Chr(13) & "*In hyperterminal use 'Simplified Arabic Fixed' font." & Chr(10) & Chr(13)
    Public Shared g_Version As String = ""
    ''' <summary>
    ''' Main stores its fourth parameter here unchanged; this class only keeps it.
    ''' </summary>
    Public Shared g_Sub As System.Delegate = Nothing
    Public Shared g_UserName As String = "Norvivex"
    Public Shared g_Password As String = "<PASSWORD>"
    'Make this variable Shared to see the value of it as same to all clients
    Public Shared g_bHasOuterHandler As Boolean = False

#End Region

    Public Sub New()

    End Sub

#Region "Load and Destroy"

    ''' <summary>
    ''' param3 must be a string array with at least three entries (path, help text, version), or
    ''' indexing throws. param5 is never read. The log manager is built from args(0) before g_Path
    ''' is set.
    ''' </summary>
    Public Function Main(ByVal param1 As Object, ByVal param2 As Object, ByVal param3 As Object, ByVal param4 As Object, ByVal param5 As Object) As Object Implements NorvivexDlls.Main
        Dim oLogMgr As New TC_LogMgr.clsMain()
        Dim args() As String = param3
        g_LogMgr = CType(oLogMgr.Main(args(0), param1.ToString().Replace(" ", "") & "TCPConnection.txt", Nothing, Nothing, Nothing), TC_LogMgr.clsMain.clsTextLogManager)

        g_TCPServer = New clsTCPServer
        ' param2 is converted to Integer implicitly, so a non-numeric value fails at run time.
        g_PortNumber = param2
        g_Path = args(0)
        ' An empty second argument restores the default help text instead of leaving it blank.
        If args(1).Length > 0 Then
            g_Help = args(1)
        Else
            g_Help = "-------------------------- symbols Description --------------------------" & Chr(10) & Chr(13) & "*    : Comment" & Chr(10) & Chr(13) & "**   : Events" & Chr(10) & Chr(13) & ".    : End of masaage " & Chr(10) & Chr(13) & "-------------------------- Commands Description --------------------------" & Chr(10) & Chr(13) & "*CLIENTS LIST?             => Get the list of Clients." & Chr(10) & Chr(13) & "*LOGOUT!                   => LogOut From " & g_ProgramName & "." & Chr(10) & Chr(13) & "*ABOUT?                    => Get " & g_ProgramName & " Version." & Chr(10) & Chr(13) & "*NOTE: " & Chr(10) & Chr(13) & "*In hyperterminal use 'Simplified Arabic Fixed' font." & Chr(10) & Chr(13)
        End If
        g_Version = args(2)
        g_Sub = param4
        Return g_TCPServer

    End Function

#End Region

#Region "Totaly Outer"

    '(i) You should understand that this is an Interface. You are reciving the object that Implemeted this interface
    '(ii) Like: Implements clsMain.UnHanledCommand
    '(iii) Then you pass a delegate of clsMain._dlgUnHandledCommandReceived type
    '(iv) Too you pass a refrance Paramerter that will represent the client itself. 
    Public Interface UnHanledCommand
        Function OnUnHandledCommandReceived(ByVal sCommand As String) As String
    End Interface
    ''' <summary>
    ''' Because client is ByRef, the handler can replace the caller's client reference.
    ''' </summary>
    Public Delegate Sub _dlgUnHandledCommandReceived(ByVal sS As String, ByRef client As clsClient)

#End Region

End Class
