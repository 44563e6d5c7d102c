Module LayoutEngine
    ''' <summary>
    ''' Sets the preview frame to the box around marker and shadow, relative to the pointer, and
    ''' records the document version it was laid out for.
    ''' </summary>
    Friend Sub Recalculate()
        PreviewRenderer.GetOverlayBounds(FrameOffset.X, FrameOffset.Y, FrameSize.Width, BufferConfig.WriteCursor)
        PreviewCache.RenderedVersion = DocumentState.Version
    End Sub
End Module
