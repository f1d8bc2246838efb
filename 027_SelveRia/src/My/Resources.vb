Namespace My.Resources
    ''' <summary>
    ''' The part's resources. No .resx came with the code: the images the forms load are blank
    ''' placeholders.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property Zoom6() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
