Module ImageGeometry
    ''' <summary>
    ''' The area a tile's image fills: the cell of style styleIndex (layer 1, inside its border),
    ''' shrunk by 3 more on every side when the style has a frame, as TileDrawing leaves it.
    ''' </summary>
    Friend Sub GetImageRectangle(ByVal styleIndex As Integer, ByRef bounds As Rectangle)
        DisplayRoutines.GetCellBounds(1, styleIndex, bounds)
        If TileStyles.Styles(styleIndex).HasFrame Then RectangleHelpers.Deflate(3, bounds)
    End Sub
End Module
