' Globals shared across the service: the TCP server, the physical-layer list, a mutex created
' unowned, and the logger.
Imports System.Threading

Module GVar


    Public g_TCPServer As clsmTCPServer
    Public g_PhysicalLayerList As New ArrayList
    Public g_mutexPhysicalLayerList As New Mutex(False)
    Public g_LogManager As New BriraTix.clsLog("SoldeRel", False, 0)

End Module
