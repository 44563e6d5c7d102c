Module MarkerDrawing
    ''' <summary>
    ''' Draws the current marker (from the marker set in use, as the toolbar page draws it) in the
    ''' top right corner of cell cellId, MarkerWidth by MarkerHeight.
    ''' </summary>
    Friend Sub DrawMarker(ByVal cellId As Integer)
        Dim cellBounds As Rectangle
        Dim markerImage As Image
        CellGeometry.GetCellRectangle(5, cellId, cellBounds)
        If ClipRegionHelpers.UseFirstMarkerSet Then
            markerImage = ColorBuffers.Icons.PrimaryMarkers.Images(IndexTable.MarkerIndex)
        Else
            markerImage = ColorBuffers.Icons.SecondaryMarkers.Images(ExportState.MarkerIndex)
        End If
        ClipRegionHelpers.Graphics2.DrawImage(markerImage, New Rectangle(cellBounds.Right - ClipRegionHelpers.MarkerWidth, cellBounds.Top, ClipRegionHelpers.MarkerWidth, ClipRegionHelpers.MarkerHeight))
    End Sub
End Module
