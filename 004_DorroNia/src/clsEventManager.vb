''' <summary>
''' Hands an event (from the centralizer client control or from a pop-up) to the pop-up manager
''' (ucIconWindows.m_MainMgr) as a clsRecMessage; 017's clsEventManager is the same for its MsgType.
''' The server's "$" (its dots as the console sends them) turns back into ".". Where no
''' ucIconWindows runs the pop-ups, the main client (017) owns them: OnMessage hands it the message.
''' </summary>
Public Class clsEventManager
    Public Shared Event OnMessage(ByVal mtype As ObneTorClient.EventType, ByVal server As String, ByVal sCardNumOrName As String, ByVal sChannelNumOrCompany As String, ByVal sNumberOrIconIdOrSaveType As String, ByVal obj As Object, ByVal sChn As String, ByVal sRef As String)
    Public Sub New()

    End Sub
    Public Sub AddMessage(ByVal mtype As ObneTorClient.EventType, ByVal server As String, _
                          Optional ByVal sCardNumOrName As String = "", Optional ByVal sChannelNumOrCompany As String = "", _
                          Optional ByVal sNumberOrIconIdOrSaveType As String = "", Optional ByVal obj As Object = Nothing, _
                          Optional ByVal sChn As String = "", Optional ByVal sRef As String = "")
        Try
            server = server.Replace("$", ".")

            Dim lre As New clsRecMessage
            lre.Type = mtype
            lre.sCardNumOrName = sCardNumOrName
            lre.sChannelNumOrCompany = sChannelNumOrCompany
            lre.sNumberOrIconIdOrSaveType = sNumberOrIconIdOrSaveType
            lre.Obj = obj
            lre.strChannelName = sChn
            lre.Refrence = sRef
            lre.Server = server

            If ucIconWindows.m_MainMgr IsNot Nothing Then ucIconWindows.m_MainMgr.GiveMassage(lre) Else RaiseEvent OnMessage(mtype, server, sCardNumOrName, sChannelNumOrCompany, sNumberOrIconIdOrSaveType, obj, sChn, sRef)
        Catch ex As Exception
            ucIconWindows.AddLog(ex.Message & " in AddMessage ", "clsEventManager")
        End Try

    End Sub
End Class
