''' <summary>
''' The COM-port setting of each physical layer, one row per machine (ServerName = computer name) in
''' CallCenterComSetting. Each call opens its own connection.
''' </summary>
Public Class clsDatabase
    Public Const tName As String = "CallCenterComSetting"
    Private m_strConnectionString As String

    Public Sub New(ByVal strConnectionString As String)
        m_strConnectionString = strConnectionString
    End Sub

    ''' <summary>
    ''' Creates the table when it is missing (a failed CREATE means it exists) and gives this machine
    ''' its default row (COM1, 9600, 8 data bits, no handshake, no parity, one stop bit).
    ''' </summary>
    Public Sub CreateTable()
        Using connection As New SqlConnection(m_strConnectionString)
            connection.Open()
            Dim command As New SqlCommand("CREATE TABLE [dbo].[CallCenterComSetting] ( " &
                        "  [ID]          [int] IDENTITY (1, 1)   NOT NULL , " &
                        "  [ServerName]  [nvarchar] (50)         NOT NULL , " &
                        "  [PortName]    [nvarchar] (100)        NOT NULL , " &
                        "  [BaudRate]    [int]                   NOT NULL , " &
                        "  [DataBit]     [int]                   NOT NULL , " &
                        "  [HandShake]   [int]                   NOT NULL , " &
                        "  [Parity]      [int]                   NOT NULL , " &
                        "  [StopBit]     [int]                   NOT NULL , " &
                        "  CONSTRAINT [PK_CallCenterComSetting] PRIMARY KEY CLUSTERED ([ID]) " &
                        ") ON [PRIMARY]", connection)
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End Using
        If GetSetting() Is Nothing Then
            Dim v As New TComSettingItems
            Using connection As New SqlConnection(m_strConnectionString)
                connection.Open()
                Dim command As New SqlCommand("INSERT INTO CallCenterComSetting (ServerName, PortName, BaudRate, DataBit, HandShake, Parity, StopBit) " &
                                              "VALUES (@ServerName, @PortName, @BaudRate, @DataBit, @HandShake, @Parity, @StopBit)", connection)
                AddValues(command, v)
                command.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>This machine's setting, or Nothing when it has no row or the read fails.</summary>
    Public Function GetSetting() As TComSettingItems
        Try
            Using connection As New SqlConnection(m_strConnectionString)
                connection.Open()
                Dim command As New SqlCommand("SELECT PortName, BaudRate, DataBit, HandShake, Parity, StopBit FROM CallCenterComSetting WHERE ServerName = @ServerName", connection)
                command.Parameters.AddWithValue("@ServerName", My.Computer.Name)
                Using reader As SqlDataReader = command.ExecuteReader()
                    If Not reader.Read() Then Return Nothing
                    Dim v As New TComSettingItems
                    v.strPortName = CStr(reader("PortName"))
                    v.nBaudRate = CInt(reader("BaudRate"))
                    v.nDataBit = CInt(reader("DataBit"))
                    v.nHandShake = CInt(reader("HandShake"))
                    v.nParity = CInt(reader("Parity"))
                    v.nStopBit = CInt(reader("StopBit"))
                    Return v
                End Using
            End Using
        Catch ex As Exception
            g_LogManager.AddExceptionLog("GetSetting", ex.Message, 1)
            Return Nothing
        End Try
    End Function

    ''' <summary>Stores this machine's setting; ReadSetting applies it on its next pass.</summary>
    Public Function SetSetting(ByVal v As TComSettingItems) As Boolean
        Try
            Using connection As New SqlConnection(m_strConnectionString)
                connection.Open()
                Dim command As New SqlCommand("UPDATE CallCenterComSetting SET PortName = @PortName, BaudRate = @BaudRate, DataBit = @DataBit, " &
                                              "HandShake = @HandShake, Parity = @Parity, StopBit = @StopBit WHERE ServerName = @ServerName", connection)
                AddValues(command, v)
                Return command.ExecuteNonQuery() > 0
            End Using
        Catch ex As Exception
            g_LogManager.AddExceptionLog("SetSetting", ex.Message, 1)
            Return False
        End Try
    End Function

    Private Sub AddValues(ByVal command As SqlCommand, ByVal v As TComSettingItems)
        command.Parameters.AddWithValue("@ServerName", My.Computer.Name)
        command.Parameters.AddWithValue("@PortName", v.strPortName)
        command.Parameters.AddWithValue("@BaudRate", v.nBaudRate)
        command.Parameters.AddWithValue("@DataBit", v.nDataBit)
        command.Parameters.AddWithValue("@HandShake", v.nHandShake)
        command.Parameters.AddWithValue("@Parity", v.nParity)
        command.Parameters.AddWithValue("@StopBit", v.nStopBit)
    End Sub
End Class
