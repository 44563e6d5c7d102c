Module PreviewSettings2
    Friend BackgroundColor As Color
    Friend IsPreviewReady As Boolean
    Friend PageIndexes As Integer()
    Friend PreviewBitmap As Bitmap
    Friend PreviewGraphics As Graphics
    Friend PenCount As Short
    Friend SourceDirectory As String
End Module
