''' <summary>
''' Reads service settings through one CNorvivexCo connection: general values from row ID 1 of
''' OfflineGeneralSetting, and channel values from the OfflineChannel row whose ChannelID matches.
''' StartWork must run first, because it creates the connection object that every getter, StopWork
''' and UpdateSetting use. Channel flags are read as Boolean and mapped to TValidation, while
''' general values are converted to each getter's return type.
''' </summary>
Public Class CSetting
    Private m_nOutputFileType As TFileType
    Private m_NorvivexCo As CNorvivexCo
    ''' <summary>
    ''' True only after a Connect call that returned True; StartWork and StopWork both clear it.
    ''' </summary>
    Private m_bOk As Boolean
    Public Sub StartWork()
        m_bOk = False

        ' The object is kept even when Connect fails, so StopWork and UpdateSetting can still call
        ' into it.
        m_NorvivexCo = New CNorvivexCo
        If m_NorvivexCo.Connect() = True Then
            g_LogFile.AddLog("Setting connected to SQL.")
            m_bOk = True
        End If
    End Sub

    ''' <summary>
    ''' StartWork must have run first, or m_NorvivexCo is Nothing and Disconnect throws.
    ''' </summary>
    Public Sub StopWork()
        m_NorvivexCo.Disconnect()
        m_bOk = False
    End Sub

#Region " General Setting "
    Public Function GetGDate() As Integer
        ' When the stored bSaveGDate converts to Integer, it is returned as it is; the second read
        ' below runs only if that conversion throws.
        Try
            Dim nValue As Integer = m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "bSaveGDate")
            Return nValue
        Catch ex As Exception
        End Try

        ' This fallback reads the value as Boolean: False gives 0, while True, or a failure of
        ' this read as well, falls through to return 1.
        Try
            Dim bValue As Boolean = m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "bSaveGDate")
            If bValue = False Then
                Return 0
            End If
        Catch ex As Exception
        End Try

        Return 1
    End Function

    Public Function GetCodeMp3() As Integer

        Return m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "CodeMp3")

    End Function

    Public Function GetModeUse() As TModeUse

        ' The stored number is taken as a TModeUse, so 0 gives UserMode and 1 gives AdminMode.
        Return CInt(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "ModeUse"))

    End Function

    Public Function GetDeleteMinCall() As Integer
        Return m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "DeleteMinCall")

    End Function

    Public Function GetHasLog() As TValidation
        ' The number converts straight to TValidation: 0 reads as No and -1 as Yes, and any other
        ' number passes through unnamed.
        Return CInt(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "HasLog"))

    End Function
#End Region

#Region " Channel Setting "
    Public Function GetFaxDetection(ByVal nChannelID As Integer) As TValidation

        Dim bValue As Boolean
        ' Each channel flag is read as Boolean and mapped to TValidation, with True giving Yes
        ' (-1) and False giving No (0); the channel getters below repeat this pattern.
        bValue = m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "FaxDetection")
        If bValue = True Then
            Return TValidation.Yes
        Else
            Return TValidation.No
        End If

    End Function

    Public Function GetFaxDecoding(ByVal nChannelID As Integer) As TValidation

        Dim bValue As Boolean
        bValue = m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "FaxDecoding")
        If bValue = True Then
            Return TValidation.Yes
        Else
            Return TValidation.No
        End If

    End Function

    Public Function GetMdcDetection(ByVal nChannelID As Integer) As TValidation

        Dim bValue As Boolean
        bValue = m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "MdcDetection")
        If bValue = True Then
            Return TValidation.Yes
        Else
            Return TValidation.No
        End If


    End Function

    Public Function GetSilenceDetection(ByVal nChannelID As Integer) As TValidation
        Dim bValue As Boolean
        bValue = m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "SilenceDetection")
        If bValue = True Then
            Return TValidation.Yes
        Else
            Return TValidation.No
        End If

    End Function

    Public Function GetDeleteStars(ByVal nChannelID As Integer) As TValidation

        Dim bValue As Boolean
        bValue = m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "DeleteStars")
        If bValue = True Then
            Return TValidation.Yes
        Else
            Return TValidation.No
        End If

    End Function

    Public Function GetOutputFileType(ByVal nChannelID As Integer) As TFileType
        ' The value is returned without mapping, so the stored number must match a TFileType
        ' value, for example 6 for mp3.
        Return m_NorvivexCo.GetValue("OfflineChannel", "ChannelID", nChannelID, "OutputFileType")

    End Function
#End Region

#Region " Archive Setting "
    ''' <summary>
    ''' The general settings the archive server (014) reads; each getter reads the stored value.
    ''' </summary>
    Public Function GetArchivePath() As String
        Dim strPath As String = CStr(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "ArchivePath"))
        ' A trailing backslash is added so callers can append a file name: D:\Arch becomes
        ' D:\Arch\, while an empty path stays empty.
        If strPath.Length > 0 AndAlso Not strPath.EndsWith("\") Then strPath &= "\"
        Return strPath
    End Function

    Public Function GetArchiveSize() As ULong
        Return CULng(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "ArchiveSize"))
    End Function

    Public Function GetMaxSqlRow() As Long
        Return CLng(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "MaxSqlRow"))
    End Function

    Public Function GetRecordDayCount() As Integer
        Dim o As Object = m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "RecordDayCount")
        ' A missing or database-null value is reported as -1 instead of throwing in CInt.
        If o Is Nothing OrElse IsDBNull(o) Then Return -1
        Return CInt(o)
    End Function

    Public Function GetSaveGreguriaanDate() As Boolean
        Return GetGDate() = 1
    End Function

    Public ReadOnly Property ServerName() As String
        Get
            Return CStr(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "ServerName"))
        End Get
    End Property

    Public ReadOnly Property UserName() As String
        Get
            Return CStr(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "UserName"))
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return CStr(m_NorvivexCo.GetValue("OfflineGeneralSetting", "ID", 1, "Password"))
        End Get
    End Property

    ''' <summary>
    ''' Reopens the settings connection, so that the next reads see the stored values afresh.
    ''' </summary>
    Public Sub UpdateSetting()
        m_NorvivexCo.Disconnect()
        ' m_bOk now reflects only this reconnect, so a failed Connect leaves it False.
        m_bOk = m_NorvivexCo.Connect()
    End Sub
#End Region


End Class
