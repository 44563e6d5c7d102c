Partial Module StyleHelpers
    ''' <summary>
    ''' Applies every layer's shapes, items, events, links and marks in mode (layers 1 to
    ''' LayerCount); the links are then up to date.
    ''' </summary>
    Friend Sub ApplyMode(ByVal mode As Integer)
        Dim changed As Boolean
        For layer As Integer = 1 To ClipRegionHelpers.LayerCount
            ImageRenderer.ApplyLayer(layer, mode, changed)
        Next
        LinkTable.Dirty = False
    End Sub
End Module
