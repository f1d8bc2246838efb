''' <summary>
''' Bentar khabar mikone 
''' </summary>
Public Class clsEventManager
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Packs the arguments into a new clsRecMessage and hands it to g_main.m_MainMgr.GiveMassage;
    ''' omitted text arguments arrive as empty strings.
    ''' </summary>
    Public Sub AddMessage(ByVal mtype As MsgType, ByVal server As String, _
                          Optional ByVal lm As String = "", Optional ByVal lp As String = "", _
                          Optional ByVal lr As String = "", Optional ByVal obj As Object = Nothing, _
                          Optional ByVal sChn As String = "", Optional ByVal sRef As String = "")

        ' Any exception raised while building or delivering the message is logged at Mediume level
        ' and swallowed, so callers never see it.
        Try


            ' A Nothing server throws here. The exception is logged at 120 and not rethrown.
            server = server.Replace("$", ".")

            Dim oMsg As New clsRecMessage
            oMsg.Type = mtype
            oMsg.strlm = lm
            oMsg.strlp = lp
            oMsg.strlr = lr
            oMsg.Obj = obj
            oMsg.strChannelName = sChn
            oMsg.Refrence = sRef

            ' Each "$" has already become ".", so "a$b" is stored as "a.b".
            oMsg.Server = server
            ' If m_MainMgr is Nothing, the message is dropped without any log entry.
            If g_main.m_MainMgr IsNot Nothing Then g_main.m_MainMgr.GiveMassage(oMsg)

        Catch ex As Exception
            g_main.p_LogMgr.Addlog(ex.Message & " in AddMessage ", EnumMdl.enmLogState.Mediume)
        End Try

    End Sub
End Class
