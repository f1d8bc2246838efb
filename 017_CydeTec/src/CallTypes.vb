' The call types of the CallType column of the call tables, under the names the lists use.
Namespace Norvivex.Common
    Public Class g_Const
        Public Enum enmCallType
            enmct_Manual = 0
            enmct_Miss = &H10
            enmct_InComing = &H11
            enmct_OutGoing = &H20
        End Enum
    End Class
End Namespace

Namespace TFSClientTraffic
    Public Enum CallType
        None = 0
        MissCall = &H10
        IncomingCall = &H11
        OutgoingCall = &H20
    End Enum
End Namespace

Namespace CDataNameOfSubject
    Public Class CCallWindow
        Public Class CCall_Type
            ''' <summary>The colour of a call type as GetCallType names it ("MissedCall", "Incoming", ...).</summary>
            Public Shared Function GetColor(ByVal sCallType As String) As Color
                Select Case sCallType
                    Case "MissedCall"
                        Return Color.FromArgb(255, 200, 200)
                    Case "Incoming"
                        Return Color.FromArgb(200, 255, 200)
                    Case "Outgoing"
                        Return Color.FromArgb(200, 220, 255)
                    Case Else
                        Return Color.White
                End Select
            End Function
        End Class
    End Class
End Namespace
