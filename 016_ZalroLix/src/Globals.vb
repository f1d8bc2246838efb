' Exposes g_main, one project-wide frmMain reference that any code can read or assign.
Option Strict On
Option Explicit On

Public Module Globals
    Public g_main As frmMain

End Module
