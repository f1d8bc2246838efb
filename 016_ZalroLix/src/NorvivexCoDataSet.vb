Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' The typed dataset of the NorvivexCo tables frmMain shows: OfflineRecordServers, OfflineCard and
''' OfflineChannel (their columns as the services create them, plus chOutPhoneNum that frmMain adds).
''' A NULL text column reads as "", a NULL number as 0.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Partial Public Class NorvivexCoDataSet
    Inherits Global.System.Data.DataSet

    Private ReadOnly m_RecordServers As OfflineRecordServersDataTable
    Private ReadOnly m_Card As OfflineCardDataTable
    Private ReadOnly m_Channel As OfflineChannelDataTable

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "NorvivexCoDataSet"
        m_RecordServers = New OfflineRecordServersDataTable
        m_Card = New OfflineCardDataTable
        m_Channel = New OfflineChannelDataTable
        Me.Tables.Add(m_RecordServers)
        Me.Tables.Add(m_Card)
        Me.Tables.Add(m_Channel)
    End Sub

    Public ReadOnly Property OfflineRecordServers() As OfflineRecordServersDataTable
        Get
            Return m_RecordServers
        End Get
    End Property

    Public ReadOnly Property OfflineCard() As OfflineCardDataTable
        Get
            Return m_Card
        End Get
    End Property

    Public ReadOnly Property OfflineChannel() As OfflineChannelDataTable
        Get
            Return m_Channel
        End Get
    End Property

    ''' <summary>Common base of the three tables: columns by name and rows of the table's own row type.</summary>
    Public MustInherit Class TypedTable(Of TRow As DataRow)
        Inherits Global.System.Data.DataTable

        Protected Sub New(ByVal sName As String, ByVal ParamArray cols() As Object)
            MyBase.New(sName)
            ' cols holds pairs: column name, column type.
            For i As Integer = 0 To cols.Length - 1 Step 2
                Me.Columns.Add(CStr(cols(i)), CType(cols(i + 1), Type))
            Next
        End Sub

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TRow)
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As TRow
            Get
                Return CType(Me.Rows(index), TRow)
            End Get
        End Property

        Public Shadows Function NewRow() As TRow
            Return CType(MyBase.NewRow(), TRow)
        End Function
    End Class

    ''' <summary>Reads a column of a typed row: NULL gives the type's empty value.</summary>
    Public MustInherit Class TypedRow
        Inherits Global.System.Data.DataRow

        Protected Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Protected Function GetText(ByVal sCol As String) As String
            If Me.IsNull(sCol) Then Return ""
            Return CStr(Me(sCol))
        End Function

        Protected Function GetInt(ByVal sCol As String) As Integer
            If Me.IsNull(sCol) Then Return 0
            Return CInt(Me(sCol))
        End Function

        Protected Function GetBool(ByVal sCol As String) As Boolean
            If Me.IsNull(sCol) Then Return False
            Return CBool(Me(sCol))
        End Function
    End Class

    Public Class OfflineRecordServersDataTable
        Inherits TypedTable(Of OfflineRecordServersRow)

        Public Sub New()
            MyBase.New("OfflineRecordServers", "ServerID", GetType(Integer), "ServerName", GetType(String), "ServerIP", GetType(String), _
                       "UserName", GetType(String), "Password", GetType(String), "OfflineProcessShare", GetType(Integer), _
                       "IsActive", GetType(Short), "iType", GetType(Short), "iConnectionType", GetType(Short), "NORDAREXPath", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OfflineRecordServersRow(builder)
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OfflineRecordServersDataTable
        End Function
    End Class

    Public Class OfflineRecordServersRow
        Inherits TypedRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ServerID() As Integer
            Get
                Return GetInt("ServerID")
            End Get
            Set(ByVal value As Integer)
                Me("ServerID") = value
            End Set
        End Property

        Public Property ServerName() As String
            Get
                Return GetText("ServerName")
            End Get
            Set(ByVal value As String)
                Me("ServerName") = value
            End Set
        End Property

        Public Property UserName() As String
            Get
                Return GetText("UserName")
            End Get
            Set(ByVal value As String)
                Me("UserName") = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return GetText("Password")
            End Get
            Set(ByVal value As String)
                Me("Password") = value
            End Set
        End Property

        Public Property NORDAREXPath() As String
            Get
                Return GetText("NORDAREXPath")
            End Get
            Set(ByVal value As String)
                Me("NORDAREXPath") = value
            End Set
        End Property

        Public Property IsActive() As Short
            Get
                Return CShort(GetInt("IsActive"))
            End Get
            Set(ByVal value As Short)
                Me("IsActive") = value
            End Set
        End Property
    End Class

    Public Class OfflineCardDataTable
        Inherits TypedTable(Of OfflineCardRow)

        Public Sub New()
            MyBase.New("OfflineCard", "CardID", GetType(Integer), "RecordServerID", GetType(Integer), "CardNum", GetType(Integer), _
                       "iActive", GetType(Integer), "Name", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OfflineCardRow(builder)
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OfflineCardDataTable
        End Function
    End Class

    Public Class OfflineCardRow
        Inherits TypedRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property CardID() As Integer
            Get
                Return GetInt("CardID")
            End Get
            Set(ByVal value As Integer)
                Me("CardID") = value
            End Set
        End Property

        Public Property RecordServerID() As Integer
            Get
                Return GetInt("RecordServerID")
            End Get
            Set(ByVal value As Integer)
                Me("RecordServerID") = value
            End Set
        End Property

        Public Property CardNum() As Integer
            Get
                Return GetInt("CardNum")
            End Get
            Set(ByVal value As Integer)
                Me("CardNum") = value
            End Set
        End Property
    End Class

    Public Class OfflineChannelDataTable
        Inherits TypedTable(Of OfflineChannelRow)

        Public Sub New()
            MyBase.New("OfflineChannel", "ChannelID", GetType(Integer), "RecordServerID", GetType(Integer), "CardID", GetType(Integer), _
                       "ChannelNum", GetType(Integer), "Name", GetType(String), "CallCenterCo", GetType(String), _
                       "FaxDetection", GetType(Boolean), "FaxDecoding", GetType(Boolean), "OutputFileType", GetType(Integer), _
                       "MdcDetection", GetType(Boolean), "SilenceDetection", GetType(Boolean), "DeleteStars", GetType(Boolean), _
                       "SaveMode", GetType(String), "chComment", GetType(String), "chOutPhoneNum", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OfflineChannelRow(builder)
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OfflineChannelDataTable
        End Function
    End Class

    Public Class OfflineChannelRow
        Inherits TypedRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ChannelID() As Integer
            Get
                Return GetInt("ChannelID")
            End Get
            Set(ByVal value As Integer)
                Me("ChannelID") = value
            End Set
        End Property

        Public Property CardID() As Integer
            Get
                Return GetInt("CardID")
            End Get
            Set(ByVal value As Integer)
                Me("CardID") = value
            End Set
        End Property

        Public Property ChannelNum() As Integer
            Get
                Return GetInt("ChannelNum")
            End Get
            Set(ByVal value As Integer)
                Me("ChannelNum") = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return GetText("Name")
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property OutputFileType() As Integer
            Get
                Return GetInt("OutputFileType")
            End Get
            Set(ByVal value As Integer)
                Me("OutputFileType") = value
            End Set
        End Property

        Public Property FaxDetection() As Boolean
            Get
                Return GetBool("FaxDetection")
            End Get
            Set(ByVal value As Boolean)
                Me("FaxDetection") = value
            End Set
        End Property

        Public Property FaxDecoding() As Boolean
            Get
                Return GetBool("FaxDecoding")
            End Get
            Set(ByVal value As Boolean)
                Me("FaxDecoding") = value
            End Set
        End Property

        Public Property MdcDetection() As Boolean
            Get
                Return GetBool("MdcDetection")
            End Get
            Set(ByVal value As Boolean)
                Me("MdcDetection") = value
            End Set
        End Property

        Public Property SilenceDetection() As Boolean
            Get
                Return GetBool("SilenceDetection")
            End Get
            Set(ByVal value As Boolean)
                Me("SilenceDetection") = value
            End Set
        End Property

        Public Property DeleteStars() As Boolean
            Get
                Return GetBool("DeleteStars")
            End Get
            Set(ByVal value As Boolean)
                Me("DeleteStars") = value
            End Set
        End Property

        Public Property chComment() As String
            Get
                Return GetText("chComment")
            End Get
            Set(ByVal value As String)
                Me("chComment") = value
            End Set
        End Property

        Public Property chOutPhoneNum() As String
            Get
                Return GetText("chOutPhoneNum")
            End Get
            Set(ByVal value As String)
                Me("chOutPhoneNum") = value
            End Set
        End Property
    End Class
End Class

Namespace NorvivexCoDataSetTableAdapters

    ''' <summary>
    ''' Fills one table of NorvivexCoDataSet with its select command (_commandCollection(0), whose text
    ''' frmMain may extend with a Where clause) on the given connection.
    ''' </summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public MustInherit Class TableAdapterBase
        Inherits Global.System.ComponentModel.Component

        Private m_connection As SqlConnection
        Friend _commandCollection() As SqlCommand
        Private m_bClearBeforeFill As Boolean = True

        Protected Sub New(ByVal sSelect As String)
            _commandCollection = New SqlCommand() {New SqlCommand(sSelect)}
        End Sub

        Public Property Connection() As SqlConnection
            Get
                If m_connection Is Nothing Then m_connection = New SqlConnection(My.Settings.NorvivexCoConnectionString)
                Return m_connection
            End Get
            Set(ByVal value As SqlConnection)
                m_connection = value
                For Each cmd As SqlCommand In _commandCollection
                    cmd.Connection = value
                Next
            End Set
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return m_bClearBeforeFill
            End Get
            Set(ByVal value As Boolean)
                m_bClearBeforeFill = value
            End Set
        End Property

        Protected Function FillTable(ByVal dataTable As DataTable) As Integer
            _commandCollection(0).Connection = Me.Connection
            Using da As New SqlDataAdapter(_commandCollection(0))
                If m_bClearBeforeFill Then dataTable.Clear()
                Return da.Fill(dataTable)
            End Using
        End Function
    End Class

    Public Class OfflineRecordServersTableAdapter
        Inherits TableAdapterBase

        Public Sub New()
            MyBase.New("SELECT ServerID, ServerName, ServerIP, UserName, Password, OfflineProcessShare, IsActive, iType, iConnectionType, NORDAREXPath FROM dbo.OfflineRecordServers")
        End Sub

        Public Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineRecordServersDataTable) As Integer
            Return FillTable(dataTable)
        End Function
    End Class

    Public Class OfflineCardTableAdapter
        Inherits TableAdapterBase

        Public Sub New()
            MyBase.New("SELECT CardID, RecordServerID, CardNum, iActive, Name FROM dbo.OfflineCard")
        End Sub

        Public Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineCardDataTable) As Integer
            Return FillTable(dataTable)
        End Function
    End Class

    Public Class OfflineChannelTableAdapter
        Inherits TableAdapterBase

        Public Sub New()
            MyBase.New("SELECT ChannelID, RecordServerID, CardID, ChannelNum, Name, CallCenterCo, FaxDetection, FaxDecoding, OutputFileType, MdcDetection, SilenceDetection, DeleteStars, SaveMode, chComment, chOutPhoneNum FROM dbo.OfflineChannel")
        End Sub

        Public Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineChannelDataTable) As Integer
            Return FillTable(dataTable)
        End Function
    End Class
End Namespace
