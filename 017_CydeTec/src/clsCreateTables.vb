' Brings a SQL Server database up to the schema the application expects: it creates missing
' tables, adds columns to older ones and seeds a few default rows. Createtables is the public
' entry point. It runs the tblIMS_ creators in a fixed order and, for several of them, seeds data
' or posts a notice only when the table was just created; it then calls patch subs that each
' swallow their own errors. All steps share one connection, one SqlCommand field and one
' adapter/DataSet pair. The command is first built by Create_tblIMS_City, and the later subs reuse
' it, so that call has to come first. Most steps can be rerun: they check sysobjects or use 'if
' not exists', or they let an ALTER fail quietly when the column is already there.
Option Compare Text
Imports System.Data.SqlClient
Imports PELRAVELAuthentication.clsUser
Imports MSISQL.clsGeneral
Public Class clsCreateTables
    ''' <summary>
    ''' Connection given to the constructor. Every command and adapter here is built on it, and this
    ''' class never opens or closes it, so each ExecuteNonQuery needs it to be open already.
    ''' </summary>
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Shared command. Each Create_tblIMS_ check replaces it, and every ALTER/CREATE sub after that
    ''' reuses it; those subs never build their own, so it stays Nothing until the first check runs.
    ''' </summary>
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Holds the one sysobjects table that the existence checks fill. ds.Clear empties its rows but
    ''' keeps the table, so Tables(0) is always that same table.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Collects a label ending in '|' for each table that was actually created; the constructor
    ''' starts it empty.
    ''' </summary>
    Dim sTable As String
    Dim sSQL As String = ""
    Dim sResult As String
    ''' <summary>
    ''' Shared by all instances. CreatetblIMS_ reads CompanyName, L and F when seeding
    ''' tblIMS_CompanyPerson, so callers set them before calling Createtables.
    ''' </summary>
    Public Shared CompanyName As String = "", U As String = "", L As String = "", F As String = "", P As String = ""
    ''' <summary>
    ''' Has no existence check. When OfflineBackUpInfo already exists, the CREATE raises an error
    ''' that the empty Catch discards, so repeated runs leave the existing table as it is.
    ''' </summary>
    Private Sub CreateOfflineBackUpInfo()
        sSQL = "CREATE TABLE [OfflineBackUpInfo] (  [iId] [int] IDENTITY (1, 1) NOT NULL ,  [iuserId] [int] NOT NULL ," & _
               "  [chDate] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ,  [chTime] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," & _
                "  [chSystemUser] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ,  [chBackUpName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL   ) ON [PRIMARY]"
        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the same create-or-ignore pattern as CreateOfflineBackUpInfo. Here the primary key is
    ''' declared inline, so the single statement builds either the whole table or nothing.
    ''' </summary>
    Private Sub CreateCC()
        sSQL = " CREATE TABLE [tblCZ_CCTimeShift] (  [iId] [int] IDENTITY (1, 1) NOT NULL ,  [chCCTime] [nvarchar] (50) NULL ,  [chTVSTime] [nvarchar] (50) NULL ," & _
        "  CONSTRAINT [PK_tblCZ_CCTimeShift] PRIMARY KEY  CLUSTERED   (  [iId]  )  ON [PRIMARY]   ) ON [PRIMARY] "
        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs every schema step in order and returns True once the last patch has run. Each
    ''' Create_tblIMS_ returns True only when it has just created its table, so seeding and notices
    ''' happen once per database; False means either "already there" or "failed". The patch subs
    ''' swallow their own errors, so only an exception that escapes to this level gives False, after
    ''' it is logged.
    ''' </summary>
    Public Function Createtables(ByVal binMainThread As Boolean) As Boolean
        Try

            ' Must run first, because it is the step that first assigns cmd and a fresh da for the
            ' later steps. Example: on a new database sysobjects returns no row, so the table is
            ' built and one default city is saved; on the next start a row comes back, the
            ' function returns False and nothing is seeded again.
            If Create_tblIMS_City() Then
                Default_tblIMS_City()
                g_main.ToolTipShow("Table of City is created successfully", "NorvivexContactManager", ToolTipIcon.Info, 1)
                g_main.p_LogMgr.Addlog("Table of City is created successfully", enmLogState.Mediume)
            End If

            ' No seed rows follow for this table; when it is created, only a notice and a log line
            ' are produced.
            If Create_tblIMS_CJobGroup() Then
                g_main.ToolTipShow("Table of CJobGroup is created successfully", "NorvivexContactManager", ToolTipIcon.Info, 1)
                g_main.p_LogMgr.Addlog("Table of CJobGroup is created successfully", enmLogState.Mediume)
            End If
            If Create_tblIMS_PJobTitle() Then
                Default_tblIMS_PJobTitle()
                g_main.ToolTipShow("Table of PJobTitle is created successfully", "NorvivexContactManager", ToolTipIcon.Info, 1)
                g_main.p_LogMgr.Addlog("Table of PJobTitle is created successfully", enmLogState.Mediume)
            End If
            If Create_tblIMS_CompanyPerson() Then
                ' Exit Try skips past Return True, so the function ends without a Return and gives
                ' the Boolean default, False. Every remaining table and patch is left untouched in
                ' this run.
                If g_main.p_bExitAll Then Exit Try
                ' Seeds the first company/person rows only right after the table has been created,
                ' so they are not inserted a second time on later runs.
                CreatetblIMS_(m_cn)
            End If
            If Create_tblIMS_Personnel() Then
            End If
            If Create_tblIMS_Quarantine() Then
                g_main.ToolTipShow("Table of Quarantine is created successfully", "NorvivexContactManager", ToolTipIcon.Info, 1)
                g_main.p_LogMgr.Addlog("Table of Quarantine is created successfully", enmLogState.Mediume)
            End If
            ' Patch steps. Each catches its own errors, so a step that finds its table or column
            ' already in place does not stop the ones after it. All of them run through cmd as the
            ' last Create_tblIMS_ check left it.
            CreatePlayedLogs()
            AlterOfflineCards()
            CreateCC()
            Offlinechannels()
            CreateOfflineBackUpInfo()
            CreateSecurityObject()
            AlterOfflineChannel()
            CreateOfflinePath()
            AlterOfflineCallInfo()
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in creating tables", enmLogState.Mediume)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses two separate Try blocks so the UPDATE still runs when the ALTER fails because iActive
    ''' already exists.
    ''' </summary>
    Private Sub AlterOfflineCards()
        sSQL = "ALTER TABLE OfflineCard Add iActive [int] NULL "
        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Runs on every call. Any row whose iActive is still NULL, including rows inserted since
        ' the last run without a value for that column, is set to 1.
        Try
            cmd.CommandText = "Update OfflineCard Set iActive = 1 WHERE iActive Is NULL"
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The sysobjects test inside the SQL guards the CREATE, so on a second run the statement does
    ''' nothing instead of raising an error.
    ''' </summary>
    Private Sub CreateSecurityObject()
        sSQL = "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tblSecurityObjects]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" _
                + "CREATE TABLE [dbo].[tblSecurityObjects](" _
                    + " [iId] [int] IDENTITY(1,1) NOT NULL," _
                    + " [chProject] [nvarchar](50) NULL," _
                    + " [chObjectName] [nvarchar](100) NOT NULL," _
                    + " [iAccessMode] [int] NULL," _
                    + " [iUserId] [int] NULL," _
                    + " [iAccessLevel] [int] NULL," _
                    + " [iDate] [int] NULL," _
                    + " [chAdv] [ntext] NULL" _
                + " ) ON [PRIMARY] "
        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Has no guard. Once chOutTelNum exists, the ALTER fails and the error is discarded.
    ''' </summary>
    Private Sub AlterOfflineChannel()
        sSQL = "Alter Table Offlinechannel add chOutTelNum nvarchar(50) null"
        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates tblPlayLog when it is missing, then brings older copies of the table up to the same
    ''' columns. Each ALTER or rename has its own Try, because the statement fails on a table that
    ''' already has the column, and one failure must not skip the rest.
    ''' </summary>
    Private Sub CreatePlayedLogs()
        sSQL = "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tblPlayLog]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" _
         + "CREATE TABLE [dbo].[tblPlayLog] (" _
            + " [iId] [bigint] IDENTITY (1, 1) NOT NULL ," _
            + " [iCPId] [int] NULL ," _
            + " [chSystemUserName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," _
            + " [chUserName] [nvarchar] (50) COLLATE Arabic_CI_AS  NULL ," _
            + " [iUserId]    [int] NOT NULL ," _
            + " [chIP]       [nvarchar] (20) COLLATE Arabic_CI_AS NOT NULL ," _
            + " [CallID]     uniqueidentifier ROWGUIDCOL  NOT NULL ," _
            + " [chDateP]    [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," _
            + " [chDateG]    [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," _
            + " [chTime]     [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL ," _
            + " [bProfPlay]  [bit]  DEFAULT 0 NULL ," _
            + " [iProjectCd] [int]  DEFAULT 1 NULL ," _
            + " [iType]      [int]  DEFAULT 0 NULL ," _
            + " [chCommet]   [nvarchar] (500) COLLATE Arabic_CI_AS  NULL " _
            + " PRIMARY KEY  CLUSTERED " _
            + " ( [iId] )  ON [PRIMARY] " _
            + " ) ON [PRIMARY] "

        Try
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' On a freshly created table this fails, because iUserId is already in the CREATE; it only
        ' has an effect on an older table that lacks the column.
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add iUserId int  NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Must come before the ADD of iProjectCd. On an older table it renames bContact, so the
        ' existing values stay under the new name, and the ADD below then fails harmlessly. In the
        ' other order, the ADD would create iProjectCd first and the rename would then fail
        ' because the name is taken.
        Try
            cmd.CommandText = "sp_rename 'tblPlayLog.[bContact]', 'iProjectCd', 'COLUMN'  "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Adds the column with default 1 only where neither the CREATE nor the rename above has
        ' produced it.
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add iProjectCd int DEFAULT 1 NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add iCPID int NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = "sp_rename 'tblPlayLog.[chUserName]', 'chUserName', 'COLUMN'"
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' Adds chUserName as a nullable column when the table has none. The table created above
        ' already has it, so on a new table this fails and is ignored.
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add [chUserName][nvarchar] (50) COLLATE Arabic_CI_AS  NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add [iType][int] NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = "ALTER TABLE tblPlayLog add [chComment][nvarchar] (500) COLLATE Arabic_CI_AS  NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves two starting rows through clsCompanyPerson: first one built from L and F, then one
    ''' from CompanyName. Both pass iFarsiDate and -1 for three numeric fields, and they differ in
    ''' the third- and second-to-last arguments (0, 2 against 1, 0). The returned strings are not
    ''' checked, and sResult is reset to empty afterwards.
    ''' </summary>
    Private Sub CreatetblIMS_(ByRef c As SqlConnection)
        ' When the connection passed in is Nothing, the method returns before either Save.
        If c Is Nothing Then Exit Sub
        Dim CPerson As New clsCompanyPerson
        sResult = CPerson.Save(1, L, F, -1, -1, -1, "", "", "", "", "", "", "",
            iFarsiDate, "", "", "", "", "", "", "", "", "", "", 0, 2, -1)

        sResult = CPerson.Save(1, CompanyName, "", -1, -1, -1, "", "", "", "", "", "", "",
            iFarsiDate, "", "", "", "", "", "", "", "", "", "", 1, 0, -1)
        sResult = ""

    End Sub
    ''' <summary>
    ''' Returns True only when it has created the table and also added its defaults and primary key;
    ''' an existing table or any error gives False. Createtables uses True as the signal to run
    ''' CreatetblIMS_.
    ''' </summary>
    Private Function Create_tblIMS_CompanyPerson() As Boolean
        Try
            ' sysobjects returns one row when an object with this name exists and none otherwise,
            ' so the row count serves as the existence test.
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_CompanyPerson')"
            cmd = New SqlCommand(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ' Clearing ds before Fill is required because ds keeps its sysobjects table between
            ' checks. Without it, the row from an earlier table that exists, such as tblIMS_City,
            ' would still be counted, and this table would look present.
            ds.Clear()
            ' Maps the adapter's default result name 'Table' onto 'sysobjects', so every check
            ' fills the same DataTable instead of adding new ones.
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            ' Example: on an existing install, Fill adds 1 row, Count is 1, and the method returns
            ' False without touching the table.
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            ' These two statements are not in a transaction. If a later one fails, the table
            ' stays, and the check above then makes every later run return False for it, so the
            ' constraints are not retried.
            cmd.CommandText = "CREATE TABLE [dbo].[tblIMS_CompanyPerson] (" _
                            + " [iUserId] [int] NOT NULL ," _
                            + "[iId] [int] NOT NULL ," _
                            + "[chName] [nvarchar] (100) COLLATE Arabic_CI_AS NOT NULL ," _
                            + "[chPFName] [nvarchar] (100) COLLATE Arabic_CI_AS NULL , " _
                            + "[iCJobGroupCd] [int] NULL , " _
                            + "[iCType] [int] NULL ," _
                            + "[iCityCd] [int] NULL , " _
                            + "[chFax] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel1] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel2] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel3] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel4] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel5] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel6] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel7] [nvarchar] (20) COLLATE Arabic_CI_AS NULL ," _
                            + "[chTel8] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel9] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chTel10] [nvarchar] (20) COLLATE Arabic_CI_AS NULL , " _
                            + "[chMobile] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " _
                            + "[chE_Mail] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " _
                            + "[chWeb_Page] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " _
                            + "[chPostalCode] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " _
                            + "[chAddress] [nvarchar] (255) COLLATE Arabic_CI_AS NULL , " _
                            + "[chNote] [nvarchar] (255) COLLATE Arabic_CI_AS NULL , " _
                            + "[iPJobTitleCd] [int] NULL ," _
                            + "[bC] [bit] NULL ," _
                            + "[iCId] [int] NULL , " _
                            + "[bDelete] [bit] NULL , " _
                            + "[iDate] [int] NULL " _
                            + " ) ON [PRIMARY]"
            cmd.ExecuteNonQuery()
            ' Adds default 1 for bC, default 0 for bDelete and the clustered key on iId. iId is
            ' not an identity column, so every insert must supply its own unique value.
            cmd.CommandText = "ALTER TABLE [dbo].[tblIMS_CompanyPerson] ADD " _
                        + " CONSTRAINT [DF_tblIMS_Company_bCompany] DEFAULT (1) FOR [bC], " _
                        + " CONSTRAINT [DF_tblIMS_CompanyPerson_bDelete] DEFAULT (0) FOR [bDelete], " _
                        + " CONSTRAINT [PK_tblIMS_CompanyPerson] PRIMARY KEY  CLUSTERED " _
                        + " 	( " _
                        + " 		[iId] " _
                        + " 	)  ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            ' The label is appended only after both statements have succeeded.
            sTable = sTable + "جدول افراد و شرکت ها|"
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in creating tblIMS_CompanyPerson", enmLogState.Mediume)
            ' Clears the DataSet and mappings on failure; the next check clears them again before
            ' it fills.
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same check-then-create pattern. It reuses the adapter that Create_tblIMS_City
    ''' made and replaces only the command; on error it also shows a message box and logs the
    ''' message twice.
    ''' </summary>
    Private Function Create_tblIMS_CJobGroup() As Boolean
        Try
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_CJobGroup')"
            cmd = New SqlCommand(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = "CREATE TABLE [dbo].[tblIMS_CJobGroup] (" _
                                   + "[iCd] [int] NOT NULL ," _
                                   + "[chDes] [nvarchar] (100) COLLATE Arabic_CI_AS NULL " _
                                   + ") ON [PRIMARY]"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE [dbo].[tblIMS_CJobGroup] ADD " _
                                 + "CONSTRAINT [PK_tblIMS_CJobGroup] PRIMARY KEY  CLUSTERED ( [iCd] )  ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول گروه شغلی شرکت ها|"
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in creating tblIMS_CJobGroup", enmLogState.Mediume)
            MsgBox(ex.Message)
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try
    End Function
    Private Function Create_tblIMS_City() As Boolean
        Try
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_City')"
            cmd = New SqlCommand(sSQL, m_cn)
            ' Replaces the constructor's adapter. CJobGroup, PJobTitle, CompanyPerson and
            ' Personnel reuse this instance, while Quarantine and InternalTel build their own.
            da = New SqlDataAdapter(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = "CREATE TABLE [dbo].[tblIMS_City] (" _
                    + "[iCd] [int] NOT NULL ," _
                    + "[chDes] [nvarchar] (100) COLLATE Arabic_CI_AS NOT NULL " _
                    + ") ON [PRIMARY]"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE [dbo].[tblIMS_City] ADD " _
         + "CONSTRAINT [PK_tblIMS_City] PRIMARY KEY  CLUSTERED ( [iCd] )  ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول شهر ها|"
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + "in Creating tblIMS_City ")
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Creates the table in one statement with an identity key, so unlike City there is no separate
    ''' ALTER that could fail after the table exists.
    ''' </summary>
    Private Function Create_tblIMS_Quarantine() As Boolean
        Try
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_Quarantine')"
            cmd = New SqlCommand(sSQL, m_cn)
            da = New SqlDataAdapter(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = "CREATE TABLE [tblIMS_Quarantine] (" _
                            + " [iId] [int] IDENTITY (1, 1) NOT NULL ," _
                            + " [iUserId] [int] NOT NULL ," _
                            + " [iCPId] [int] NOT NULL ," _
                            + " [iPId] [int] NOT NULL ," _
                            + " [dStartDateE] [datetime] NULL ," _
                            + " [dEndDateE] [datetime] NULL ," _
                            + " [iDateNoBase] [int] NOT NULL ," _
                            + " [iDateNo] [int] NOT NULL ," _
                            + " [iStartDateP] [int] NOT NULL ," _
                            + " [iEndDateP] [int] NOT NULL ," _
                            + " [iPIdReserve] [int] NULL ," _
                            + " [iQ] [int] NOT NULL ," _
                            + " [iDate] [int] NULL ," _
                            + " CONSTRAINT [PK_tblIMS_Quarantine_1] PRIMARY KEY  CLUSTERED " _
                            + "  ( [iId] )  ON [PRIMARY] " _
                            + "  ) ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول مالکیت مشتری|"
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + "in Creating tblIMS_City ")
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try

    End Function
    Private Function Create_tblIMS_InternalTel() As Boolean
        Try
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_InternalTel')"
            cmd = New SqlCommand(sSQL, m_cn)
            da = New SqlDataAdapter(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = " CREATE TABLE [tblIMS_InternalTel] (" _
            + "  [iId] [int] NOT NULL ," _
            + "  [chTel] [nvarchar] (50) COLLATE Arabic_CI_AS NULL ," _
            + "  [chName] [nvarchar] (50) COLLATE Arabic_CI_AS NULL ," _
            + "  CONSTRAINT [PK_tblIMS_PersonnelInternalTel] PRIMARY KEY  CLUSTERED " _
            + "  (  [iId]  )  ON [PRIMARY]  " _
            + "  ) ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول مالکیت مشتری|"
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + "in Creating tblIMS_City ")
            g_main.p_LogMgr.Addlog(ex.Message, enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Saves each '|'-separated name in sTmp into tblIMS_City through cls_iCdDes. Every name, the
    ''' last included, ends with '|', so Split yields one extra empty element at the end, which the
    ''' UBound - 1 bound leaves out. Example: one name plus '|' splits into 2 elements, UBound is 1,
    ''' and the loop runs once, for index 0.
    ''' </summary>
    Private Function Default_tblIMS_City() As Boolean
        Try
            Dim i As Integer, sTmp As String = "تهران|"
            Dim arrNames() As String = Split(sTmp, "|")
            Dim clsiCdDes As New cls_iCdDes
            For i = 0 To UBound(arrNames) - 1
                sResult = clsiCdDes.Save("tblIMS_City", arrNames(i))
            Next i
            ' Only the result of the final Save decides the return value. Because of Option
            ' Compare Text the comparison ignores case, so "error" or "ERROR" also gives False.
            If sResult <> "Error" Then Return True
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same pattern as Default_tblIMS_City, seeding tblIMS_PJobTitle with one title; Createtables
    ''' calls it only right after that table has been created.
    ''' </summary>
    Private Function Default_tblIMS_PJobTitle() As Boolean
        Try
            Dim i As Integer, sTmp As String = "مدیر عامل|"
            Dim arrNames() As String = Split(sTmp, "|")
            Dim clsiCdDes As New cls_iCdDes
            For i = 0 To UBound(arrNames) - 1
                sResult = clsiCdDes.Save("tblIMS_PJobTitle", arrNames(i))
            Next i
            If sResult <> "Error" Then Return True
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns False at once when m_cn is Nothing, then runs the usual existence test. The table is
    ''' made in one statement with its defaults and its key on iUserId inline, so it cannot end up
    ''' without them.
    ''' </summary>
    Private Function Create_tblIMS_Personnel() As Boolean
        Try
            If m_cn Is Nothing Then Return False
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_Personnel')"
            cmd = New SqlCommand(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = "CREATE TABLE [dbo].[tblIMS_Personnel] (" _
            + " [iUserId] int NOT NULL, " _
            + "[chDadName] nvarchar(50) COLLATE Arabic_CI_AS NULL, " _
            + "[chShNo] nvarchar(50) COLLATE Arabic_CI_AS NULL, " _
            + "[chMeliCd] nvarchar(50) COLLATE Arabic_CI_AS NULL, " _
            + "[iBirthDate] int NULL, " _
            + "[chUserName] nvarchar(2001) COLLATE Arabic_CI_AS NULL, " _
            + "[iCompanyUnitCd] int NULL, " _
            + "[bActive] bit NULL, " _
            + "[chAccessForms] nvarchar(1000) COLLATE Arabic_CI_AS NULL, " _
            + "[iStartWDate] int NULL, " _
            + "[iEndWDate] int NULL, " _
            + "[iPNo] int NULL, " _
            + "[iEmployId] int CONSTRAINT [DF_tblIMS_Personnel_iEmployNo] DEFAULT 0 NULL, " _
            + "[iKartNo] int CONSTRAINT [DF_tblIMS_Personnel_iKartNo] DEFAULT 0 NULL, " _
            + "[chBime] nvarchar(20) COLLATE Arabic_CI_AS NULL, " _
            + "[iBimeDate] int NULL, " _
            + "[iEmploy] int NULL, " _
            + "[bEmploy] bit NULL, " _
            + "[chUserPas] nvarchar(50) COLLATE Arabic_CI_AS NULL, " _
            + "[bOn] bit CONSTRAINT [DF_tblIMS_Personnel_bOn] DEFAULT 0 NULL, " _
            + "[iFixQNo] int CONSTRAINT [DF_tblIMS_Personnel_iQuarantineNo] DEFAULT 0 NULL, " _
            + "[bFullAccess] bit CONSTRAINT [DF_tblIMS_Personnel_bFullAccess] DEFAULT 0 NULL, " _
            + "[chPic] nvarchar(100) COLLATE Arabic_CI_AS NULL, " _
            + "[chAccountNo] nvarchar(30) COLLATE Arabic_CI_AS NULL, " _
            + "[chIP] nvarchar(15) COLLATE Arabic_CI_AS CONSTRAINT [DF_tblIMS_Personnel_iIP] DEFAULT 0 NULL, " _
            + "CONSTRAINT [PK_tblIMS_Personnel] PRIMARY KEY CLUSTERED([iUserId]) " _
            + ") ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول معرفی پرسنل|"
            Return True
        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message + " in Create clsCreateTabels", enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False

        Finally
        End Try
    End Function
    ''' <summary>
    ''' Uses the same two-step create as City (table, then key) and reuses City's adapter; on error
    ''' it shows a message box before logging.
    ''' </summary>
    Private Function Create_tblIMS_PJobTitle() As Boolean
        Try
            sSQL = "SELECT * FROM sysobjects WHERE id = OBJECT_ID('dbo.tblIMS_PJobTitle')"
            cmd = New SqlCommand(sSQL, m_cn)
            da.SelectCommand = cmd
            da.TableMappings.Clear()
            ds.Clear()
            da.TableMappings.Add("Table", "sysobjects")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            cmd.CommandText = "CREATE TABLE [dbo].[tblIMS_PJobTitle] (" _
                                    + "[iCd] [int] NOT NULL ," _
                                    + "[chDes] [nvarchar] (100) COLLATE Arabic_CI_AS NOT NULL " _
                                    + ") ON [PRIMARY]"
            cmd.ExecuteNonQuery()
            cmd.CommandText = " ALTER TABLE [dbo].[tblIMS_PJobTitle] ADD " _
                             + " CONSTRAINT [PK_tblIMS_PJobTitle] PRIMARY KEY  CLUSTERED " _
                             + "(  [iCd] )  ON [PRIMARY] "
            cmd.ExecuteNonQuery()
            sTable = sTable + "جدول سمت ها|"
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            g_main.p_LogMgr.Addlog(ex.Message + "in Creating PJobtitle ", enmLogState.Mediume)
            ds.Clear()
            da.TableMappings.Clear()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds the three settings tables when they are missing, then seeds the archive-server
    ''' entries, all through m_cn. The loop variable is the sSQL field, so after the sub it holds
    ''' the last statement that ran.
    ''' </summary>
    Private Sub CreateOfflinePath()
        ' The tables the records lists join (OfflinePath on LocationID) and the general settings
        ' (TF_GeneralSetting, named by NorvivexFrameWork) that GetRealPath and frm_TF_GeneralSetting read.
        For Each sSQL In New String() { _
            "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[NorvivexFrameWork]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" _
                + "CREATE TABLE [dbo].[NorvivexFrameWork] ( [TF_Id] [uniqueidentifier] NOT NULL , [Data] [nvarchar] (100) NULL ) ON [PRIMARY] ", _
            "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TF_GeneralSetting]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" _
                + "CREATE TABLE [dbo].[TF_GeneralSetting] ( [TF_Id] [uniqueidentifier] NOT NULL , [TFPointer] [uniqueidentifier] NULL ," _
                + " [RecordIdPointer] [uniqueidentifier] NULL , [intValue] [int] NULL , [strValue] [nvarchar] (500) NULL , [Sequence] [int] NULL ) ON [PRIMARY] ", _
            "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[OfflinePath]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" _
                + "CREATE TABLE [dbo].[OfflinePath] ( [TF_Id] [uniqueidentifier] NOT NULL , [Path] [nvarchar] (260) NOT NULL ," _
                + " [Type] [int] NULL , [GeneralSettingPointer] [uniqueidentifier] NULL ) ON [PRIMARY] "}
            ' One Try per statement, so a failing CREATE is logged and the next one still runs.
            Try
                cmd.CommandText = sSQL
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message + " in creating tables", enmLogState.Mediume)
            End Try
        Next
        ' The archive server's name that GetServerName reads (Sequence 1), named as 014 names itself on a
        ' new install, with the entry under which frm_TF_GeneralSetting lists it; each only when missing.
        For Each sSQL In New String() { _
            "if not exists (select * from NorvivexFrameWork where TF_Id = @Key) INSERT INTO NorvivexFrameWork (TF_Id, Data) VALUES (@Key, @Data)", _
            "if not exists (select * from TF_GeneralSetting where TFPointer = @Key and [Sequence] = 1)" _
                + "INSERT INTO TF_GeneralSetting (TF_Id, TFPointer, intValue, strValue, Sequence) VALUES (@Id, @Key, 0, @Server, 1)"}
            ' Each command gets the same four parameters, although each statement uses only some
            ' of them; SQL Server accepts the unused ones. @Id is a new Guid on every run, but the
            ' guarded INSERT stores it only the first time, so the saved row keeps its original
            ' id.
            Try
                ' Builds a fresh command here instead of reusing cmd, so these parameters never
                ' stay attached to the shared command.
                Dim cm As New SqlCommand(sSQL, m_cn)
                cm.Parameters.AddWithValue("@Key", New Guid("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb"))
                cm.Parameters.AddWithValue("@Data", "Archive server name")
                cm.Parameters.AddWithValue("@Id", Guid.NewGuid)
                cm.Parameters.AddWithValue("@Server", "(Local)")
                cm.ExecuteNonQuery()
            Catch ex As Exception
                g_main.p_LogMgr.Addlog(ex.Message + " in creating tables", enmLogState.Mediume)
            End Try
        Next
    End Sub
    Private Sub AlterOfflineCallInfo()
        ' Fails once the column exists, and the error is swallowed.
        Try
            cmd.CommandText = "ALTER TABLE OfflineCallInfo Add IsMark [int] NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' A separate Try, so IsFax is still added when IsMark already exists and the first ALTER
        ' fails.
        Try
            cmd.CommandText = "ALTER TABLE OfflineCallInfo Add IsFax [int] NULL "
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds chComment to OfflineChannel. On later runs the column already exists, and the resulting
    ''' error is discarded.
    ''' </summary>
    Private Sub Offlinechannels()
        Try

            cmd.CommandText = "ALTER TABLE OfflineChannel add [chComment][nvarchar] (500) COLLATE Arabic_CI_AS  NULL "
            cmd.ExecuteNonQuery()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only stores the connection and creates the adapter and DataSet. It neither opens m_cn nor
    ''' creates cmd, so Createtables must be called with an open connection, and cmd first comes
    ''' into being with the first existence check.
    ''' </summary>
    Public Sub New(ByVal co As SqlConnection)
        m_cn = co
        sTable = ""
        da = New SqlDataAdapter
        ds = New DataSet
    End Sub

End Class
