''' <summary>
''' Hands an event (from the centralizer client control or from a pop-up) to the pop-up manager
''' (ucIconWindows.m_MainMgr) as a clsRecMessage; 017's clsEventManager is the same for its MsgType.
''' The server's "$" (its dots as the console sends them) turns back into ".".
''' </summary>
Public Class clsEventManager
    Public Sub New()

    End Sub
    Public Sub AddMessage(ByVal mtype As ObneTorClient.EventType, ByVal server As String, _
                          Optional ByVal lm As String = "", Optional ByVal lp As String = "", _
                          Optional ByVal lr As String = "", Optional ByVal obj As Object = Nothing, _
                          Optional ByVal sChn As String = "", Optional ByVal sRef As String = "")
        Try
            server = server.Replace("$", ".")

            Dim lre As New clsRecMessage
            lre.Type = mtype
            lre.sCardNumOrName = lm
            lre.sChannelNumOrCompany = lp
            lre.sNumberOrIconIdOrSaveType = lr
            lre.Obj = obj
            lre.strChannelName = sChn
            lre.Refrence = sRef
            lre.Server = server

            If ucIconWindows.m_MainMgr IsNot Nothing Then ucIconWindows.m_MainMgr.GiveMassage(lre)
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message & " in AddMessage ", "clsEventManager")
        End Try

    End Sub
End Class
