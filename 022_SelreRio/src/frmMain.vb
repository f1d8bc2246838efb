''' <summary>
''' Hosts the UcBlackList1 control and keeps the connection string, credentials, response text and
''' UI language in shared fields. Other classes read these fields, for example clsOfflineBlackList's
''' constructor reads the connection string. The three-argument constructor must therefore run
''' before any data class is built. On load, ChangeUI labels the window and buttons in English or
''' Farsi.
''' </summary>
Public Class frmMain
    Public Shared sConnectionString As String = ""
    Public Shared sUserId As String = ""
    Public Shared sPassword As String = ""
    Public Shared sRespond As String = ""
    Public Shared Language As TLanguage
    Public Enum TLanguage As Integer
        Farsi = 0
        English = 1
    End Enum
    Public Shared Event OnError(ByVal sError As String, ByVal sSource As String)
    Public Sub ChangeUI()
        If Language = TLanguage.English Then
            Me.Text = "Black list management"
            btnOk.Text = "Close"
            btnRefresh.Text = "Refresh"
        Else
            Me.Text = " Black list مدیریت"
            btnOk.Text = "بستن"
            btnRefresh.Text = "بروزرسانی"
        End If
    End Sub

    ''' <summary>
    ''' Sets Farsi but leaves the connection string empty.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Language = TLanguage.Farsi
    End Sub

    ''' <summary>
    ''' Does not set Language, so the shared value stays as before, which is Farsi (zero) unless
    ''' something changed it.
    ''' </summary>
    Public Sub New(ByVal sConString As String, ByVal sUId As String, ByVal sPwd As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        sConnectionString = sConString
        sUserId = sUId
        sPassword = sPwd
    End Sub
    
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            ' Any refresh error is swallowed and the form stays open.
            UcBlackList1.RefreshBlackList()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeUI()
    End Sub
End Class
