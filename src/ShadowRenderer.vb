Module ShadowRenderer
    ''' <summary>
    ''' The shadow's drawing points (top-left, top-right, bottom-left) at its zoom, angle and offset,
    ''' as DrawImage takes them.
    ''' </summary>
    Friend Sub Rebuild()
        Dim corners(3) As Point
        CornerMath.ComputeCorners(ShadowLayer.Image, ItemSizing.ShadowWidth, MapDocumentSettings.ShadowHeight, Transform.Zoom, AudioFileFilters.ShadowAngle, ShadowOffset.X, PreviewSettings.ShadowOffsetY, corners)
        FontDefaults.ShadowPoints(0) = corners(0)
        FontDefaults.ShadowPoints(1) = corners(1)
        FontDefaults.ShadowPoints(2) = corners(2)
    End Sub
End Module
