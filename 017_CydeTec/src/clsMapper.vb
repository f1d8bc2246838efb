''' <summary>
''' Holds one public TCallCenterMessage field, m_TC, and an empty constructor.
''' </summary>
Public Class clsMapper
    Public m_TC As TCallCenterMessage
    Public Sub New()


    End Sub
End Class
