Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

' Export and import of contacts between tblIMS_companyPerson (through the SQL Server stand-in, reached
' by this machine's name as the client's default server is) and a .wab file kept by the WABACCESS stand-in. Needs a display (xvfb).
Public Class WabTests
    Private Shared ReadOnly Server As String = Environment.MachineName
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "EvmeRixTests")

    Public Sub New()
        Directory.CreateDirectory(dir)
        Using cn As New SqlConnection("Data Source=" & Server & ";Initial Catalog=master;User ID=sa;Password=NorvivexSa2026")
            cn.Open()
            Run(cn, "if not exists (select * from master.dbo.sysdatabases where name = 'NorvivexCo') CREATE DATABASE NorvivexCo")
        End Using
        Using cn = Db()
            ' The table as the project creates it (clsCreateTables).
            Run(cn, " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_CompanyPerson]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " &
                " CREATE TABLE [tblIMS_CompanyPerson] ( [iUserId] [int] NOT NULL , [iId] [int] NOT NULL , [chName] [nvarchar] (100) NOT NULL , " &
                " [chPFName] [nvarchar] (100) NULL , [iCJobGroupCd] [int] NULL , [iCType] [int] NULL , [iCityCd] [int] NULL , [chFax] [nvarchar] (20) NULL , " &
                " [chTel1] [nvarchar] (20) NULL , [chTel2] [nvarchar] (20) NULL , [chTel3] [nvarchar] (20) NULL , [chTel4] [nvarchar] (20) NULL , " &
                " [chTel5] [nvarchar] (20) NULL , [chTel6] [nvarchar] (20) NULL , [chTel7] [nvarchar] (20) NULL , [chTel8] [nvarchar] (20) NULL , " &
                " [chTel9] [nvarchar] (20) NULL , [chTel10] [nvarchar] (20) NULL , [chMobile] [nvarchar] (50) NULL , [chE_Mail] [nvarchar] (50) NULL , " &
                " [chWeb_Page] [nvarchar] (50) NULL , [chPostalCode] [nvarchar] (50) NULL , [chAddress] [nvarchar] (255) NULL , [chNote] [nvarchar] (255) NULL , " &
                " [iPJobTitleCd] [int] NULL , [bC] [bit] NULL , [iCId] [int] NULL , " &
                " [bDelete] [bit] NULL DEFAULT (0), [iDate] [int] NULL , " &
                " CONSTRAINT [PK_tblIMS_CompanyPerson] PRIMARY KEY  CLUSTERED  ( [iId] )  ON [PRIMARY]   ) ON [PRIMARY] ")
            Run(cn, "DELETE FROM tblIMS_CompanyPerson")
        End Using
    End Sub

    Friend Shared Function Db() As SqlConnection
        Dim cn As New SqlConnection("Data Source=" & Server & ";Initial Catalog=NorvivexCo;User ID=sa;Password=NorvivexSa2026")
        cn.Open()
        Return cn
    End Function

    Friend Shared Sub Run(ByVal cn As SqlConnection, ByVal sql As String)
        Using cmd As New SqlCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub AddRow(ByVal cn As SqlConnection, ByVal iId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal bC As Integer, ByVal iCId As Integer, ByVal chTel1 As String)
        Using cmd As New SqlCommand("insert into tblIMS_CompanyPerson(iUserId,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chTel1,chMobile,chE_Mail,bC,iCId,iPJobTitleCd,bDelete) " &
                                    "values(1,@iId,@chName,@chPFName,-1,-1,-1,@chTel1,'','',@bC,@iCId,-1,0)", cn)
            cmd.Parameters.AddWithValue("@iId", iId)
            cmd.Parameters.AddWithValue("@chName", chName)
            cmd.Parameters.AddWithValue("@chPFName", chPFName)
            cmd.Parameters.AddWithValue("@chTel1", chTel1)
            cmd.Parameters.AddWithValue("@bC", bC)
            cmd.Parameters.AddWithValue("@iCId", iCId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Shared Function Rows(ByVal cn As SqlConnection) As List(Of String)
        Dim l As New List(Of String)
        Using cmd As New SqlCommand("select chName, chPFName, bC, iCId, chTel1 from tblIMS_CompanyPerson order by chName", cn),
              r = cmd.ExecuteReader()
            While r.Read()
                l.Add(String.Join("|", r(0), r(1), Convert.ToInt32(r(2)), r(3), r(4)))
            End While
        End Using
        Return l
    End Function

    ' Writes a new address book file holding only c.
    Friend Shared Sub SaveContact(ByVal file As String, ByVal c As clsContact)
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim wab As New clsWapWrapper
        Assert.True(wab.Open(file, ""))
        Assert.True(wab.AddContact(c, ""))
        wab.Close()
    End Sub

    ' The contact at index in the address book file.
    Friend Shared Function ReadContact(ByVal file As String, ByVal index As Integer) As clsContact
        Dim wab As New clsWapWrapper
        Assert.True(wab.Open(file, ""))
        ReadContact = wab(index)
        wab.Close()
    End Function

    Friend Function Import(ByVal file As String) As WabManager
        Dim w As New ImportWizard(dir, Server)
        Dim m As New WabManager()
        m.LogFilePath = dir
        Assert.True(m.ConnectToSqlServer(Server))
        m.Import(file)
        m.closeSqlConnection()
        w.Dispose()
        Return m
    End Function

    ' A company with its person and a person alone go out to a .wab file and come back into the
    ' emptied table: the company, its linked person and the lone person.
    <Fact>
    Public Sub ContactsExportedToWabFileImportBackIntoEmptyTable()
        Dim file As String = Path.Combine(dir, "export.wab")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using cn = Db()
            AddRow(cn, 1, "Acme", "", 1, 0, "021-555")
            AddRow(cn, 2, "Rezaei", "Ali", 0, 1, "")
            AddRow(cn, 3, "Ahmadi", "Sara", 0, 0, "0912-1")
        End Using

        Dim wizard As New ExportWizard(dir, Server)
        Dim m As New WabManager()
        m.LogFilePath = dir
        Assert.True(m.ConnectToSqlServer(Server))
        m.Export(file)
        m.closeSqlConnection()
        wizard.Dispose()
        Assert.True(IO.File.Exists(file))

        Using cn = Db()
            Run(cn, "DELETE FROM tblIMS_CompanyPerson")
        End Using
        Import(file)

        Using cn = Db()
            Dim got = Rows(cn)
            Assert.Equal(3, got.Count)
            Assert.Equal("Acme||1|0|021-555", got(0))
            Assert.Equal("Ahmadi|Sara|0|0|0912-1", got(1))
            Dim companyId As Integer
            Using cmd As New SqlCommand("select iId from tblIMS_CompanyPerson where bC = 1", cn)
                companyId = CInt(cmd.ExecuteScalar())
            End Using
            Assert.Equal("Rezaei|Ali|0|" & companyId & "|", got(2))
        End Using
    End Sub

    ' The wizard's Finish exports to the path typed into its box (no file browsed), and says so.
    <Fact>
    Public Sub ExportWizardFinishExportsToTheTypedFile()
        Dim file As String = Path.Combine(dir, "typed.wab")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using cn = Db()
            AddRow(cn, 1, "Ahmadi", "Sara", 0, 0, "0912-1")
        End Using
        Dim done As Boolean = False
        Dim shown() As String = ExportByWizard(dir, file, False, done)

        Assert.True(done)
        Assert.Equal({"Export finished."}, shown)
        Assert.True(IO.File.Exists(file))
        Assert.Contains("Ahmadi", IO.File.ReadAllText(file))
    End Sub

    ''' <summary>Finish on the export wizard (and Stop right after it when bStop) with the path typed
    ''' in its box; gives the messages it showed, each closed. done tells whether the export ended.</summary>
    Friend Shared Function ExportByWizard(ByVal dir As String, ByVal file As String, ByVal bStop As Boolean, ByRef done As Boolean) As String()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim wizard As New ExportWizard(dir, Server)
        wizard.Show()
        Ctl(Of TextBox)(wizard, "txtWabFile").Text = file
        Dim shown As New List(Of String)
        Dim bDone As Boolean = False
        AddHandler Ctl(Of System.ComponentModel.BackgroundWorker)(wizard, "bkwExport").RunWorkerCompleted, Sub() bDone = True
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                       shown.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Ctl(Of Button)(wizard, "btnFinish").PerformClick()
        If bStop Then Ctl(Of Button)(wizard, "btnStop").PerformClick()
        Dim until As Date = Now.AddSeconds(60)
        While Not bDone AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        t.Stop()
        wizard.Close()
        wizard.Dispose()
        done = bDone
        Return shown.ToArray()
    End Function

    Friend Shared Function Ctl(Of T)(ByVal target As Object, ByVal sName As String) As T
        Return CType(target.GetType().GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target, Nothing), T)
    End Function

    ' A contact of the address book whose name is already in the table is asked about through
    ' dlgMsgBox; answering Yes adds it.
    <Fact>
    Public Sub ContactAlreadyThereIsAskedAbout()
        Dim file As String = Path.Combine(dir, "ask.wab")
        Dim c As New clsContact(0)
        c.DisplayName = "Rezaei"
        c.CompanyName = ""
        SaveContact(file, c)
        Using cn = Db()
            AddRow(cn, 1, "Rezaei", "Ali", 0, 0, "")
        End Using

        Dim asked As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is dlgMsgBox Then
                                       t.Stop()
                                       asked = f.Text
                                       f.DialogResult = DialogResult.Yes
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Import(file)
        t.Stop()

        Assert.Equal("Contact already exists", asked)
        Using cn = Db()
            Assert.Equal({"Rezaei|Ali|0|0|", "Rezaei||0|0|"}, Rows(cn).ToArray())
        End Using
    End Sub
End Class
