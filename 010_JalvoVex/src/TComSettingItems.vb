''' <summary>
''' One COM-port setting as it is stored in the database. nHandShake, nParity and nStopBit hold the
''' numeric values of System.IO.Ports.Handshake, Parity and StopBits.
''' </summary>
Public Class TComSettingItems
    Public strPortName As String = "COM1"
    Public nBaudRate As Integer = 9600
    Public nDataBit As Integer = 8
    Public nHandShake As Integer = 0
    Public nParity As Integer = 0
    Public nStopBit As Integer = 1
End Class
