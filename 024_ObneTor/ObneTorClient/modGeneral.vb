''' <summary>General helpers of the control's callers (016 frmViewHDLC imports this module).</summary>
Public Module modGeneral
End Module
