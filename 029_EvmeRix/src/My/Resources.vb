Namespace My.Resources
    ''' <summary>
    ''' The part's images. No resource file exists, so each image is a blank placeholder of the size
    ''' the forms show it at.
    ''' </summary>
    Friend Module Resources
        Private Function Blank(ByVal w As Integer, ByVal h As Integer) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(w, h)
        End Function

        Friend ReadOnly Property warning() As System.Drawing.Bitmap
            Get
                Return Blank(16, 16)
            End Get
        End Property

        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Return Blank(16, 16)
            End Get
        End Property

        Friend ReadOnly Property wab() As System.Drawing.Bitmap
            Get
                Return Blank(48, 48)
            End Get
        End Property

        Friend ReadOnly Property _4964308() As System.Drawing.Bitmap
            Get
                Return Blank(32, 32)
            End Get
        End Property

        Friend ReadOnly Property wabIcon() As System.Drawing.Icon
            Get
                Return System.Drawing.Icon.FromHandle(Blank(16, 16).GetHicon())
            End Get
        End Property
    End Module
End Namespace
