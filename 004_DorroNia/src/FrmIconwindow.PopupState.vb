Partial Class frmIconwindow
    ''' <summary>Set by the main client's pop-up manager on the windows it keeps until on hook.</summary>
    Public m_bFixed As Boolean
    ''' <summary>Live-listening state that the main client's pop-up manager sets and colours.</summary>
    Friend chkOnlinePlay As New System.Windows.Forms.CheckBox
End Class
