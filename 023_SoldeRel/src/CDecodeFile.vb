' Runs two background threads, both started by the constructor, that share m_DBMng and stop once
' EndDecode clears m_bContinue. The first thread scans the CallCenterFiles folder next to the
' executable and renames each new file with a state prefix. It stores every line as a raw row,
' then renames the file again. The second thread polls for rows awaiting decoding and splits each
' comma-separated message using the field positions of the incoming format. It writes back either
' a decoded record or a trash status.
Imports System.Threading

Public Class CDecodeFile


    Private m_DBMng As New CDatabaseManager
    Private m_thRead As New Thread(AddressOf OnRead)
    Private m_thDecode As New Thread(AddressOf OnDecode)
    Private m_bContinue As Boolean = True
    Private m_strFileName As String
    Private m_fileStream As System.IO.StreamReader
    Private ByteArray(3000) As Byte
    Private m_DecodedMsg As New CDatabaseManager.CMessageTable.CValue
    Private m_FormatMgr As New CMessageFormat

    Public Shared Function GetTarget() As String

        ' The trailing backslash lets callers append a folder name directly, as OnRead does with
        ' "CallCenterFiles".
        Dim Target As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If (Target(Target.Length - 1) <> "\") Then Target += "\"
        Return Target

    End Function

    ''' <summary>
    ''' Returns a file name only, without its folder; returns "" if anything fails. An empty strOldPre
    ''' prefixes strNewPre, e.g. "log.txt" becomes "_0_log.txt"; otherwise strOldPre is replaced, so
    ''' "_0_log.txt" becomes "_00_log.txt".
    ''' </summary>
    Private Function GetNewFileName(ByVal strOldPath As String, ByVal strOldPre As String, ByVal strNewPre As String) As String

        Try
            Dim strNameFile As String = My.Computer.FileSystem.GetName(strOldPath)
            If strOldPre.Length = 0 Then
                strNameFile = strNewPre + strNameFile
            Else
                strNameFile = strNameFile.Replace(strOldPre, strNewPre)
            End If
            GetNewFileName = strNameFile
        Catch ex As Exception
            GetNewFileName = ""
        End Try
    End Function

    ''' <summary>
    ''' The loop flag is checked only between full folder scans, so a scan always completes before
    ''' the thread exits.
    ''' </summary>
    Private Sub OnRead()

        While (m_bContinue)
            Dim FolderName As String = CDecodeFile.GetTarget + "CallCenterFiles"
            For index As Integer = 0 To My.Computer.FileSystem.GetFiles(FolderName).Count - 1
                m_strFileName = My.Computer.FileSystem.GetFiles(FolderName).Item(index)
                ' Any path containing one of the four state prefixes is skipped, so a file this
                ' loop has already renamed is never read twice.
                If (Not m_strFileName.Contains(TPreFileName.Under_Read)) AndAlso _
                (Not m_strFileName.Contains(TPreFileName.After_Read)) AndAlso (Not m_strFileName.Contains(TPreFileName.under_Process)) _
                AndAlso (Not m_strFileName.Contains(TPreFileName.After_Process)) Then
                    Try
                    Dim strOldPath As String = m_strFileName
                    Dim ParentPath As String = My.Computer.FileSystem.GetParentPath(strOldPath)
                    ' Renaming to "_0_" before opening marks the file as taken. RenameFile expects
                    ' a bare name, which is why GetNewFileName drops the folder and the next lines
                    ' rebuild the full path.
                    m_strFileName = GetNewFileName(strOldPath, "", TPreFileName.Under_Read)
                    My.Computer.FileSystem.RenameFile(strOldPath, m_strFileName)
                    m_strFileName = ParentPath + "\" + m_strFileName
                    m_fileStream = New System.IO.StreamReader(m_strFileName)
                    ' If a read or insert throws, the stream still closes. The outer Catch then
                    ' swallows the error, the second rename is skipped, and the file keeps its
                    ' "_0_" prefix, so later scans ignore it.
                    Try
                    While (Not (m_fileStream.EndOfStream))
                        Dim strMsg As String
                        strMsg = m_fileStream.ReadLine()
                        ' Each text line becomes one raw message row, passed with "(Local)" as the
                        ' first argument.
                        m_DBMng.AddRowInCallCenterMessageTable("(Local)", strMsg)
                    End While
                    Finally
                        m_fileStream.Close()
                    End Try
                    strOldPath = m_strFileName
                    ' The second rename marks the file as fully read.
                    m_strFileName = GetNewFileName(strOldPath, TPreFileName.Under_Read, TPreFileName.After_Read)
                    My.Computer.FileSystem.RenameFile(strOldPath, m_strFileName)
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' Four half-second sleeps give roughly a two-second pause between folder scans.
            Thread.Sleep(500)
            Thread.Sleep(500)
            Thread.Sleep(500)
            Thread.Sleep(500)
        End While
    End Sub

    Private Sub GetMsgFormats()

        Dim dataset As New DataSet()
        Try

        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub OnDecode()

        Dim delemeter() As Char = {","}
        Dim dataSetDecodeMessage As DataSet

        ' Both formats load once before polling. Only the incoming format's iOrder values are used
        ' below, to pick which split element holds each field.
        Call m_FormatMgr.GetFormat(m_FormatMgr.m_InComFormat, True, False)
        Call m_FormatMgr.GetFormat(m_FormatMgr.m_OutComFormat, True, False)
        Dim strCallType As String = ""

        While (m_bContinue)
            dataSetDecodeMessage = New DataSet()
            Call m_DBMng.GetMessageTableForDecoding(dataSetDecodeMessage)
            Try
                Dim nRowNumber As Integer = dataSetDecodeMessage.Tables(0).Rows.Count
                If (nRowNumber <> 0) Then
                    Dim strRawMessage As String = ""
                    Dim strAry() As String = Nothing
                    For iRow As Integer = 0 To nRowNumber - 1
                        strRawMessage = dataSetDecodeMessage.Tables(0).Rows(iRow).Item("RawMessage")
                        Call ResetDecodedMsgStruct()
                        ' For example, "a,b,c" yields three elements; an iOrder past the end
                        ' throws.
                        strAry = strRawMessage.Split(delemeter)
                        m_DecodedMsg.nMessageID = dataSetDecodeMessage.Tables(0).Rows(iRow).Item("MessageID")
                        ' A date or time that does not parse marks the record as trash.
                        Try
                            m_DecodedMsg.nStartDate = Integer.Parse(strAry(m_FormatMgr.m_InComFormat.DateMsgStruct.iOrder))
                            ' Colons are stripped from element 1, so a time such as "12:34:56"
                            ' parses as 123456 when the time field sits at index 1.
                            strAry(1) = (strAry(1).Replace(":", ""))
                            m_DecodedMsg.nStartTime = Integer.Parse(strAry(m_FormatMgr.m_InComFormat.TimeMsgStruct.iOrder))
                        Catch ex As Exception
                            ' This path only changes the status by MessageID; no decoded fields
                            ' are written.
                            m_DBMng.UpdateStatusOfMessageTable(m_DecodedMsg.nMessageID, TStatusMessage.Trash)
                            Continue For
                        End Try
                        m_DecodedMsg.strCallerID = strAry(m_FormatMgr.m_InComFormat.CIDStruct.iOrder)
                        m_DecodedMsg.strCallNumber = strAry(m_FormatMgr.m_InComFormat.NumberMsgStruct.iOrder)

                        Try
                            ' Element 10 is upper-cased with spaces removed, so " i" becomes "I".
                            ' Only I, B or G continue. If element 10 does not exist, the exception
                            ' is swallowed and the row proceeds as accepted.
                            strCallType = strAry(10).ToUpper().Replace(" ", "")
                            If (strCallType <> "I" AndAlso strCallType <> "B" AndAlso strCallType <> "G") Then
                                m_DecodedMsg.nStartus = TStatusMessage.Trash
                                m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                                Continue For
                            End If
                        Catch ex As Exception

                        End Try

                        Try
                            ' A missing or non-numeric duration or ring value stays 0 from the
                            ' reset.
                            m_DecodedMsg.nDuration = Integer.Parse(strAry(m_FormatMgr.m_InComFormat.DurationMsgStruct.iOrder))
                        Catch ex As Exception

                        End Try
                        Try
                            m_DecodedMsg.nRing = Integer.Parse(strAry(m_FormatMgr.m_InComFormat.RingMsgStruct.iOrder))
                        Catch ex As Exception

                        End Try
                        Try
                            ' For a field like "X(A:12)", splitting on "(" leaves "A:12)",
                            ' removing ")" gives "A:12", and splitting on ":" stores "12". strAry
                            ' is overwritten here, but no later line reads the original fields.
                            If (strAry(m_FormatMgr.m_InComFormat.CoMsgStruct.iOrder).Contains("(") AndAlso _
                                strAry(m_FormatMgr.m_InComFormat.CoMsgStruct.iOrder).Contains(":")) Then
                                strAry = (strAry(m_FormatMgr.m_InComFormat.CoMsgStruct.iOrder)).Split("(")
                                m_DecodedMsg.strCo = strAry(strAry.Length - 1).Replace(")", "")
                                strAry = (m_DecodedMsg.strCo).Split(":")
                                m_DecodedMsg.strCo = strAry(1)
                            Else
                                m_DecodedMsg.nStartus = TStatusMessage.Trash
                                m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                                Continue For
                            End If
                        Catch ex As Exception
                            ' An exception while extracting this field is treated like a malformed
                            ' value and stored as trash.
                            m_DecodedMsg.nStartus = TStatusMessage.Trash
                            m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                            Continue For
                        End Try

                        ' Every row reaching this point is stored as an incoming, external,
                        ' non-transfer call with status Decoded.
                        m_DecodedMsg.nDirection = TDirection.Incomming
                        m_DecodedMsg.strExt = ""
                        m_DecodedMsg.bIsInternal = False
                        m_DecodedMsg.bIsTransfer = False
                        m_DecodedMsg.nRelatedID = 0
                        m_DecodedMsg.nStartus = TStatusMessage.Decoded
                        m_DBMng.UpdateDecodedMessageTable(m_DecodedMsg)
                    Next
                End If
            Catch ex As Exception

            End Try
            ' The outer Catch swallows errors for the whole pass; about one second passes before
            ' the next poll.
            Thread.Sleep(500)
            Thread.Sleep(500)
        End While
    End Sub

    ''' <summary>
    ''' m_DecodedMsg is shared across rows, so without this reset a field that fails to parse would
    ''' keep the previous row's value.
    ''' </summary>
    Private Sub ResetDecodedMsgStruct()

        m_DecodedMsg.nMessageID = 0
        m_DecodedMsg.nStartus = TStatusMessage.Raw
        m_DecodedMsg.nStartDate = 0
        m_DecodedMsg.nStartTime = 0
        m_DecodedMsg.strExt = ""
        m_DecodedMsg.strCo = ""
        m_DecodedMsg.nDirection = TDirection.Incomming
        m_DecodedMsg.strCallNumber = ""
        m_DecodedMsg.strCallerID = ""
        m_DecodedMsg.nRing = 0
        m_DecodedMsg.nDuration = 0
        m_DecodedMsg.bIsInternal = False
        m_DecodedMsg.bIsTransfer = False
        m_DecodedMsg.bIsNotAnswer = False
        m_DecodedMsg.nRelatedID = 0
    End Sub

    ''' <summary>
    ''' Both threads notice the flag only at their next loop check, after finishing the current pass
    ''' and its sleeps; nothing here waits for them to end.
    ''' </summary>
    Public Sub EndDecode()

        m_bContinue = False
    End Sub

    Public Sub New()

        ' The connection and tables are prepared before either thread starts, because both threads
        ' use m_DBMng at once. Constructing an instance therefore begins processing immediately.
        m_DBMng.OpenConnection()
        m_DBMng.CreateCallCenterTables()
        m_thRead.Start()
        m_thDecode.Start()
    End Sub

End Class

''' <summary>
''' These prefixes mark a file's progress through the pipeline and are matched by substring against
''' full paths in OnRead.
''' </summary>
Public Class TPreFileName

    Public Shared Under_Read As String = "_0_"
    Public Shared After_Read As String = "_00_"
    Public Shared under_Process As String = "_000_"
    Public Shared After_Process As String = "_0000_"
End Class
