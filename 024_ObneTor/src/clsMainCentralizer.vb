Imports NorvivexSqlConfig
Imports NorvivexDtmf
Imports System.Threading
Imports System.Threading.Timer
Imports System.Data.SqlClient
Imports InterceptionResolving
Imports ObneTor.mdlMain
''' <summary>
''' Keeps the two archive services running: every fifteen minutes it starts whichever of them is
''' stopped. The timer is created in the constructor, so checks begin without any call to Enable.
''' </summary>
Public Class clsOfflineMaintenace
    ''' <summary>
    ''' Held in a field so the timer stays reachable; a System.Threading.Timer with no live
    ''' reference can be collected and stop firing.
    ''' </summary>
    Dim m_timer As System.Threading.Timer
    Private Function Kill(ByVal name As String) As Boolean
        Try

            Dim p As Process() = Process.GetProcessesByName("")
            For i As Integer = 0 To p.Length - 1
                Try
                    p(i).Kill()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Calls Start only when the service is not Running. Any error, such as an unknown service name
    ''' or a pending state, is swallowed and retried on the next tick.
    ''' </summary>
    Private Sub StartService(ByVal name As String)
        Try
            Dim sr As New ServiceProcess.ServiceController(name)
            If sr.Status = ServiceProcess.ServiceControllerStatus.Running Then

            Else
                sr.Start()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Timer callback, run on a thread-pool thread.
    ''' </summary>
    Private Sub timer_StartServices(ByVal state As Object)
        Try
            StartService("SynoVio")
            StartService("JalbeRix")
        Catch ex As Exception

        End Try

    End Sub
    Public Sub New()
        ' 900000 ms is 15 minutes, used as both due time and period, so the first check runs 15
        ' minutes after construction.
        m_timer = New System.Threading.Timer(AddressOf timer_StartServices, Nothing, 900000, 900000)

    End Sub
End Class
Public Class clsMainCentralizer

    Public m_l As clsLogManager
    Public m_dbglg As clsLogManager
    Public m_Server As clsTCPServer
    Private m_rsMgr As clsRecordsServersMgr
    Dim m_tr As Thread
    Private m_onlinephoneBook As clsOnlineFindContact
    Private m_phonebookupdate As clsPhoneBookUpdate
    Private m_mincalldelete As clsDeleteMinCalls
    Private m_EnvMaintenance As clsEnviromentMaintenance

    Private m_bActive As Boolean = True
    Dim m_env As clsPrepareEnviroment
    Dim m_OfflieMaintenance As clsOfflineMaintenace

    Public m_ArchiveServerClient As clsArchiveServerClient

    ReadOnly Property RecordsServersMGR() As clsRecordsServersMgr
        Get
            Return m_rsMgr
        End Get
    End Property
    ''' <summary>
    ''' Default property: True when the manager holds an entry under that server name.
    ''' </summary>
    Default ReadOnly Property isAlive(ByVal sServer As String) As Boolean
        Get
            Return m_rsMgr.Contains(sServer)
        End Get

    End Property
    Public ReadOnly Property RecordServer(ByVal sServer As String) As clsRecordsServerClient
        Get
            Return m_rsMgr.Item(sServer)
        End Get

    End Property

    ReadOnly Property OnlinePhoneBook() As clsOnlineFindContact
        Get
            Return m_onlinephoneBook
        End Get
    End Property
    ReadOnly Property UpdatePhoneBook() As clsPhoneBookUpdate
        Get
            Return m_phonebookupdate
        End Get
    End Property


    Private Sub tr_Connect()
        Try
            m_phonebookupdate.Enable = True
            m_onlinephoneBook.Enable = True
            m_mincalldelete.Enable = True

        Catch ex As Exception

        End Try

        ' Kept outside the Try so the records server manager is enabled even when enabling one of
        ' the jobs throws.
        m_rsMgr.Enable = True
        Try
            m_ArchiveServerClient.EnableConnection = True
            m_ArchiveServerClient.EnableMsg = True
            m_ArchiveServerClient.EnableCommands = True
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Enable()
        Try
            ' A thread can be started once. A second Enable throws here, and the catch skips every
            ' step below.
            m_tr.Start()
            m_Server.Enable = True

            ' Creates one alarm object per value from 2024 to 2027 inclusive, four in all, and
            ' keeps no reference to them.
            For iPort As Integer = 2024 To 2027
                Dim alarm As New clsUDPGeneralAlarm(iPort)

            Next
            m_env.AuthorizeApplication()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A throw at any step stops the remaining steps, so components later in the list stay enabled.
    ''' </summary>
    Public Sub Disable()
        Try
            m_bActive = False
            If (Not m_rsMgr Is Nothing) Then
                m_rsMgr.DisConnectAll()

            End If
            m_onlinephoneBook.Enable = False
            m_phonebookupdate.Enable = False
            m_mincalldelete.Enable = False

            m_rsMgr.Enable = False
            m_Server.Enable = False
            m_Server.Clients.CloseAllClient()
            clsSQLConnection.g_bActive = False
            m_ArchiveServerClient.EnableConnection = False
            m_ArchiveServerClient.EnableMsg = False
            m_ArchiveServerClient.EnableCommands = False

        Catch ex As Exception

        End Try


    End Sub

    Sub New()
        m_l = New clsLogManager
        ' Created unstarted; Enable starts it.
        m_tr = New System.Threading.Thread(AddressOf tr_Connect)

        m_onlinephoneBook = New clsOnlineFindContact
        m_mincalldelete = New clsDeleteMinCalls
        m_phonebookupdate = New clsPhoneBookUpdate
        m_rsMgr = New clsRecordsServersMgr(m_l)

        m_Server = New clsTCPServer


        m_EnvMaintenance = New clsEnviromentMaintenance

        ' Constructing this starts its fifteen-minute timer.
        m_OfflieMaintenance = New clsOfflineMaintenace

        m_ArchiveServerClient = New clsArchiveServerClient(m_l)

        m_env = New clsPrepareEnviroment

        ' Debug log used by clsCreateTables, created with logging switched off.
        m_dbglg = New clsLogManager("DBGLog")
        m_dbglg.m_enable = False

    End Sub

End Class
