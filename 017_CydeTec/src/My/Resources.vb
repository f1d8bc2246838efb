Namespace My.Resources
    ''' <summary>
    ''' The part's images. No .resx came with the code: each image is a blank placeholder bitmap.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property DeleteHS() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property Wmploc_015() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property Benjigarner_Softdimension_Excel() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property NoAvtapiOffLine() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property AvtapiOffLine() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
