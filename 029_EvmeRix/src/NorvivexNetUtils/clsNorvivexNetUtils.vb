' Lists machines on the network through the NetServerEnum API and connects to a remote name
' through the WNet API. Each enumeration call fills a native buffer with 24-byte SERVERINFO_101
' records. The code steps through them, copies each record into the managed structure, turns its
' name pointer into a String through PointerToString, and then frees the buffer. EnumNetServer
' lists general servers, then calls EnumSQLServers for machines flagged as running SQL Server, and
' returns only the hosts whose names appear in both lists, as HostServer objects with
' HaveSQLServer set. Native pointers are carried as Integer values throughout.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ControlChars

Namespace NorvivexNetUtils
Public Class clsNorvivexNetUtils
    Private Const NO_ERROR As Integer = 0
    Private Const ERROR_CANCELLED As Integer = 1223 '  The operation was canceled by the user.
    Private Const RESOURCETYPE_ANY As Integer = 0
    ''' <summary>
    ''' ConnectToServer adds CONNECT_PROMPT and CONNECT_INTERACTIVE to give 24, which lets the
    ''' system show a credentials dialog.
    ''' </summary>
    Private Const CONNECT_INTERACTIVE As Integer = 8
    Private Const CONNECT_PROMPT As Integer = 16
#Region " Error code constants can be found in Winerror.h "
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_MORE_DATA As Integer = 234
#End Region
#Region " Server type constants can be found in Lmserver.h "
    ''' <summary>
    ''' Matches SERVERINFO_101: six Integer fields of 4 bytes each. This is the stride used to walk
    ''' the enumeration buffer.
    ''' </summary>
    Private Const SIZE_SI_101 As Integer = 24
    Private Const SV_TYPE_WORKSTATION As Integer = &H1
    Private Const SV_TYPE_SERVER As Integer = &H2
    ''' <summary>
    ''' The only server types requested in this class are this one and SV_TYPE_SERVER; the other
    ''' flags are declared alongside them.
    ''' </summary>
    Private Const SV_TYPE_SQLSERVER As Integer = &H4
    Private Const SV_TYPE_DOMAIN_CTRL As Integer = &H8
    Private Const SV_TYPE_DOMAIN_BAKCTRL As Integer = &H10
    Private Const SV_TYPE_TIME_SOURCE As Integer = &H20
    Private Const SV_TYPE_AFP As Integer = &H40
    Private Const SV_TYPE_NOVELL As Integer = &H80
    Private Const SV_TYPE_DOMAIN_MEMBER As Integer = &H100
    Private Const SV_TYPE_PRINTQ_SERVER As Integer = &H200
    Private Const SV_TYPE_DIALIN_SERVER As Integer = &H400
    Private Const SV_TYPE_XENIX_SERVER As Integer = &H800
    Private Const SV_TYPE_SERVER_UNIX As Integer = SV_TYPE_XENIX_SERVER
    Private Const SV_TYPE_NT As Integer = &H1000
    Private Const SV_TYPE_WFW As Integer = &H2000
    Private Const SV_TYPE_SERVER_MFPN As Integer = &H4000
    Private Const SV_TYPE_SERVER_NT As Integer = &H8000
    Private Const SV_TYPE_POTENTIAL_BROWSER As Integer = &H10000
    Private Const SV_TYPE_BACKUP_BROWSER As Integer = &H20000
    Private Const SV_TYPE_MASTER_BROWSER As Integer = &H40000
    Private Const SV_TYPE_DOMAIN_MASTER As Integer = &H80000
    Private Const SV_TYPE_SERVER_OSF As Integer = &H100000
    Private Const SV_TYPE_SERVER_VMS As Integer = &H200000
    Private Const SV_TYPE_WINDOWS As Integer = &H400000
    Private Const SV_TYPE_DFS As Integer = &H800000
    Private Const SV_TYPE_CLUSTER_NT As Integer = &H1000000
    Private Const SV_TYPE_TERMINALSERVER As Integer = &H2000000
    Private Const SV_TYPE_CLUSTER_VS_NT As Integer = &H4000000
    Private Const SV_TYPE_DCE As Integer = &H10000000
    Private Const SV_TYPE_ALTERNATE_XPORT As Integer = &H20000000
    Private Const SV_TYPE_LOCAL_LIST_ONLY As Integer = &H40000000
    Private Const SV_TYPE_DOMAIN_ENUM As Integer = &H80000000
    Private Const SV_TYPE_ALL As Integer = &HFFFFFFFF
#End Region
    ''' <summary>
    ''' String fields are held as Integer pointers. ConnectToServer fills lpRemoteName with a BSTR
    ''' that it allocates before the call and frees after it.
    ''' </summary>
    Private Structure NETRESOURCE
        Dim dwScope As UInteger
        Dim dwType As UInteger
        Dim dwDisplayType As UInteger
        Dim dwUsage As UInteger
        Dim lpLocalName As Integer
        Dim lpRemoteName As Integer
        Dim lpComment As Integer
        Dim lpProvider As Integer
    End Structure
    ''' <summary>
    ''' Declared Unicode, so lpName is marshalled as UTF-16. A nonzero fForce drops the connection
    ''' even when it has open files.
    ''' </summary>
    Private Declare Unicode Function WNetCancelConnection Lib "MPR" _
        Alias "WNetCancelConnectionW" _
        (ByVal lpName As String, ByVal fForce As Integer) _
            As UInteger
    Private Declare Auto Function WNetUseConnection Lib "MPR" Alias "WNetUseConnectionW" (ByVal hWndOwner As Integer, ByRef lpNetResource As NETRESOURCE, ByVal lpUsername As Integer, ByVal lpPassword As Integer, ByVal dwFlags As UInteger, ByVal lpAccessName As Integer, ByRef lpBufferSize As UInteger, ByRef lpResult As UInteger) As UInteger
    ''' <summary>
    ''' This overload takes a managed String and returns a new BSTR pointer. The Integer overload
    ''' further down copies from a native pointer instead.
    ''' </summary>
    Private Declare Unicode Function SysAllocString Lib "OLEAUT32" Alias "SysAllocString" (ByVal sz As String) As Integer
    Private Declare Auto Sub SysFreeString Lib "OLEAUT32" Alias "SysFreeString" (ByVal bstr As Integer)
    Private Structure SERVER_INFO_101
        Dim dwPlatformId As Long
        Dim lpszServerName As Long
        Dim dwVersionMajor As Long
        Dim dwVersionMinor As Long
        Dim dwType As Long
        Dim lpszComment As Long
    End Structure
    Private Declare Ansi Function NetServerEnum Lib "netapi32.dll" Alias "NetServerEnum" (ByVal servername As String, ByVal level As Integer, ByRef buffer As Integer, ByVal prefmaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal servertype As Integer, ByVal domain As String, ByRef resumehandle As Integer) As Integer
    Private Declare Function NetApiBufferFree Lib "netapi32.dll" (ByVal BufPtr As Integer) As Integer
    ''' <summary>
    ''' This is the structure the code copies into. Its Integer fields make it 24 bytes, matching
    ''' SIZE_SI_101, whereas SERVER_INFO_101 above, with Long fields, would be 48.
    ''' </summary>
    Private Structure SERVERINFO_101
        Dim dwPlatformId As Integer
        Dim lpszServerName As Integer
        Dim dwVersionMajor As Integer
        Dim dwVersionMinor As Integer
        Dim dwType As Integer
        Dim lpszComment As Integer
    End Structure
    ''' <summary>
    ''' Copies cbCopy bytes from a native address straight into the structure.
    ''' </summary>
    Private Declare Sub RtlMoveMemory Lib "KERNEL32" Alias "RtlMoveMemory" (ByRef hpvDest As SERVERINFO_101, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
#Region " For converting a pointer to a string "
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure TVariant
        Public vt As Short
        Public wr1 As Short
        Public wr2 As Short
        Public wr3 As Short
        Public bstr As Integer
        Public temp As Integer
    End Structure
    ''' <summary>
    ''' A second overload that copies the TVariant's bytes onto an Object parameter, which is
    ''' marshalled as a VARIANT.
    ''' </summary>
    Private Declare Sub RtlMoveMemory Lib "KERNEL32" Alias "RtlMoveMemory" (ByRef hpvDest As Object, ByRef hpvSource As TVariant, ByVal cbCopy As Integer)
    Private Declare Function lstrcpyW Lib "KERNEL32" Alias "lstrcpyW" (ByVal lpszDest As String, ByVal lpszSrc As Integer) As Integer
    Private Declare Function SysAllocString Lib "OLEAUT32" Alias "SysAllocString" (ByVal lpszSrc As Integer) As Integer
    Private Declare Function VariantClear Lib "OLEAUT32" Alias "VariantClear" (ByRef var As TVariant) As Integer
    ''' <summary>
    ''' Copies the native UTF-16 string into a BSTR and wraps it in a string-typed VARIANT, which is
    ''' 16 bytes: four Shorts, then two Integers. Marshalling that into an Object yields a managed
    ''' String. The marshaler frees that BSTR with the native VARIANT, so the local copy lets go of it
    ''' before VariantClear.
    ''' </summary>
    Private Function PointerToString(ByVal lpszString As Integer) As String
        Dim szString As Object
        Dim vBStr As TVariant
        ' VariantType.String carries the value of the string VARIANT type tag, so the 16 copied
        ' bytes read back as a string VARIANT.
        vBStr.vt = Microsoft.VisualBasic.VariantType.String
        vBStr.bstr = SysAllocString(lpszString)
        szString = Microsoft.VisualBasic.VariantType.Null
        RtlMoveMemory(szString, vBStr, 16)
        vBStr.bstr = 0
        VariantClear(vBStr)
        Return szString
    End Function
#End Region
    ''' <summary>
    ''' Runs the same enumeration as EnumNetServer, filtered to machines advertising SQL Server, and
    ''' returns their names as plain Strings.
    ''' </summary>
    Private Function EnumSQLServers() As Collections.ArrayList
        Dim arrServers As New Collections.ArrayList
        Dim server_info As SERVERINFO_101, start_struct As Integer
        Dim i, entries_read, total_entries, res As Integer, resume_handle As Long
        Dim level, buffer, prefered, servertype As Integer
        ' Passing Nothing for both servername and domain asks the local machine about its primary
        ' domain.
        Dim servername As String = Nothing, domain As String = Nothing
        level = 101
        buffer = 0
        ' A value of -1 lets the API allocate a buffer large enough for all entries.
        prefered = -1
        entries_read = 0
        total_entries = 0
        servertype = SV_TYPE_SQLSERVER
        resume_handle = 0
        Do
            ' Retrieve the list of server:
            res = NetServerEnum(servername, level, buffer, prefered, entries_read, total_entries, servertype, domain, resume_handle)
            ' ERROR_MORE_DATA still delivers entries_read records, so both codes are handled
            ' alike. A success with zero entries falls through to the failure message.
            If (res = ERROR_SUCCESS Or res = ERROR_MORE_DATA) And entries_read > 0 Then
                ' Loop through the servers and add them to the array:
                start_struct = buffer
                ' With the buffer at address 1000 and three entries, records are read at 1000,
                ' 1024 and 1048.
                For i = 1 To entries_read
                    RtlMoveMemory(server_info, start_struct, SIZE_SI_101)

                    arrServers.Add(PointerToString(server_info.lpszServerName))

                    start_struct = start_struct + SIZE_SI_101
                Next i
            Else
                ' Shows the raw error number returned by the API.
                MsgBox("NetServerEnum failed: " & res)
            End If
            ' Freed on every pass, including a failed one, after all names have been copied out.
            NetApiBufferFree(buffer)
        Loop While entries_read < total_entries And resume_handle <> 0
        Return arrServers
    End Function
    Public Function EnumNetServer() As Collections.ArrayList
        Dim arrServers As New Collections.ArrayList
        Dim server_info As SERVERINFO_101, start_struct As Integer
        Dim i, entries_read, total_entries, res As Integer, resume_handle As Long
        Dim level, buffer, prefered, servertype As Integer
        Dim servername As String = Nothing, domain As String = Nothing

        level = 101
        buffer = 0
        prefered = -1
        entries_read = 0
        total_entries = 0
        servertype = SV_TYPE_SERVER
        resume_handle = 0
        Do
            ' Retrieve the list of server:
            res = NetServerEnum(servername, level, buffer, prefered, entries_read, total_entries, servertype, domain, resume_handle)
            If (res = ERROR_SUCCESS Or res = ERROR_MORE_DATA) And entries_read > 0 Then
                ' Loop through the servers and add them to the array:
                start_struct = buffer
                For i = 1 To entries_read
                    RtlMoveMemory(server_info, start_struct, SIZE_SI_101)

                    Dim HostServer As New HostServer
                    HostServer.Name = PointerToString(server_info.lpszServerName)
                    ' Both flags start False. EnumNetServer later sets HaveSQLServer for matching
                    ' hosts and leaves HaveTVSServer unchanged.
                    HostServer.HaveSQLServer = False
                    HostServer.HaveTVSServer = False
                    arrServers.Add(HostServer)

                    start_struct = start_struct + SIZE_SI_101
                Next i
            Else
                MsgBox("NetServerEnum failed: " & res)
            End If
            NetApiBufferFree(buffer)
        Loop While entries_read < total_entries And resume_handle <> 0
        Dim uServer As HostServer
        Dim arrSQLServers As Collections.ArrayList
        ' The SQL Server list is fetched only after the general list is complete, so the two
        ' enumerations run one after the other.
        arrSQLServers = EnumSQLServers()
        Dim arrServersWithSQL As New Collections.ArrayList
        If Not arrSQLServers Is Nothing Then
            ' Each general server is compared with every SQL name. A host matching twice is added
            ' twice, and hosts with no match are dropped from the result.
            For i = 0 To arrServers.Count - 1
                For n = 0 To arrSQLServers.Count - 1
                    uServer = arrServers.Item(i)
                    If arrSQLServers.Item(n) = uServer.Name Then
                        uServer.HaveSQLServer = True
                        arrServersWithSQL.Add(uServer)
                    End If
                Next
            Next
        End If
        Return arrServersWithSQL
    End Function
    ''' <summary>
    ''' Returns the WNetUseConnection result code: NO_ERROR on success, or ERROR_CANCELLED if the
    ''' user dismisses the prompt.
    ''' </summary>
    Public Function ConnectToServer(ByVal hwndOwner As Integer, ByVal lpServerName As String) As UInteger
        Dim Net_Resource As NETRESOURCE
        ' RESOURCETYPE_ANY with no local name makes a connection without mapping a drive letter.
        Net_Resource.dwType = RESOURCETYPE_ANY
        Net_Resource.lpLocalName = 0
        Net_Resource.lpRemoteName = SysAllocString(lpServerName)
        Net_Resource.lpProvider = 0

        Dim iresult As UInteger
        iresult = 0

        Dim ilngResult As UInteger
        ' Any existing connection to the same name is dropped first, forcibly, before the new one
        ' is made.
        ilngResult = WNetCancelConnection(lpServerName, 1)
        ilngResult = WNetUseConnection(hwndOwner, Net_Resource, 0, 0, CONNECT_PROMPT + CONNECT_INTERACTIVE, 0, iresult, 0)

        ' The BSTR from SysAllocString is freed once the call returns, since the structure only
        ' pointed at it.
        SysFreeString(Net_Resource.lpRemoteName)
        Return ilngResult

    End Function
End Class
End Namespace
