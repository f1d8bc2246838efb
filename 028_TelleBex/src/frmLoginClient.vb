Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' The login client's main form (clsClient calls it frmMain). It gets the connection string from the settings
''' (003's Config\TelleBexConfig.xml) or from a login server (found by clsFindLoginServer, asked by clsClient), lists
''' the users of [User], checks the typed password against the stored one and hands over to the plug-in that the
''' settings name (DllPath). It stays (hidden) while a window of the plug-in is open.
''' </summary>
Public Class frmLoginClient
    Public Enum TConnectionType
        ByConnectionString
        ByLoginServer
    End Enum

    Public Const DefaultDll As String = "CydeTec.dll"
    Public Const WrongLogIn As String = "The user name or the password is not correct."

    Public ConnectionType As TConnectionType = TConnectionType.ByConnectionString
    Public m_connectionInfo As New clsConnectionInfo
    Public m_LoginServerconnectionString As ArrayList
    Public nConCounter As Integer = 0
    Public sIP As String = ""
    Public m_UserInfo As NorvivexSecurityManager.TUserInfo

    Public Delegate Sub dlgConnectionStateChanged(ByVal state As enmConnectionState, ByVal iCount As Integer)
    Public Delegate Sub dlgMsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
    Public _dlgConnectionStateChanged As dlgConnectionStateChanged
    Public _dlgMsgReceived As dlgMsgReceived

    Private m_client As clsClient
    Private m_finder As clsFindLoginServer

    Public Sub New()
        InitializeComponent()
        _dlgConnectionStateChanged = AddressOf ConnectionStateChanged
        _dlgMsgReceived = AddressOf MsgReceived
    End Sub

    Private Sub frmLoginClient_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_connectionInfo.CheckSetting(True)
        txtConnectionString.Text = m_connectionInfo.sConnectingString
        For Each s As String In m_connectionInfo.sLastLoginUsers
            If s.Length > 0 AndAlso Not cmbUser.Items.Contains(s) Then cmbUser.Items.Add(s)
        Next
        If cmbUser.Items.Count > 0 Then cmbUser.SelectedIndex = 0
        If txtConnectionString.Text.Length > 0 Then
            rbConnectionString.Checked = True
            If ConnectToSql() Then LoadUsers()
        Else
            rbLoginServer.Checked = True
        End If
    End Sub

#Region "Connection"
    ''' <summary>The connection string in use: the typed/settings one, or the login server's.</summary>
    Public Function CurrentConnectionString() As String
        If ConnectionType = TConnectionType.ByLoginServer AndAlso m_LoginServerconnectionString IsNot Nothing AndAlso _
           nConCounter < m_LoginServerconnectionString.Count Then
            Return CStr(m_LoginServerconnectionString(nConCounter))
        End If
        Return txtConnectionString.Text.Trim
    End Function

    ''' <summary>
    ''' Opens the database of the connection string. When it cannot be opened and the server has no such database,
    ''' frmDBNotExist tells so; another failure shows its message.
    ''' </summary>
    Public Function ConnectToSql() As Boolean
        Dim sCon As String = CurrentConnectionString()
        If sCon.Length = 0 Then Return False
        Try
            Using cn As New SqlConnection(sCon)
                cn.Open()
            End Using
            NorvivexSecurityManager.clsSQLConnection.sConnectionString = sCon
            Return True
        Catch ex As Exception
            lblState.Text = ex.Message
        End Try
        Try
            Dim b As New SqlConnectionStringBuilder(sCon)
            Dim sDB As String = If(b.InitialCatalog.Length > 0, b.InitialCatalog, "NorvivexCo")
            b.InitialCatalog = "master"
            Using cn As New SqlConnection(b.ConnectionString), cmd As New SqlCommand("SELECT COUNT(*) FROM master.dbo.sysdatabases WHERE name = @name", cn)
                cn.Open()
                cmd.Parameters.AddWithValue("@name", sDB)
                If CInt(cmd.ExecuteScalar()) = 0 Then
                    Using f As New frmDBNotExist
                        f.ShowDialog(Me)
                    End Using
                    Return False
                End If
            End Using
        Catch ex As Exception
        End Try
        If ConnectionType = TConnectionType.ByLoginServer AndAlso m_LoginServerconnectionString IsNot Nothing AndAlso _
           nConCounter < m_LoginServerconnectionString.Count - 1 Then
            nConCounter += 1
            Return ConnectToSql()
        End If
        MsgBox(lblState.Text, MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Lists the users of [User] (the last login users of the settings stay first).</summary>
    Public Sub LoadUsers()
        Dim tb As New DataTable
        If Not New NorvivexSecurityManager.clsUsers().FirstLevelUsers(tb) Then Exit Sub
        For Each r As DataRow In tb.Rows
            Dim s As String = Trim(r("NickName").ToString)
            If Not cmbUser.Items.Contains(s) Then cmbUser.Items.Add(s)
        Next
    End Sub

    Private Sub rbLoginServer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbLoginServer.CheckedChanged
        If rbLoginServer.Checked = False Then Exit Sub
        ConnectionType = TConnectionType.ByLoginServer
        If bwNetWork.IsBusy = False Then
            m_finder = New clsFindLoginServer
            lblState.Text = "Searching for login servers..."
            bwNetWork.RunWorkerAsync()
        End If
    End Sub

    Private Sub rbConnectionString_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbConnectionString.CheckedChanged
        If rbConnectionString.Checked Then ConnectionType = TConnectionType.ByConnectionString
    End Sub

    Private Sub txtConnectionString_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtConnectionString.Leave
        If ConnectionType = TConnectionType.ByConnectionString AndAlso txtConnectionString.Text.Trim <> NorvivexSecurityManager.clsSQLConnection.sConnectionString Then
            If ConnectToSql() Then LoadUsers()
        End If
    End Sub

    Private Sub bwNetWork_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwNetWork.DoWork
        m_finder.Enable = True
        m_finder.tr_finder(bwNetWork)
    End Sub

    Private Sub bwNetWork_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwNetWork.ProgressChanged
        Dim s As String = CStr(e.UserState)
        If Not cmbServers.Items.Contains(s) Then cmbServers.Items.Add(s)
        If cmbServers.SelectedIndex < 0 Then cmbServers.SelectedIndex = 0
    End Sub

    Private Sub bwNetWork_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwNetWork.RunWorkerCompleted
        If cmbServers.Items.Count = 0 Then lblState.Text = "No login server found."
    End Sub

    Private Sub cmbServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbServers.SelectedIndexChanged
        If cmbServers.SelectedIndex < 0 Then Exit Sub
        If m_client IsNot Nothing Then m_client.DisConnect()
        Dim sServer As String = cmbServers.Text
        m_client = New clsClient(Nothing, sServer, Me)
        m_client.Connect(sServer)
    End Sub

    Private Sub ConnectionStateChanged(ByVal state As enmConnectionState, ByVal iCount As Integer)
        lblState.Text = cmbServers.Text & ": " & state.ToString
        If state = enmConnectionState.GetConnectionString Then
            txtConnectionString.Text = m_connectionInfo.sConnectingString
            If ConnectToSql() Then LoadUsers()
        End If
    End Sub

    Private Sub MsgReceived(ByVal sRes As String, ByVal type As enmMsgType)
        If type = enmMsgType.Report AndAlso sRes.Trim.Length > 0 Then lblState.Text = sRes.Trim
    End Sub
#End Region

#Region "Login"
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        LogIn(cmbUser.Text, txtPassword.Text)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks sPassword against the user's stored one (hashed as clsUsers.Save stores it, or the old HMAC way),
    ''' fills m_UserInfo through clsSecurityManager, remembers the login and hands over to the plug-in.
    ''' </summary>
    Public Function LogIn(ByVal sUserName As String, ByVal sPassword As String) As Boolean
        If NorvivexSecurityManager.clsSQLConnection.sConnectionString <> CurrentConnectionString() Then
            If Not ConnectToSql() Then Return False
        End If
        Dim users As New NorvivexSecurityManager.clsUsers
        Dim sFind As String = users.Find(sUserName)
        Dim iId As Integer = -1
        If sFind.Contains("~") Then iId = CInt(sFind.Split("~"c)(0))
        Dim bOk As Boolean = False
        If iId >= 0 Then
            Dim sStored As String = Trim(users.GetPassword(iId.ToString))
            Try
                bOk = users.ComparationPureAndOrig(sPassword, sStored) OrElse NorvivexSecurityManager.clsHSA.VerifyHash(sPassword, "SHA256", sStored)
            Catch ex As Exception
            End Try
        End If
        If Not bOk Then
            MsgBox(WrongLogIn, MsgBoxStyle.Critical)
            txtPassword.Text = ""
            Return False
        End If

        Dim sm As New NorvivexSecurityManager.clsSecurityManager
        sm.InitUsers(iId)
        m_UserInfo = sm.m_UserInfo
        RememberLogIn(m_UserInfo)
        Return HandOver(NorvivexSecurityManager.clsSQLConnection.sConnectionString, m_UserInfo)
    End Function

    ''' <summary>Keeps the connection string and the user (first of the last login users) in the settings, and the time in [User].</summary>
    Private Sub RememberLogIn(ByVal info As NorvivexSecurityManager.TUserInfo)
        m_connectionInfo.sConnectingString = NorvivexSecurityManager.clsSQLConnection.sConnectionString
        m_connectionInfo.sLastLoginUsers.Remove(info.sUserName)
        m_connectionInfo.sLastLoginUsers.Insert(0, info.sUserName)
        m_connectionInfo.SaveSetting(Nothing, False)
        Try
            Using cn As New SqlConnection(NorvivexSecurityManager.clsSQLConnection.sConnectionString), _
                  cmd As New SqlCommand("UPDATE [User] SET iLastLoginUpdate = @Time WHERE Id = @Id", cn)
                cn.Open()
                cmd.Parameters.AddWithValue("@Time", CLng(Now.ToString("yyyyMMddHHmmss")))
                cmd.Parameters.AddWithValue("@Id", info.iId)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the plug-in of the settings (DllPath, beside this program) and calls its Main: clsHighlevel's
    ''' Main(connection string, user TF id, user id, password), or another class's Main(connection string, user id,
    ''' password). The login client then waits, hidden, until the plug-in's windows are closed.
    ''' </summary>
    Public Function HandOver(ByVal sConnectionString As String, ByVal info As NorvivexSecurityManager.TUserInfo) As Boolean
        Dim sDll As String = m_connectionInfo.sLoadingDll
        If sDll Is Nothing OrElse sDll.Trim.Length = 0 Then sDll = DefaultDll
        Try
            If Not IO.Path.IsPathRooted(sDll) Then sDll = IO.Path.Combine(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), sDll)
            Dim asm As Assembly = Assembly.LoadFrom(sDll)
            Dim entry As MethodInfo = Nothing
            For Each t As Type In asm.GetExportedTypes
                If t.IsAbstract OrElse t.IsInterface Then Continue For
                For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance)
                    If m.Name <> "Main" OrElse (m.GetParameters.Length <> 4 AndAlso m.GetParameters.Length <> 3) Then Continue For
                    If entry Is Nothing OrElse t.Name = "clsHighlevel" Then entry = m
                Next
            Next
            If entry Is Nothing Then Throw New MissingMethodException(IO.Path.GetFileName(sDll), "Main")
            Dim args As Object()
            If entry.GetParameters.Length = 4 Then
                args = New Object() {sConnectionString, info.iId.ToString, info.iId, info.sPassword}
            Else
                args = New Object() {sConnectionString, info.iId, info.sPassword}
            End If
            Dim ps As ParameterInfo() = entry.GetParameters
            For i As Integer = 0 To ps.Length - 1
                args(i) = Convert.ChangeType(args(i), ps(i).ParameterType)
            Next
            Me.Hide()
            entry.Invoke(Activator.CreateInstance(entry.DeclaringType), args)
        Catch ex As Exception
            Me.Show()
            MsgBox(IO.Path.GetFileName(sDll) & ": " & If(ex.InnerException, ex).Message, MsgBoxStyle.Critical)
            Return False
        End Try
        tmrWait.Start()
        Return True
    End Function

    ''' <summary>Closes the (hidden) login client once no window of the plug-in is open.</summary>
    Private Sub tmrWait_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWait.Tick
        For Each f As Form In Application.OpenForms
            If f IsNot Me AndAlso f.Visible Then Exit Sub
        Next
        tmrWait.Stop()
        Me.Close()
    End Sub

    Private Sub frmLoginClient_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If m_finder IsNot Nothing Then m_finder.Enable = False
            If m_client IsNot Nothing Then m_client.DisConnect()
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
