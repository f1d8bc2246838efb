' Shows the help window: links that open help documents and the vendor home page, with some parts
' hidden by the current user's rights. On load it asks the shared SQL helper about two rights,
' hides sections the user lacks, and starts two background workers. One worker lists the network
' servers. The other reads the active record servers from the database, and its completion handler
' fills each combo box in m_arcmb with their names. The argument constructor sets connection data
' before Load runs.
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class frmHelp

    ''' <summary>
    ''' Combo boxes that receive the record server names when bwInit finishes.
    ''' </summary>
    Private m_arcmb As Collections.ObjectModel.Collection(Of ComboBox)
    Public m_AccessedSize As Size
    ''' <summary>
    ''' Size applied in Load when the user lacks service-monitoring access.
    ''' </summary>
    Public m_UnAccessedSize As Size
    Public m_sql As New clsSQLConnection
    Public m_sServer As String

    Private Const NorvivexHW As String = "NorvivexHW"
    Private Const SynoVio As String = "SynoVio"
    Private Const ObneTor As String = "ObneTor"
    Private Const NorvivexPhysicallLayer As String = "NorvivexPhysicallLayer"
    Private Const SoldeRel As String = "SoldeRel"
    Private Const JalbeRix As String = "JalbeRix"
    Private Const NorvivexLoginServer As String = "NorvivexLoginServer"

    Public Sub New()
        InitializeComponent()
    End Sub
    ' As the main client opens it: server, connection string and the user whose rights it shows.
    Public Sub New(ByVal sServer As String, ByVal sConnectionString As String, ByVal iUserId As Integer)
        InitializeComponent()
        m_sServer = sServer
        ' These fields are set on the classes, not on m_sql, so every instance sees them,
        ' including the one bwInit creates.
        clsSQLConnection.sConnectionString = sConnectionString
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
        clsSQLConnection.iUserId = iUserId
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the panel order and texts are reapplied each time the form
    ''' regains focus.
    ''' </summary>
    Private Sub frmHelp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.pnlG.SendToBack()
        Me.Text = "راهنما"
        Me.lblRS232Cable.Text = "نحوه ساخت کابل گزارش دهي مرکز تلفن"
    End Sub

    Private Sub frmHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyData includes modifier keys, so Shift+Enter or Ctrl+Escape does not close the form.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both flags start True, so if an access check throws, the form keeps every section
        ' visible.
        Dim blnCheckAccess As Boolean = True
        Dim blnLoadGroup As Boolean = True
        Try
            blnCheckAccess = m_sql.bGetAccessToRR ' check user access to the Recording and Retrieval
            blnLoadGroup = m_sql.bGetAccessToServiceMonitoring ' check user access to configure the ServiceMonitoring
            If Not blnLoadGroup Then
                Me.Size = Me.m_UnAccessedSize
                Me.lblg.Visible = False
                Me.lblGPortHelp.Visible = False
            End If
        Catch ex As Exception
        End Try
        Try
            ' Created before the workers start, so the completion handler always has a collection
            ' to loop over; if it is empty, that loop does nothing.
            m_arcmb = New Collections.ObjectModel.Collection(Of ComboBox)
        Catch ex As Exception
        End Try
        Try
            ' Each start has its own Try, so if one throws (for example a worker already busy),
            ' the other worker and the access hiding below still run.
            Me.bwNetWork.RunWorkerAsync()
        Catch ex As Exception
        End Try
        Try
            Me.bwInit.RunWorkerAsync()
        Catch ex As Exception
        End Try
        Try
            If Not blnCheckAccess Then

                Me.lblRS232Cable.Visible = False
                Me.lblMotorolaUsermanual.Visible = False

            End If
        Catch ex As Exception
        End Try

    End Sub

    ' Show Document
    Private Sub lblRS232Cable_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles _
        lblRS232Cable.LinkClicked, lblMotorolaUsermanual.LinkClicked, LinkLabel1.LinkClicked, LinkLabel2.LinkClicked
        Dim sFilePath As String
        Try
            ' Show help file
            sFilePath = Application.StartupPath + "\Help\" + sender.Tag
            Try
                If Not My.Computer.FileSystem.FileExists(sFilePath) Then
                    ' ChangeExtension replaces the extension, so a missing Cable.pdf becomes
                    ' Cable.htm; if that cannot be opened either, the outer Try absorbs the error.
                    sFilePath = IO.Path.ChangeExtension(sFilePath, "htm")
                End If
            Catch ex As Exception

            End Try
            Process.Start(sFilePath)
        Catch ex As Exception
        End Try
    End Sub

    ' Show home page
    Private Sub lblNorvivexHome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNorvivexHome.LinkClicked, LinkLabel3.LinkClicked
        Try
            System.Diagnostics.Process.Start("Http://www.vendor-site.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bwInit_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwInit.DoWork
        ' Runs on a worker thread and touches no controls; the table reaches the UI only through
        ' e.Result.
        Dim SQLConnection As SqlConnection
        Dim SQLAdapter As SqlDataAdapter
        Try
            Dim oSql As New clsSQLConnection
            SQLConnection = Nothing
            SQLConnection = oSql.SimpleConnectToDB(SQLConnection, "NorvivexCo")
            SQLAdapter = New SqlDataAdapter
            Dim dtServers As DataTable = New DataTable
            ' Rows with ISACTIVE 2 are excluded, and so are rows with NULL, since a comparison
            ' with NULL is never true in SQL.
            SQLAdapter.SelectCommand = New SqlCommand("SELECT * FROM OFFLINERECORDSERVERs WHERE ISACTIVE <> 2", SQLConnection)
            SQLAdapter.Fill(dtServers)
            e.Result = dtServers
        Catch ex As Exception
            ' Nothing tells the completion handler to leave the server lists untouched.
            e.Result = Nothing
        End Try
    End Sub

    ' The servers of the network, for the server lists (as the service monitor lists them).
    Private Sub bwNetWork_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwNetWork.DoWork
        Try
            Dim oNetUtil As New NorvivexNetUtils.clsNorvivexNetUtils
            e.Result = oNetUtil.EnumNetServer()
        Catch ex As Exception
            e.Result = Nothing
        End Try
    End Sub

    ' The active record servers that bwInit read go into the server lists (m_arcmb).
    Private Sub bwInit_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwInit.RunWorkerCompleted
        Try
            Dim dt As DataTable = e.Result
            ' Exits when the query failed or found no rows, so the lists keep their earlier
            ' contents.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
            For Each cmb As ComboBox In m_arcmb
                ' Cleared first so that filling again does not duplicate names.
                cmb.Items.Clear()
                For i As Integer = 0 To dt.Rows.Count - 1
                    cmb.Items.Add(dt.Rows(i)("serverName"))
                Next
                ' The first row becomes the shown text; rows A and B give each combo the items A
                ' and B, with A displayed.
                cmb.Text = dt.Rows(0)("serverName")
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form, as Enter or Escape does.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
