Module LayerState
    Friend Visible As Boolean

    ''' <summary>
    ''' Empties every layer (0 to ClipRegionHelpers.MaxLayerIndex), as LayerPainter.Reset does one:
    ''' its region and bounds cover nothing until it is built again.
    ''' </summary>
    Friend Sub ClearLayers()
        Dim layer As Integer
        For layer = 0 To ClipRegionHelpers.MaxLayerIndex
            If ClipRegionHelpers.LayerRegions(layer) IsNot Nothing Then ClipRegionHelpers.LayerRegions(layer).Dispose()
            ClipRegionHelpers.LayerRegions(layer) = New Region()
            ClipRegionHelpers.LayerRegions(layer).MakeEmpty()
            ClipRegionHelpers.LayerBounds(layer) = Rectangle.Empty
        Next
    End Sub
End Module
