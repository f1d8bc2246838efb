''' <summary>
''' No .resx came with the code, so the forms' image lists have no image stream: each gets as
''' many blank placeholder images as its designer names.
''' </summary>
Friend Module mdlBlankImages
    Friend Sub AddBlankImages(ByVal il As ImageList, ByVal n As Integer)
        For i As Integer = 1 To n
            il.Images.Add(New Bitmap(il.ImageSize.Width, il.ImageSize.Height))
        Next
    End Sub
End Module
