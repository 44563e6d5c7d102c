Module ShapeMetrics
    ''' <summary>
    ''' The size of a kind-24 object in size mode 1: the canvas scaled by size-table entry
    ''' sizeIndex, at the display zoom (mode 2 takes the whole canvas less its margins).
    ''' </summary>
    Friend Sub GetShapeSize(ByVal sizeIndex As Integer, ByRef width As Integer, ByRef height As Integer)
        Dim scale As Single = FontCatalog.Sizes(sizeIndex).Scale
        width = CInt(ClipRegionHelpers.CanvasWidth * scale / DisplaySettings.ZoomFactor)
        height = CInt(ClipRegionHelpers.CanvasHeight * scale / DisplaySettings.ZoomFactor)
    End Sub
End Module
