Partial Module LayerPainter
    ''' <summary>
    ''' Fills clip on the canvas with the layer's colour.
    ''' </summary>
    Friend Sub PaintLayer(ByVal layer As Integer, ByVal clip As Region)
        Using brush As New SolidBrush(ClipRegionHelpers.LayerColors(layer))
            DrawingSurface.Canvas.FillRegion(brush, clip)
        End Using
    End Sub

    ''' <summary>
    ''' Empties the layer: its region and bounds cover nothing until it is built again.
    ''' </summary>
    Friend Sub Reset(ByVal layer As Integer)
        If ClipRegionHelpers.LayerRegions(layer) IsNot Nothing Then ClipRegionHelpers.LayerRegions(layer).Dispose()
        ClipRegionHelpers.LayerRegions(layer) = New Region()
        ClipRegionHelpers.LayerRegions(layer).MakeEmpty()
        ClipRegionHelpers.LayerBounds(layer) = Rectangle.Empty
    End Sub
End Module
