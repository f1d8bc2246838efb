Imports System.Data.SqlClient
''' <summary>
''' Creates missing tables, adds newer columns, seeds default rows and loads settings. All methods
''' except tblSecurityUsers share one command bound to the connection given to New. Calls must
''' therefore not overlap, and that connection must be open before any method runs.
''' </summary>
Public Class clsCreateTables
    Private m_cn As SqlConnection
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim sSQL As String = ""
    Dim sResult As String
    Dim CheckCodes As String() = {"#1010#", "#2020#", "#3030#", "#4040#", "#5050#", "#6060#", "#7070#", "#8080#", "#9090#", "#0190#", _
                                  "#1901#", "#1221#", "#1331#", "#1441#", "#1551#", "#1661#", "#1771#", "#1881#", "#1991#", "#0292#", _
                                  "#2112#", "#9229#", "#2332#", "#2442#", "#2552#", "#2662#", "#2772#", "#2882#", "#2992#", "#0383#", _
                                  "#3113#", "#3223#", "#9339#", "#3443#", "#3553#", "#3663#", "#3773#", "#3883#", "#3993#", "#0474#", _
                                  "#4114#", "#4224#", "#4334#", "#4994#", "#4554#", "#4664#", "#4774#", "#4884#"}

    ''' <summary>
    ''' Each column gets its own Try because ALTER TABLE ADD fails when the column already exists. A
    ''' rerun then adds whichever columns are missing instead of stopping at the first one present.
    ''' The table must already exist, so this runs after CreateSetting.
    ''' </summary>
    Private Sub UpdateGeneralSetting()
        mdlmain.g_main.m_dbglg.Addlog("UpdateGeneralSetting")

        Try
            cmd.CommandText = " Alter table tblCentralizerSetting add iPriority int null "
            cmd.Connection = m_cn
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = " Alter table tblCentralizerSetting add bOfflinePhoneBookUpdater bit null "
            cmd.Connection = m_cn
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
            cmd.CommandText = " Alter table tblCentralizerSetting add bEnableActiveChecker bit null "
            cmd.Connection = m_cn
            cmd.ExecuteNonQuery()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Order matters. tblSecurityUsers is created before Default_User counts its rows.
    ''' CreateSetting comes before UpdateGeneralSetting, and both come before GetSetting reads the
    ''' table. Most steps swallow their own errors. An exception from Default_User or from loading
    ''' settings lands in the Catch, returns False and skips the steps after it.
    ''' </summary>
    Public Function Createtables(ByVal binMainThread As Boolean) As Boolean

        mdlmain.g_main.m_dbglg.Addlog("Createtables")
        Try

            Dim bRet As Boolean = Create_tblIMS_City()
            If bRet Then Default_tblIMS_City()
            bRet = Create_tblIMS_CJobGroup()
            If bRet Then
            End If
            bRet = Create_tblIMS_PJobTitle()
            If bRet Then
                Default_tblIMS_PJobTitle()
            End If
            bRet = Create_tblIMS_CompanyPerson()
            If bRet Then
            End If

            bRet = Create_tblIMS_Quarantine()
            If bRet Then
            End If
            bRet = tblSecurityUsers()
            If bRet Then

            End If

            ' Default_User has no Try of its own, so a failing query here jumps straight to the
            ' Catch below.
            Default_User()
            Create_ActiveCheck()
            CreateSetting()
            UpdateGeneralSetting()
            Create_ActiveCheck()
            ' Settings are read through the same connection, after the table and its seed row
            ' exist.
            g_Setting.GetSetting(m_cn)
            g_Setting.GetDTMF(Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function Create_tblIMS_PersonnelInternalTel() As Boolean
        Try

            mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_PersonnelInternalTel")
            ' The sysobjects check runs CREATE TABLE only when no user table of that name exists.
            ' Every Create_ method here uses the same guard, so each can run at every start
            ' without error.
            Dim str As String = " if NOT exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_PersonnelInternalTel]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_PersonnelInternalTel] ( " & _
                                " [iId] [int] NOT NULL , " & _
                                " [chTel] [nvarchar] (50) NULL , " & _
                                " [chName] [nvarchar] (50) NULL , " & _
                                " CONSTRAINT [PK_tblIMS_PersonnelInternalTel] PRIMARY KEY  CLUSTERED " & _
                                "    (" & _
                                "        [iId]" & _
                                "    )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY]"
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function Create_ActiveCheck() As Boolean
        Try

            mdlmain.g_main.m_dbglg.Addlog("Create_ActiveCheck")
            ' This table has no primary key. iId is an identity, so the server assigns it and
            ' inserts must omit it.
            Dim str As String = "if NOT exists (select * from dbo.sysobjects where id = object_id(N'[tblActiveCheck]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [dbo].[tblActiveCheck]( " & _
                                " [iId] [int] IDENTITY(1,1) NOT NULL, " & _
                                " [chLastNum] [nchar](10) NOT NULL, " & _
                                " [bTibalSend] [bit] NOT NULL, " & _
                                " [bNorvivexAck] [bit] NOT NULL " & _
                                " ) ON [PRIMARY] "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function Create_tblIMS_CompanyPerson() As Boolean
        Try

            mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_CompanyPerson")
            ' iId is the clustered key and is not an identity, so the inserting code must supply a
            ' unique value. Rows that omit bDelete get 0 from its default.
            Dim str As String = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_CompanyPerson]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_CompanyPerson] ( " & _
                                " [iUserId] [int] NOT NULL , " & _
                                " [iId] [int] NOT NULL , " & _
                                " [chName] [nvarchar] (100) NOT NULL , " & _
                                " [chPFName] [nvarchar] (100) NULL , " & _
                                " [iCJobGroupCd] [int] NULL , " & _
                                " [iCType] [int] NULL , " & _
                                " [iCityCd] [int] NULL , " & _
                                " [chFax] [nvarchar] (20) NULL , " & _
                                " [chTel1] [nvarchar] (20) NULL , " & _
                                " [chTel2] [nvarchar] (20) NULL , " & _
                                " [chTel3] [nvarchar] (20) NULL , " & _
                                " [chTel4] [nvarchar] (20) NULL , " & _
                                " [chTel5] [nvarchar] (20) NULL , " & _
                                " [chTel6] [nvarchar] (20) NULL , " & _
                                " [chTel7] [nvarchar] (20) NULL , " & _
                                " [chTel8] [nvarchar] (20) NULL , " & _
                                " [chTel9] [nvarchar] (20) NULL , " & _
                                " [chTel10] [nvarchar] (20) NULL , " & _
                                " [chMobile] [nvarchar] (50) NULL , " & _
                                " [chE_Mail] [nvarchar] (50) NULL , " & _
                                " [chWeb_Page] [nvarchar] (50) NULL , " & _
                                " [chPostalCode] [nvarchar] (50) NULL , " & _
                                " [chAddress] [nvarchar] (255) NULL , " & _
                                " [chNote] [nvarchar] (255) NULL , " & _
                                " [iPJobTitleCd] [int] NULL , " & _
                                " [bC] [bit] NULL , " & _
                                " [iCId] [int] NULL , " & _
                                " [bDelete] [bit] NULL CONSTRAINT [DF_tblIMS_CompanyPerson_bDelete] DEFAULT (0), " & _
                                " [iDate] [int] NULL , " & _
                                " CONSTRAINT [PK_tblIMS_CompanyPerson] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iId] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "

            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function Create_tblIMS_CJobGroup() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_CJobGroup")
        Try

            ' iCd is not an identity; callers supply the code and a duplicate violates the primary
            ' key.
            Dim str As String = " if  not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_CJobGroup]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_CJobGroup] ( " & _
                                " [iCd] [int] NOT NULL , " & _
                                " [chDes] [nvarchar] (100) NULL , " & _
                                " CONSTRAINT [PK_tblIMS_CJobGroup] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iCd] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "

            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function Create_tblIMS_City() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_City")
        Try
            Dim str As String = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_City]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_City] ( " & _
                                " [iCd] [int] NOT NULL , " & _
                                " [chDes] [nvarchar] (100) NOT NULL , " & _
                                " CONSTRAINT [PK_tblIMS_City] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iCd] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Private Function Create_tblIMS_Quarantine() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_Quarantine")
        Try
            ' iId is an identity assigned by the server. Every other NOT NULL column must be given
            ' on insert.
            Dim str As String = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_Quarantine]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_Quarantine] ( " & _
                                " [iId] [int] IDENTITY (1, 1) NOT NULL , " & _
                                " [iUserId] [int] NOT NULL , " & _
                                " [iCPId] [int] NOT NULL , " & _
                                " [iPId] [int] NOT NULL , " & _
                                " [dStartDateE] [datetime] NULL , " & _
                                " [dEndDateE] [datetime] NULL , " & _
                                " [iDateNoBase] [int] NOT NULL , " & _
                                " [iDateNo] [int] NOT NULL , " & _
                                " [iStartDateP] [int] NOT NULL , " & _
                                " [iEndDateP] [int] NOT NULL , " & _
                                " [iPIdReserve] [int] NULL , " & _
                                " [iQ] [int] NOT NULL , " & _
                                " [iDate] [int] NULL , " & _
                                " CONSTRAINT [PK_tblIMS_Quarantine_1] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iId] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY]"
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function Create_tblIMS_InternalTel() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_InternalTel")
        Try
            Dim str As String = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_InternalTel]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_InternalTel] ( " & _
                                " [iId] [int] NOT NULL , " & _
                                " [chTel] [nvarchar] (50) NULL , " & _
                                " [chName] [nvarchar] (50) NULL , " & _
                                " CONSTRAINT [PK_tblIMS_PersonnelInternalTel] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iId] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function Default_tblIMS_City() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Default_tblIMS_City")
        Try

        Catch ex As Exception
        End Try

    End Function
    Private Function Default_tblIMS_PJobTitle() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Default_tblIMS_PJobTitle")
        Try
            Dim s1 As String = "مدیر عامل|"
            Dim Data As String() = Split(s1, "|")
            If sResult <> "Error" Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


    Private Function Create_tblIMS_Personnel() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_Personnel")
        Dim str As String

        Try
            ' iEmployId and iKartNo default to 0 when an insert omits them.
            str = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_Personnel]') " & _
                                        "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                        " CREATE TABLE [tblIMS_Personnel] ( " & _
                                        " [iUserId] [int] NOT NULL , " & _
                                        " [chDadName] [nvarchar] (50) NULL , " & _
                                        " [chShNo] [nvarchar] (50) NULL , " & _
                                        " [chMeliCd] [nvarchar] (50) NULL , " & _
                                        " [iBirthDate] [int] NULL , " & _
                                        " [chUserName] [nvarchar] (2001) NULL , " & _
                                        " [chUserPas1] [nvarchar] (50) NULL , " & _
                                        " [iCompanyUnitCd] [int] NULL , " & _
                                        " [bActive] [bit] NULL , " & _
                                        " [chAccessForms] [nvarchar] (1000) NULL , " & _
                                        " [iStartWDate] [int] NULL , " & _
                                        " [iEndWDate] [int] NULL , " & _
                                        " [iPNo] [int] NULL , " & _
                                        " [iEmployId] [int] NULL CONSTRAINT [DF_tblIMS_Personnel_iEmployNo] DEFAULT (0), " & _
                                        " [iKartNo] [int] NULL CONSTRAINT [DF_tblIMS_Personnel_iKartNo] DEFAULT (0), " & _
                                        " [chBime] [nvarchar] (20) NULL , " & _
                                        " [iBimeDate] [int] NULL , " & _
                                        " [iEmploy] [int] NULL , " & _
                                        " [bEmploy] [bit] NULL , " & _
                                        " [chContactManagerSetting] [nvarchar] (500) NULL , " & _
                                        " [chUserPas] [nvarchar] (50) NULL , " & _
                                        " CONSTRAINT [PK_tblIMS_Personnel] PRIMARY KEY  CLUSTERED  " & _
                                        " ( " & _
                                        " [iUserId] " & _
                                        " )  ON [PRIMARY]   " & _
                                        ") ON [PRIMARY] "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try
    End Function
    Private Function Create_tblIMS_PJobTitle() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Create_tblIMS_PJobTitle")
        Try
            Dim str As String = " if not exists (select * from dbo.sysobjects where id = object_id(N'[tblIMS_PJobTitle]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [tblIMS_PJobTitle] ( " & _
                                " [iCd] [int] NOT NULL , " & _
                                " [chDes] [nvarchar] (100) NOT NULL , " & _
                                " CONSTRAINT [PK_tblIMS_PJobTitle] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iCd] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Declared without As, so it returns Object; Createtables converts the result to Boolean. It
    ''' builds its own SqlCommand on the same connection. A failure creating tblSecurityObjects is
    ''' ignored; a failure creating tblSecurityUsers returns False.
    ''' </summary>
    Private Function tblSecurityUsers()
        mdlmain.g_main.m_dbglg.Addlog("tblSecurityUsers")
        Dim cmd As New SqlCommand("", m_cn)


        Try

            cmd.CommandText = " if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tblSecurityObjects]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [dbo].[tblSecurityObjects] ( " & _
                                " [iId] [int] IDENTITY (1, 1) NOT NULL , " & _
                                " [chProject] [nvarchar] (50) COLLATE Arabic_CI_AS NULL , " & _
                                " [chObjectName] [nvarchar] (100) COLLATE Arabic_CI_AS NOT NULL , " & _
                                " [iAccessMode] [int] NULL , " & _
                                " [iUserId] [int] NULL , " & _
                                " [iAccessLevel] [int] NULL , " & _
                                " [iDate] [int] NULL , " & _
                                " CONSTRAINT [PK_tblSecurityUsersObject] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iId] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "

            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try


        Try

            ' The same collation applies to user names, so two names differing only in case
            ' compare equal.
            cmd.CommandText = " if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tblSecurityUsers]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                " CREATE TABLE [dbo].[tblSecurityUsers] ( " & _
                                " [iId] [int] IDENTITY (1, 1) NOT NULL , " & _
                                " [chUserName] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL , " & _
                                " [chUserPas] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL , " & _
                                " [iLevel] [int] NOT NULL , " & _
                                " [chDes] [nvarchar] (500) COLLATE Arabic_CI_AS NULL , " & _
                                " [chCreator] [nvarchar] (50) COLLATE Arabic_CI_AS NOT NULL , " & _
                                " [iStartDate] [int] NOT NULL , " & _
                                " [iEndDate] [int] NULL , " & _
                                " [bActive] [bit] NOT NULL , " & _
                                " [bExpired] [bit] NULL  " & _
                                ",  CONSTRAINT [PK_tblSecurityUsers] PRIMARY KEY  CLUSTERED " & _
                                "     (" & _
                                "       [iId]" & _
                                "      )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] "



            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Adds the default administrator only when no row has bActive = 1. Inactive users are not
    ''' counted, so a database whose users are all inactive gets another administrator on the next
    ''' start.
    ''' </summary>
    Private Function Default_User() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("Default_User")
        cmd.CommandText = "Select count(*) as m from tblSecurityUsers where bActive = 1"
        Dim oCount As Object = cmd.ExecuteScalar
        ' count(*) on an empty table returns 0, not NULL, so an empty table reaches the Else
        ' branch through the zero test.
        If Not IsDBNull(oCount) AndAlso oCount <> 0 Then

        Else
            Dim m As New clsSecurityUsers
            m.Save("Admin", "1", enmSecurityUserLevel.Administrator, "Automaticly added by ObneTor", "ObneTor", -1, 19991230, True, False, True)

        End If


    End Function

    ''' <summary>
    ''' Creates the settings table, then seeds its first row.
    ''' </summary>
    Private Function CreateSetting() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("CreateSetting")

        Try
            Dim str As String = "if not exists (select * from dbo.sysobjects where id = object_id(N'[tblCentralizerSetting]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1)" & _
                                " CREATE TABLE [tblCentralizerSetting] ( " & _
                                " [iId] [int] IDENTITY (1, 1) NOT NULL , " & _
                                " [bArchiveTA] [bit] NULL , " & _
                                " [bRecorderTA] [bit] NULL , " & _
                                " [chOther] [ntext] NULL , " & _
                                " CONSTRAINT [PK_tblCentralizerSetting] PRIMARY KEY  CLUSTERED  " & _
                                " ( " & _
                                " [iId] " & _
                                " )  ON [PRIMARY]   " & _
                                ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
            cmd.CommandText = str
            cmd.Connection = m_cn
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Try
            ' The seed row is inserted only when the table has no rows, so reruns keep existing
            ' settings. The insert names the NorvivexCo database explicitly, while the existence
            ' check uses the connection's current database.
            Dim str As String = " if not exists (select * from dbo.tblCentralizerSetting )  " & _
                                "INSERT INTO [NorvivexCo].[dbo].[tblCentralizerSetting]([bArchiveTA], [bRecorderTA], [chOther])  " & _
                                "VALUES(1, 1, null) "
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

    End Function
    Public Function AlterTableIndex() As Boolean
        mdlmain.g_main.m_dbglg.Addlog("AlterTableIndex")
        Try
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' The connection is stored but not opened here. The caller opens it before calling any method
    ''' and closes it afterwards.
    ''' </summary>
    Public Sub New(ByVal co As SqlConnection)

        mdlmain.g_main.m_dbglg.Addlog("New: clsCreateTables")
        m_cn = co
        cmd = New SqlCommand("", co)


    End Sub

End Class
