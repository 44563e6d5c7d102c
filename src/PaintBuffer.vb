Module PaintBuffer
    ''' <summary>
    ''' Replaces the paint buffer (ClipRegionHelpers.BackBuffer) with an empty one the size of the
    ''' drawing canvas.
    ''' </summary>
    Friend Sub Reset()
        If ClipRegionHelpers.BackBuffer IsNot Nothing Then ClipRegionHelpers.BackBuffer.Dispose()
        ClipRegionHelpers.BackBuffer = New Bitmap(PreviewSettings2.PreviewBitmap.Width, PreviewSettings2.PreviewBitmap.Height, PreviewSettings2.PreviewBitmap.PixelFormat)
    End Sub
End Module
