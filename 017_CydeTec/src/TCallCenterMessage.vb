''' <summary>
''' One call-center message row (CallCenterMessage), as the records list hands it to the mapper.
''' </summary>
Public Structure TCallCenterMessage
    Public m_iMessageId As Long
    Public m_iRelatedId As Long
    Public m_sName As String
    Public m_sCo As String
    Public m_sRawMessage As String
    Public m_sStartDate As String
    Public m_sPersianStartDate As String
    Public m_sStartTime As String
    Public m_sExt As String
    Public m_iDirection As Integer
    Public m_sCallNumber As String
    Public m_sCid As String
    Public m_iRing As Integer
    Public m_iDuration As Integer
    Public m_bInTransfer As Boolean
    Public m_bIsInternal As Boolean
    Public m_bIsNotanswered As Boolean
    Public m_sPalse As String
    Public m_sComment As String
End Structure
