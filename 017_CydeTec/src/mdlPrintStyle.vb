''' <summary>
''' The style that a column or row of a grid inherits, as the print classes read it. Mono's
''' DataGridViewColumn.InheritedStyle and DataGridViewRow.InheritedStyle leave out what comes from
''' the grid's DefaultCellStyle (no font, no colour); here it is filled in from the grid.
''' </summary>
Friend Module mdlPrintStyle
    Friend Function Inherited(ByVal style As DataGridViewCellStyle, ByVal dgv As DataGridView) As DataGridViewCellStyle
        If style.Font IsNot Nothing AndAlso Not style.ForeColor.IsEmpty Then Return style
        Dim s As New DataGridViewCellStyle(style)
        If s.Font Is Nothing Then s.Font = If(dgv.DefaultCellStyle.Font, dgv.Font)
        If s.ForeColor.IsEmpty Then s.ForeColor = If(dgv.DefaultCellStyle.ForeColor.IsEmpty, dgv.ForeColor, dgv.DefaultCellStyle.ForeColor)
        Return s
    End Function
End Module
