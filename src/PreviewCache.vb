Module PreviewCache
    Friend Bitmap As Bitmap
    Friend RenderedVersion As Integer
End Module
