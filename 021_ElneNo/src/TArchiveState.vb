''' <summary>
''' Result of one archive step. DelteInCatables and NotAccessToDeleting are the delete refusals.
''' </summary>
Friend Enum TArchiveState
    Success
    Repeated
    [Error]
    DelteInCatables
    NotAccessToDeleting
End Enum

''' <summary>
''' One call as the archive store keeps it (the fields of the archive store's CallInfo table).
''' </summary>
Friend Class TAccess
    Public nID As Integer
    Public nCallType As Integer
    Public nDuration As Integer
    Public nEndSaveMode As Integer
    Public nFilesCount As Integer
    Public nCallerIDType As Integer
    Public nIsFax As Integer
    Public nRingCount As Integer
    Public nStartSaveDateGregorian As Integer
    Public nStartSaveDatePersian As Integer
    Public nStartSaveMode As Integer
    Public nStartSaveTime As Integer
    Public nWeekDay As Integer
    Public nIsMark As Integer
    Public nLock As Integer
    Public nIsUsed As Integer
    Public strCallerID As String = ""
    Public strCallNumbers As String = ""
    Public strChannelName As String = ""
    Public strComment As String = ""
    Public strPath As String = ""
    Public strMdc As String = ""
    Public strRecordServerName As String = ""
    Public strSubscriber As String = ""
    Public strFileName As String = ""
    Public strExt As String = ""
End Class

''' <summary>
''' The caller-id clean-up of the records list (017 clsRecord.CheckFSK), for the archived caller id.
''' </summary>
Friend Class clsRecord
    Public Shared bDecodeFSK As Boolean = False

    Public Function CheckFSK(ByVal sPure As String) As String
        Dim sCheck As String

        sCheck = sPure
        Try
            ' When decoding is on, only the text after the last lowercase "n" is kept, or after
            ' the last "N" if there is no lowercase one. "12n345" gives "345".
            If bDecodeFSK AndAlso (sPure.Contains("n") OrElse sPure.Contains("N")) Then
                Dim index As Integer = sPure.LastIndexOf("n")
                If index >= 0 Then
                    sCheck = sPure.Substring(index + 1)
                Else
                    index = sPure.LastIndexOf("N")
                    If index >= 0 Then
                        sCheck = sPure.Substring(index + 1)
                    End If
                End If
            End If
        Catch
        End Try

        Return sCheck
    End Function
End Class
