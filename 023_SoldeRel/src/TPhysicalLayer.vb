''' <summary>
''' One physical link, a TCP client plus its settings value; OnStop disables that client's
''' connections and commands.
''' </summary>
Public Structure TPhysicalLayer
    Public TcpClient As clsClient
    Public Info As CDatabaseManager.CGeneralSettingTable.CValue
End Structure
