' Keeps the call-center data in SQL Server. At startup it waits for the database and creates or
' extends the settings, message, layout and filter tables, adding default rows. Arriving messages
' are stored raw with Status 0. The newest raw rows are returned for decoding, and the decoded
' fields and status are written back by MessageID. Per-machine settings, layout rows, filters and
' log rows are read and written through the same methods. The nested classes supply the table and
' column names and the value holders that the insert and update methods take. Each method opens
' and closes its own SqlConnection built from m_ConnectionString, and most report failure through
' their Boolean result instead of throwing.
Imports System.Data.SqlClient


Partial Public Class CDatabaseManager

    ''' <summary>
    ''' Connection string passed to a new SqlConnection or SqlDataAdapter by every query method;
    ''' nothing here keeps a connection open between calls.
    ''' </summary>
    Dim m_ConnectionString As String



    Private nTry As String
    ''' <summary>
    ''' Shared by GetbEnableAutoAdjust and SetbEnableAutoAdjust. Each call replaces its text and
    ''' assigns a new connection, so those calls must not overlap on one instance.
    ''' </summary>
    Private m_command As New SqlCommand()


    Private Sub TestConnection()
    End Sub


    Protected Function GetConnectionString() As String
        Try


            Dim strError As String = ""
            ' The configuration object is built from the target that CDecodeFile.GetTarget
            ' returns, and it produces the connection string. Any exception is logged under this
            ' method's name, and the caller then gets an empty string.
            Dim config As New NorvivexSqlConfig.clsNorvivexSQlConfig(CDecodeFile.GetTarget())


            Return config.GetConnectionString(strError)
        Catch ex As Exception
            g_LogManager.AddExceptionLog("GetConnectionString", ex.Message, 1)
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Tells whether the passed connection can still run a query. The SELECT goes through
    ''' ExecuteNonQuery only to see whether it throws, so a closed connection, a missing
    ''' CallCenterMessage table or a network error all give False. The connection must already be
    ''' open.
    ''' </summary>
    Private Function AliveConnection(ByVal connection As SqlConnection) As Boolean
        Dim command As New SqlCommand
        command.CommandText = "SELECT     TOP 1* FROM dbo.CallCenterMessage"
        command.Connection = connection

        Try
            command.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Function CloseConnection() As Boolean



    End Function


    ''' <summary>
    ''' The CFeildName strings are the exact CallCenterMessage column names. CValue carries one
    ''' decoded row into UpdateDecodedMessageTable.
    ''' </summary>
    Public Class CMessageTable

        Public Const tName As String = "CallCenterMessage"

        Public Class CFeildName
            Public Const fMessageID As String = "MessageID"
            Public Const fRawMessage As String = "RawMessage"
            Public Const fServerName As String = "ServerName"
            Public Const fStartus As String = "Status"
            Public Const fStartDate As String = "StartDate"
            Public Const fStartTime As String = "StartTime"
            Public Const fExt As String = "Ext"
            Public Const fCo As String = "Co"
            Public Const fDirection As String = "Direction"
            Public Const fCallNumber As String = "CallNumber"
            Public Const fCallerID As String = "CallerID"
            Public Const fRing As String = "Ring"
            Public Const fDuration As String = "Duration"
            Public Const fIsInternal As String = "IsInternal"
            Public Const fIsTransfer As String = "IsTransfer"
            Public Const fIsNotAnswer As String = "IsNotAnswer"
            Public Const fIsDeleted As String = "IsDeleted"
            Public Const fPhoneBookId As String = "PhoneBookId"
            Public Const fPhoneBookName As String = "PhoneBookName"
            Public Const fRelatedID As String = "RelatedID"
            Public Const fCallID As String = "CallID"
            Public Const fPals As String = "Pals"
            Public Const fComment As String = "Comment"

        End Class

        Public Class CValue
            Public nMessageID As Int32
            Public strRawMessage As String
            Public strServerName As String
            Public nStartus As TStatusMessage
            Public nStartDate As Int32
            Public nStartTime As Int32
            Public strExt As String
            Public strCo As String
            Public nDirection As TDirection
            Public strCallNumber As String
            Public strCallerID As String
            Public nRing As Int32
            Public nDuration As Int32
            Public bIsInternal As Boolean
            Public bIsTransfer As Boolean
            Public bIsNotAnswer As Boolean
            Public bIsDeleted As Boolean
            Public nPhoneBookId As Int32
            Public strPhoneBookName As String
            Public nRelatedID As Int32
            Public guidCallID As Guid
            Public nPals As Int32
            Public strComment As String

        End Class
    End Class

    ''' <summary>
    ''' Names for CallCenterMsgFilter, whose rows FillMsgFilters loads. The identity key is declared
    ''' inside CreateCallCenterMsgFilterTable's CREATE statement.
    ''' </summary>
    Public Class CCallCenterMsgFilter

        Public Const tName As String = "CallCenterMsgFilter"

        Public Class CFeildName
            Public Const fiID As String = "iID"
            Public Const fchFilter As String = "chFilter"
            Public Const fiOrderCd As String = "iOrderCd"

        End Class

        Public Class CValue
            Public nID As Int32
            Public chFilter As String
            Public nIOrderCd As Integer
        End Class
    End Class

    ''' <summary>
    ''' Settings are kept per machine. AddRowInGeneralSettingTable keys rows by TcpServerName, and
    ''' the EnableAutoAdjust Get/Set pair works across all rows.
    ''' </summary>
    Public Class CGeneralSettingTable

        Public Const tName As String = "CallCenterGeneralSetting"

        Public Class CFeildName
            Public Const fID As String = "ID"
            Public Const fPalseRate As String = "PalseRate"
            Public Const fTcpServerName As String = "TcpServerName"
            Public Const fIsActive As String = "IsActive"
            Public Const fEnableAutoAdjust As String = "EnableAutoAdjust"

        End Class

        Public Class CValue
            Public nID As Int32
            Public nPalseRate As Integer
            Public strTcpServerName As String
            Public nIsActive As Int32
            ''' <summary>
            ''' Int32 rather than Boolean because the column is an int with default 1.
            ''' </summary>
            Public bEnableAutoAdjust As Int32

        End Class
    End Class

    ''' <summary>
    ''' nVersion equals the literal 1 that AddRowInLogTable writes into Version.
    ''' </summary>
    Public Class CLogTable
        Public Const tName As String = "OfflineLogEvent"

        Public Const nVersion As Integer = 1

        Public Class CFeildName
            Public Const fID As String = "ID"
            Public Const fVersion As String = "Version"
            Public Const fProgramName As String = "ProgramName"
            Public Const fLogDate As String = "LogDate"
            Public Const fLogTime As String = "LogTime"
            Public Const fLogOption As String = "LogOption"
            Public Const fLogEvent As String = "LogEvent"

        End Class

        Public Class CValue
            Public nID As Int32
            Public nVersion As Int32
            Public nProgramName As TProgramName
            Public strLogDate As String
            Public strLogTime As String
            Public strLogEvent As String

        End Class
    End Class
    ''' <summary>
    ''' Layout rows: Name identifies an entry and iOrder holds its number. iOrder is nvarchar(50),
    ''' so GetMinLength and HasMsgFormat depend on its text converting to an integer.
    ''' </summary>
    Public Class CMsgFormatTable

        Public Const tName As String = "CallCenterMsgFormat"


        Public Class CFeildName
            Public Const fID As String = "ID"
            Public Const fName As String = "Name"
            Public Const fOrder As String = "iOrder"
            Public Const fChNumber As String = "iChNumber"
            Public Const fFilter As String = "chFilter"

        End Class

        Public Class CValue
            Public nID As Int32
            Public strName As String
            Public nOrder As Int32
            Public nChNumber As Int32
            Public chFilter As String

        End Class
    End Class

    ''' <summary>
    ''' Blocks the calling thread until the NorvivexCo database exists, checking about every two
    ''' seconds (four 500 ms sleeps), with no timeout.
    ''' </summary>
    Public Sub CreateCallCenterTables()
        ' Sleeping happens only after a negative check, so a database that already exists lets the
        ' tables be created at once.
        Do
            Dim bExists As Boolean = ExistDatabase("NorvivexCo")
            If bExists Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(500)
            System.Threading.Thread.Sleep(500)
            System.Threading.Thread.Sleep(500)
            System.Threading.Thread.Sleep(500)
        Loop
        ' The four creators run in this order and their results are ignored. Each catches its own
        ' errors, so a failure in one does not stop the next.
        CreateCallCenterSettingTable()
        CreateCallCenterMessageTable()

        CreateCallCenterMsgFormatTable()
        CreateCallCenterMsgFilterTable()

    End Sub


    ' CallCenterMessage

    Private Function CreateCallCenterMessageTable() As Boolean
        Dim command As New SqlCommand
        Try

            TestConnection()
            ' CREATE runs on every start. When the table already exists it throws, and the catch
            ' applies the 200-character NOT NULL RawMessage definition instead, so existing tables
            ' get that column shape.
            command.CommandText = "CREATE TABLE [dbo].[CallCenterMessage] ( " & _
                        "  [MessageID]       [int] IDENTITY (1, 1)                   NOT NULL , " & _
                        "  [RawMessage]      [nvarchar] (200) COLLATE Arabic_CI_AS   NOT NULL , " & _
                        "  [Status]         [int]                                   NOT NULL , " & _
                        "  [ServerName]      [nvarchar] (30) COLLATE Arabic_CI_AS    NOT NULL , " & _
                        "  [StartDate]       [int]                                       NULL , " & _
                        "  [StartTime]       [int]                                       NULL , " & _
                        "  [Ext]             [nvarchar] (10) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [Co]              [nvarchar] (10) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [Direction]       [int]                                       NULL , " & _
                        "  [CallNumber]      [nvarchar] (30) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [CallerID]        [nvarchar] (30) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [Ring]            [int]                                       NULL , " & _
                        "  [Duration]        [int]                                       NULL , " & _
                        "  [IsInternal]      [bit]                                       NULL , " & _
                        "  [IsTransfer]      [bit]                                       NULL , " & _
                        "  [IsNotAnswer]     [bit]                                       NULL , " & _
                        "  [IsDeleted]       [bit]                                       NULL , " & _
                        "  [PhoneBookId]     [int]                                       NULL , " & _
                        "  [PhoneBookName]   [nvarchar] (50) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [RelatedID]       [int]                                       NULL , " & _
                        "  [CallID]          [uniqueidentifier]                          NULL , " & _
                        "  [Pals]            [int]                                       NULL , " & _
                        "  [Comment]         [nvarchar] (100) COLLATE Arabic_CI_AS       NULL  " & _
                        ") ON [PRIMARY]"

            ' The open is inside the outer Try, so an unreachable server returns False. Once open,
            ' the method returns True even if both the CREATE and the ALTER fail.
            command.Connection = New SqlConnection(m_ConnectionString)
            command.Connection.Open()
            Try
                command.ExecuteNonQuery()
                ' The key is added only after a successful CREATE, so an existing table keeps
                ' whatever key it already has.
                SetTablePK(CMessageTable.tName, CMessageTable.CFeildName.fMessageID)
            Catch ex As Exception
                command.CommandText = "ALTER TABLE [dbo].[CallCenterMessage]   ALTER COLUMN  [RawMessage]      [nvarchar] (200) COLLATE Arabic_CI_AS  NOT NULL "
                Try
                    command.ExecuteNonQuery()
                Catch ex4 As Exception
                End Try
            End Try
            Try
                command.Connection.Close()
            Catch ex As Exception

            End Try

            Return True
        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex4 As Exception
            End Try
            command.Dispose()
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when any settings row has EnableAutoAdjust = 0. Otherwise it returns 1, including
    ''' for an empty table, rows holding only 1 or NULL, or a failed query. Example: rows holding 1
    ''' and 0 give 0; rows holding 1 and NULL give 1. The open is before the Try, so an open failure
    ''' reaches the caller as an exception.
    ''' </summary>
    Public Function GetbEnableAutoAdjust() As Integer
        TestConnection()
        m_command.CommandText = "SELECT EnableAutoAdjust FROM CallCenterGeneralSetting WHERE EnableAutoAdjust = 0 "
        m_command.Connection = New SqlConnection(m_ConnectionString)
        m_command.Connection.Open()

        Try
            Dim value As Object = m_command.ExecuteScalar()

            If value Is Nothing OrElse IsDBNull(value) Then
                m_command.Connection.Close()
                Return 1
            Else
                m_command.Connection.Close()
                Return 0
            End If
        Catch ex As Exception
            Try
                m_command.Connection.Close()
            Catch ex7 As Exception
            End Try
            Return 1
        End Try
    End Function

    Public Function SetbEnableAutoAdjust(ByVal EnableAutoAdjust As Integer) As Boolean
        TestConnection()
        ' With no WHERE clause, every settings row (one per server name) gets the same value. True
        ' means the statement ran, not that any row changed.
        m_command.CommandText = "UPDATE CallCenterGeneralSetting SET EnableAutoAdjust = " & EnableAutoAdjust.ToString
        m_command.Connection = New SqlConnection(m_ConnectionString)
        m_command.Connection.Open()
        Try
            m_command.ExecuteNonQuery()
            m_command.Connection.Close()
            Return True
        Catch ex As Exception
            Try
                m_command.Connection.Close()
            Catch ey As Exception
            End Try
            Return False
        End Try

    End Function

    ' EnableAutoAdjust = 0 Not Enable.

    Private Function CreateCallCenterMsgFilterTable() As Boolean
        Dim command As New SqlCommand
        Try

            TestConnection()

            ' The primary key is declared inline, so SetTablePK is not called. When the table
            ' exists, the CREATE throws and the catch only closes the connection.
            command.CommandText = "CREATE TABLE [dbo].[CallCenterMsgFilter] ( " & _
                        " [iId] int IDENTITY(1, 1) NOT NULL, " & _
                        " [chFilter] nvarchar(200) COLLATE Arabic_CI_AS NOT NULL," & _
                        " [iOrderCd] int NULL, " & _
                        "  CONSTRAINT [CallCenterMsgFilter_pk] PRIMARY KEY CLUSTERED ([iId]) " & _
                        " ) " & _
                        " ON [PRIMARY] "
            command.Connection = New SqlConnection(m_ConnectionString)

            command.Connection.Open()
            command.ExecuteNonQuery()
            command.Connection.Close()

        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex4 As Exception
            End Try
        End Try

    End Function

    ' CallCenterSetting
    Private Function CreateCallCenterSettingTable() As Boolean
        Dim command As New SqlCommand
        Try

            TestConnection()

            ' The DEFAULT 1 on EnableAutoAdjust matches what GetbEnableAutoAdjust reports when no
            ' row holds 0.
            command.CommandText = "CREATE TABLE [dbo].[CallCenterGeneralSetting] ( " & _
                        "  [ID]             [int] IDENTITY (1, 1)                   NOT NULL , " & _
                        "  [PalseRate]      [int]                                   NOT NULL , " & _
                        "  [TcpServerName]  [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL , " & _
                        "  [IsActive]               [int]                           NOT NULL ,  " & _
                        "  [EnableAutoAdjust]       [int]       DEFAULT 1           NULL  " & _
                        ") ON [PRIMARY]"
            command.Connection = New SqlConnection(m_ConnectionString)
            command.Connection.Open()

            Try
                command.ExecuteNonQuery()
                SetTablePK(CGeneralSettingTable.tName, CGeneralSettingTable.CFeildName.fID)
            Catch ex As Exception
                Try
                    ' Reached when CREATE fails on an existing table. The ALTER adds
                    ' EnableAutoAdjust to tables built before that column existed, and its failure
                    ' when the column is already there is ignored. The UPDATE then turns NULLs
                    ' into 1, so older rows read the same as new ones.
                    command.CommandText = " ALTER TABLE  [dbo].[CallCenterGeneralSetting] ADD  [EnableAutoAdjust] [int] DEFAULT 1  NULL "
                    command.ExecuteNonQuery()
                Catch ex2 As Exception
                End Try
                Try
                    command.CommandText = " UPDATE [dbo].[CallCenterGeneralSetting] SET  [EnableAutoAdjust] = 1 WHERE  [EnableAutoAdjust] IS NULL "
                    command.ExecuteNonQuery()
                Catch ex2 As Exception
                End Try
            End Try

            Try


                ' Seeds a row for this machine: TcpServerName is the computer name, IsActive is
                ' TIsActive.Active and PalseRate is 20. CheckGeneralSettingTable is True only when
                ' no row with that name exists or the check fails, and AddRowInGeneralSettingTable
                ' repeats the same check. Errors here are swallowed and the method still returns
                ' True.
                Dim V As TPhysicalLayer = Nothing
                V.Info = New CGeneralSettingTable.CValue
                V.Info.strTcpServerName = My.Computer.Name
                V.Info.nIsActive = TIsActive.Active
                V.Info.nPalseRate = 20
                If CheckGeneralSettingTable(V.Info.strTcpServerName) Then
                    AddRowInGeneralSettingTable(V.Info)
                End If
            Catch ex As Exception
            End Try
            command.Connection.Close()
            Return True
        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex4 As Exception
            End Try
            command.Dispose()
            Return False
        End Try
    End Function

    ' CallCenterMsgFormat
    Private Function CreateCallCenterMsgFormatTable() As Boolean
        Dim command As New SqlCommand

        Try

            TestConnection()


            ' iOrder is nvarchar(50), so the integer orders written by the seed calls and by
            ' UpdateMsgFormatTable are stored as text and converted back when read.
            command.CommandText = "CREATE TABLE [dbo].[CallCenterMsgFormat] ( " & _
                        "  [ID]       [int] IDENTITY (1, 1)                   NOT NULL , " & _
                        "  [Name]     [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL , " & _
                        "  [iOrder]    [nvarchar] (50) COLLATE Arabic_CI_AS        NULL , " & _
                        "  [iChNumber] [int] NULL , " & _
                        "   [chFilter]   [nvarchar] (200)  COLLATE Arabic_CI_AS  NULL " & _
                        ") ON [PRIMARY]"
            command.Connection = New SqlConnection(m_ConnectionString)
            command.Connection.Open()
            Try
                command.ExecuteNonQuery()
                ' Seeding happens only after a successful CREATE, so restarts never duplicate the
                ' layout rows.
                SetTablePK("CallCenterMsgFormat", "ID")
                Try
                    ' 1123 is the only seeded order above 1000, which HasMsgFormat turns into
                    ' bDateFormat = True when it is the first non-null iOrder returned. An order
                    ' of 0, as for AccCodeCD, leaves iOrder NULL, because
                    ' AddRowInCallCenterMsgFormatTable writes it only when above 0.
                    AddRowInCallCenterMsgFormatTable("Date", 1123)
                    AddRowInCallCenterMsgFormatTable("Time", 2)
                    AddRowInCallCenterMsgFormatTable("Ext", 3)
                    AddRowInCallCenterMsgFormatTable("Co", 4)
                    AddRowInCallCenterMsgFormatTable("Number", 5)
                    AddRowInCallCenterMsgFormatTable("Ring", 6)
                    AddRowInCallCenterMsgFormatTable("Duration", 7)
                    AddRowInCallCenterMsgFormatTable("AccCodeCD", 0)
                    ' A checked insert adds a row only when no row with the given ID exists. It
                    ' writes only Name, and IDENTITY still assigns the ID. On a fresh table where
                    ' every insert succeeds, the eight plain inserts take IDs 1 to 8, so these
                    ' three find no row 9, 10 or 11 and land on exactly those IDs.
                    AddRowInCallCenterMsgFormatTableChecked("Cid", 9)
                    AddRowInCallCenterMsgFormatTableChecked("CallType", 10)
                    AddRowInCallCenterMsgFormatTableChecked("MinLen", 11)

                    ' Every call in this second group passes 0, so its rows start with a NULL
                    ' iOrder and HasMsgFormat skips them until UpdateMsgFormatTable sets one.
                    AddRowInCallCenterMsgFormatTable("Date", 0)
                    AddRowInCallCenterMsgFormatTable("Time", 0)
                    AddRowInCallCenterMsgFormatTable("Ext", 0)
                    AddRowInCallCenterMsgFormatTable("Co", 0)
                    AddRowInCallCenterMsgFormatTable("Number", 0)
                    AddRowInCallCenterMsgFormatTable("Ring", 0)
                    AddRowInCallCenterMsgFormatTable("Duration", 0)
                    AddRowInCallCenterMsgFormatTable("AccCodeCD", 0)
                    ' The plain inserts above take IDs 12 to 19, so Cid, CallType and MinLen
                    ' become 20, 21 and 22. An exception anywhere in the seeding skips the
                    ' remaining rows but does not fail the method.
                    AddRowInCallCenterMsgFormatTableChecked("Cid", 20)
                    AddRowInCallCenterMsgFormatTableChecked("CallType", 21)
                    AddRowInCallCenterMsgFormatTableChecked("MinLen", 22)
                Catch ex As Exception
                End Try



            Catch ex As Exception

            End Try
            Try
                TestConnection()

                ' Runs whether or not the table was just created, using the connection still open
                ' from above. On tables that already have iInComming the ALTER throws and is
                ' ignored.
                command.CommandText = "Alter table CallCenterMsgFormat add iInComming  bit null "
                command.ExecuteNonQuery()
            Catch

            End Try
            command.Connection.Close()
            Return True
        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex4 As Exception
            End Try
            command.Dispose()
            Return False
        End Try



    End Function

    ''' <summary>
    ''' Adds a clustered primary key named PK_ followed by the table name. Table and column names
    ''' are joined into the SQL, and the callers here pass only constants or literals. A failing
    ''' ALTER, such as one on an existing key, is swallowed. An open failure is not caught here and
    ''' surfaces inside the caller's Try.
    ''' </summary>
    Private Sub SetTablePK(ByVal strTableName As String, ByVal strPK As String)
        Dim command As New SqlCommand

        TestConnection()
        command.Connection = New SqlConnection(m_ConnectionString)
        command.Connection.Open()
        command.CommandText = "ALTER TABLE [dbo].[" + strTableName + "] " & _
                                "ADD CONSTRAINT [PK_" + strTableName + "] PRIMARY KEY  CLUSTERED (" & _
                                "    [" + strPK + "]" & _
                                ")  ON [PRIMARY] "
        Try
            command.ExecuteNonQuery()
            command.Connection.Close()

        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex2 As Exception
            End Try

        End Try
    End Sub


    ' Read Call Center Setting 
    Public Function GetSettingTable(ByRef ds As DataSet) As Boolean
        TestConnection()

        ' The adapter opens and closes its own connection. Fill adds a table to the passed
        ' DataSet, so callers that reuse ds must clear it themselves.
        Dim strSQL As String = "SELECT * FROM CallCenterGeneralSetting"


        Dim adapter As New SqlDataAdapter(strSQL, m_ConnectionString)
        Try
            adapter.Fill(ds)

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    Public Function GetMsgFormatTable(ByRef ds As DataSet) As Boolean
        TestConnection()


        ' Loads every layout row, including those with a NULL iOrder.
        Dim strSQL As String = "SELECT * FROM CallCenterMsgFormat"

        Dim adapter As New SqlDataAdapter(strSQL, m_ConnectionString)
        Try

            adapter.Fill(ds)

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    Public Function FillMsgFilters(ByRef table As DataTable) As Boolean
        TestConnection()


        Dim strSQL As String = "SELECT * From CallCenterMsgFilter"
        Dim connection As New SqlConnection(m_ConnectionString)
        ' The open is outside the Try, so a server failure throws to the caller instead of
        ' returning False.
        connection.Open()
        Dim command As New SqlCommand(strSQL, connection)
        Try
            Dim adapter As New SqlDataAdapter(strSQL, m_ConnectionString)

            ' A Nothing table is replaced through the ByRef parameter. Clear empties an existing
            ' one first, so repeated calls hold only the current filters.
            If table Is Nothing Then
                table = New DataTable()
            End If
            table.Clear()
            adapter.Fill(table)

            connection.Close()

            Return True
        Catch ex As Exception
            Try
                connection.Close()
            Catch ex2 As Exception
            End Try
            Return False
        End Try

    End Function

    Public Function GetMinLength() As Integer
        TestConnection()

        ' Reads the MinLen row's iOrder. NULL, as the seed rows leave it, gives -1. Conversion to
        ' Integer happens on the Return inside the Try, so non-numeric text also gives -1. With no
        ' MinLen row, ExecuteScalar gives Nothing, which converts to 0.
        Dim strSQL As String = "SELECT iOrder FROM CallCenterMsgFormat WHERE Name =  'MinLen'"
        Dim connection As New SqlConnection(m_ConnectionString)
        connection.Open()
        Dim command As New SqlCommand(strSQL, connection)
        Try
            Dim Fld As Object = command.ExecuteScalar()
            connection.Close()
            If IsDBNull(Fld) Then
                Return -1
            End If
            Return Fld
        Catch ex As Exception
            Try
                connection.Close()
            Catch ex2 As Exception
            End Try
            Return -1
        End Try


    End Function

    ' Initialize Working Thread For 30 Record from CallCenterMessage Table (Status = 0)
    Public Function GetMessageTableForDecoding(ByRef ds As DataSet) As Boolean
        Try
            TestConnection()

            ' Takes the 30 newest rows still in the Raw status, highest MessageID first. Older raw
            ' rows come back only after newer ones leave Raw through UpdateStatusOfMessageTable or
            ' UpdateDecodedMessageTable. Example: with raw IDs 1 to 45, this returns 45 down to
            ' 16.
            Dim strSQL As String = "SELECT TOP 30 * FROM CallCenterMessage WHERE Status=" & TStatusMessage.Raw & " ORDER by MessageID DESC "



            Dim adapter As New SqlDataAdapter(strSQL, m_ConnectionString)
            Try



                adapter.Fill(ds)

                Return True
            Catch ex As Exception
                Return False
            End Try


        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function AddRowInLogTable(ByVal V As CDatabaseManager.CLogTable.CValue) As Boolean
        Try
            TestConnection()

            ' The whole table is filled only to give the new row its schema, and SqlCommandBuilder
            ' derives the INSERT from this SELECT. Version is always 1 and ProgramName always
            ' TProgramName.SoldeRel, so V.nVersion, V.nProgramName and V.nID are not used, and
            ' LogOption is left unset.
            Dim adapter As New SqlDataAdapter("SELECT * FROM dbo.OfflineLogEvent", m_ConnectionString)
            Dim dataSet As New Data.DataSet()
            adapter.Fill(dataSet, "OfflineLogEvent")
            Dim newRow As Data.DataRow
            newRow = dataSet.Tables("OfflineLogEvent").NewRow()
            newRow(CLogTable.CFeildName.fVersion) = 1
            newRow(CLogTable.CFeildName.fProgramName) = TProgramName.SoldeRel
            newRow(CLogTable.CFeildName.fLogDate) = V.strLogDate
            newRow(CLogTable.CFeildName.fLogTime) = V.strLogTime
            newRow(CLogTable.CFeildName.fLogEvent) = V.strLogEvent
            dataSet.Tables("OfflineLogEvent").Rows.Add(newRow)

            Dim adaptbuilder As New SqlCommandBuilder(adapter)
            adapter.Update(dataSet, "OfflineLogEvent")

            dataSet.Dispose()
            adaptbuilder.Dispose()
            adapter.Dispose()

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns True when no row has this TcpServerName, meaning a row may be added, and False when
    ''' one exists. A Nothing name is searched as an empty string. A failed query also returns True,
    ''' but an open failure throws before the Try.
    ''' </summary>
    Public Function CheckGeneralSettingTable(ByVal name As String) As Boolean
        TestConnection()
        Dim connection As New SqlConnection(m_ConnectionString)
        connection.Open()

        Dim command As New SqlCommand("Select ID  From CallCenterGeneralSetting Where TcpServerName = @TcpServerName ", connection)
        command.Parameters.AddWithValue("@TcpServerName", If(name, ""))

        Dim value As Object = Nothing
        Try
            value = command.ExecuteScalar()
            connection.Close()
            If value Is Nothing OrElse IsDBNull(value) Then
                Return True
            Else
                ' Leaves the Try so the label below returns False.
                GoTo nAnotherWay
            End If

        Catch ex As Exception
            Try
                connection.Close()
            Catch ex2 As Exception
            End Try
            Return True
        End Try
nAnotherWay:
        Return False

    End Function


    ''' <summary>
    ''' Adds a settings row only for a server name not already present, then reads its identity ID
    ''' back into v.nID. EnableAutoAdjust is not assigned in the new row. A duplicate name or any
    ''' error gives False. If the read-back finds no row, v.nID is left unchanged and True is still
    ''' returned.
    ''' </summary>
    Public Function AddRowInGeneralSettingTable(ByRef v As CDatabaseManager.CGeneralSettingTable.CValue) As Boolean
        Try
            If CheckGeneralSettingTable(v.strTcpServerName) = False Then
                Return False
            End If
            TestConnection()
            Dim sqlDataAdapter As New SqlDataAdapter("SELECT * FROM dbo.CallCenterGeneralSetting", m_ConnectionString)
            Dim dataSet As New Data.DataSet()
            sqlDataAdapter.Fill(dataSet, "CallCenterGeneralSetting")
            Dim newRow As Data.DataRow
            newRow = dataSet.Tables("CallCenterGeneralSetting").NewRow()
            newRow(CGeneralSettingTable.CFeildName.fTcpServerName) = v.strTcpServerName
            newRow(CGeneralSettingTable.CFeildName.fIsActive) = v.nIsActive
            newRow(CGeneralSettingTable.CFeildName.fPalseRate) = v.nPalseRate


            dataSet.Tables("CallCenterGeneralSetting").Rows.Add(newRow)


            Dim adaptbuilder As New SqlCommandBuilder(sqlDataAdapter)
            sqlDataAdapter.Update(dataSet, "CallCenterGeneralSetting")
            dataSet.Dispose()
            adaptbuilder.Dispose()
            sqlDataAdapter.Dispose()

            Dim ds As New DataSet
            Dim strSQL As String = "SELECT ID FROM CallCenterGeneralSetting WHERE TcpServerName=@TcpServerName"
            Dim adapter As New SqlDataAdapter(strSQL, m_ConnectionString)
            adapter.SelectCommand.Parameters.AddWithValue("@TcpServerName", If(v.strTcpServerName, ""))
            Try
                adapter.Fill(ds)
                If ds.Tables(0).Rows.Count <> 0 Then
                    v.nID = ds.Tables(0).Rows(0)(0)
                End If
            Catch ex As Exception
                Return False
            End Try




            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ' Add Messages Arrived From Call Center Port 
    Public Function AddRowInCallCenterMessageTable(ByVal strServerName As String, ByVal strRawMessage As String) As Boolean
        Try
            TestConnection()

            Dim command As New SqlCommand
            command.Connection = New SqlConnection(m_ConnectionString)
            command.Connection.Open()
            ' Each arriving message is stored with Status 0 and only its server name and raw text;
            ' Nothing becomes an empty string.
            command.CommandText = "Insert  into CallCenterMessage(ServerName,RawMessage,Status)  VALUES (@ServerName, @RawMessage, 0)"
            command.Parameters.AddWithValue("@ServerName", If(strServerName, ""))
            command.Parameters.AddWithValue("@RawMessage", If(strRawMessage, ""))
            ' A failed INSERT is swallowed and True is still returned, so only connection failures
            ' give False.
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            command.Connection.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    Private Function AddRowInCallCenterMsgFormatTable(ByVal strName As String, ByVal iOrder As Integer) As Boolean

        Try
            TestConnection()

            ' Fills the whole table only for its schema and lets SqlCommandBuilder build the
            ' INSERT.
            Dim adapter As New SqlDataAdapter("SELECT * FROM dbo.CallCenterMsgFormat", m_ConnectionString)
            Dim dataSet As New Data.DataSet()
            adapter.Fill(dataSet, "CallCenterMsgFormat")
            Dim newRow As Data.DataRow
            newRow = dataSet.Tables("CallCenterMsgFormat").NewRow()
            newRow(CMsgFormatTable.CFeildName.fName) = strName

            ' Zero or negative orders leave iOrder NULL.
            If iOrder > 0 Then
                newRow(CMsgFormatTable.CFeildName.fOrder) = iOrder
            End If
            dataSet.Tables("CallCenterMsgFormat").Rows.Add(newRow)

            Dim adaptbuilder As New SqlCommandBuilder(adapter)
            adapter.Update(dataSet, "CallCenterMsgFormat")

            dataSet.Dispose()
            adaptbuilder.Dispose()
            adapter.Dispose()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function AddRowInCallCenterMsgFormatTableChecked(ByVal strName As String, ByVal iId As Integer) As Boolean
        Try
            TestConnection()

            ' Filtering on the given ID makes the filled table empty exactly when no row has that
            ' ID, and only then is a row added. The builder must be created before Update so it
            ' can supply the INSERT.
            Dim adapter As New SqlDataAdapter("SELECT * FROM dbo.CallCenterMsgFormat WHERE ID = " & iId.ToString, m_ConnectionString)
            Dim adaptbuilder As New SqlCommandBuilder(adapter)

            Dim dataSet As New Data.DataSet()
            adapter.Fill(dataSet, "CallCenterMsgFormat")
            If dataSet.Tables("CallCenterMsgFormat").Rows.Count = 0 Then
                Dim newRow As Data.DataRow
                newRow = dataSet.Tables("CallCenterMsgFormat").NewRow()
                newRow(CMsgFormatTable.CFeildName.fName) = strName
                dataSet.Tables("CallCenterMsgFormat").Rows.Add(newRow)

                adapter.Update(dataSet, "CallCenterMsgFormat")
            End If

            dataSet.Dispose()
            adapter.Dispose()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The enum and ID are joined into the SQL as numbers. True means the UPDATE ran, even if no
    ''' row had that MessageID. With no declared return type, the result is Object.
    ''' </summary>
    Public Function UpdateStatusOfMessageTable(ByVal iID As Int32, ByVal iStatus As TStatusMessage)
        Dim command As New SqlCommand
        Try
            TestConnection()

            command.CommandText = "UPDATE CallCenterMessage SET Status=" & iStatus & " WHERE MessageID=" & iID

            command.Connection = New SqlConnection(m_ConnectionString)

            command.Connection.Open()

            command.ExecuteNonQuery()
            command.Connection.Close()

            Return True
        Catch ex As Exception
            Try
                command.Connection.Close()
            Catch ex2 As Exception
            End Try
            Return False
        End Try

    End Function

    Public Function UpdateDecodedMessageTable(ByVal v As CDatabaseManager.CMessageTable.CValue) As Boolean
        Try
            TestConnection()

            Dim command As New SqlCommand
            ' StartTime values shorter than three characters are rejected before any SQL runs: 95
            ' becomes "95", length 2, so False; 930 passes.
            If (v.nStartTime.ToString.Length < 3) Then
                Return False
            End If
            ' Numeric fields are joined into the text directly, while text fields go through
            ' parameters. Every SET item ends with a comma, so Status, added last without one,
            ' closes the list before the WHERE.
            Dim str As String = "UPDATE CallCenterMessage SET StartDate=" & v.nStartDate & ", StartTime" & "=" & v.nStartTime & ", " & "Ext" & "=@Ext, " & "Co" & "=@Co, " & "Direction=" & v.nDirection & ", "
            command.Parameters.AddWithValue("@Ext", If(v.strExt, ""))
            ' A Co of 11 or more characters is stored as an empty string. A Nothing Co throws
            ' here, and the method returns False.
            command.Parameters.AddWithValue("@Co", IIf(v.strCo.Length < 11, v.strCo, ""))

            ' CallNumber and CallerID are set only when non-empty, so an empty value leaves the
            ' stored column as it was instead of clearing it.
            If v.strCallNumber <> Nothing Then
                If (v.strCallNumber.Length <> 0) Then
                    str = str & "CallNumber=@CallNumber, "
                    command.Parameters.AddWithValue("@CallNumber", v.strCallNumber)
                End If
            End If
            If v.strCallerID <> Nothing Then
                If (v.strCallerID.Length <> 0) Then
                    str = str & "CallerID=@CallerID, "
                    command.Parameters.AddWithValue("@CallerID", v.strCallerID)
                End If
            End If
            str = str & "Ring=" & v.nRing & ", "
            str = str & "Duration=" & v.nDuration & ", "
            If v.bIsInternal Then
                str = str & "IsInternal=1, "
            Else
                str = str & "IsInternal=0, "
            End If

            If v.bIsTransfer Then
                str = str & "IsTransfer=1, "
            Else
                str = str & "IsTransfer=0, "
            End If
            If v.bIsNotAnswer Then
                str = str & "IsNotAnswer=1, "
            Else
                str = str & "IsNotAnswer=0, "
            End If

            ' IsDeleted is reset to 0 on every decode.
            str = str & "IsDeleted=" & 0 & ", "
            ' This uses the same boundary as the Co check: an oversized Co forces Status 10 and
            ' overrides v.nStartus.
            If v.strCo.Length > 10 Then
                str = str & "Status=" & TStatusMessage.[Error]
            Else
                str = str & "Status=" & v.nStartus
            End If
            str = str & "    WHERE MessageID=" & v.nMessageID
            ' The full statement, parameter names included, is logged before it runs.
            GVar.g_LogManager.AddReportLog(str, 1)

            command.CommandText = str
            command.Connection = New SqlConnection(m_ConnectionString)

            command.Connection.Open()
            command.ExecuteNonQuery()
            command.Connection.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Function UpdateMsgFormatTable(ByVal v As CDatabaseManager.CMsgFormatTable.CValue) As Boolean
        Try
            TestConnection()

            Dim command As New SqlCommand
            ' Changes only iOrder for one ID; the integer is stored as text in the nvarchar
            ' column. True means the statement ran, even if no row matched.
            Dim str As String = "UPDATE CallCenterMsgFormat SET " & _
                                "iOrder" & "=" & v.nOrder & _
                                " WHERE ID=" & v.nID

            command.CommandText = str

            command.Connection = New SqlConnection(m_ConnectionString)

            command.Connection.Open()

            command.ExecuteNonQuery()
            command.Connection.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when any layout row has a non-null iOrder, and sets bDateFormat from the first
    ''' such row returned. An order above 1000, like the seeded 1123, gives True. With no such row,
    ''' bDateFormat becomes False and False is returned. A query error or non-numeric iOrder returns
    ''' False and leaves bDateFormat as it was.
    ''' </summary>
    Public Function HasMsgFormat(ByRef bDateFormat) As Boolean
        TestConnection()
        Dim dataSet As New DataSet()
        Dim strSQL As String = "SELECT * FROM CallCenterMsgFormat WHERE NOT (iOrder IS NULL)"
        Dim sqlDataAdapter As New SqlDataAdapter(strSQL, m_ConnectionString)
        Dim iOrder As Integer
        Try
            sqlDataAdapter.Fill(dataSet)
            If dataSet.Tables(0).Rows.Count > 0 Then
                iOrder = CInt(dataSet.Tables(0).Rows(0)(CMsgFormatTable.CFeildName.fOrder))
                If iOrder > 1000 Then
                    bDateFormat = True
                Else
                    bDateFormat = False
                End If
                Return True
            Else
                bDateFormat = False
            End If
        Catch ex As Exception
            GoTo nFalse
        End Try
nFalse:

        Return False
    End Function


End Class
