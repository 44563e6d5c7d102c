Module ShapeRegions
    ''' <summary>
    ''' The region of a drawn item (codes 23, 31, 32 and 44 to 46): its box as CellBounds gives
    ''' it, never smaller than 6 by 6, as WindowUtilities.BuildCellRegion sizes cells.
    ''' </summary>
    Friend Sub BuildShapeRegion(ByVal cellType As Integer, ByVal index As Integer, ByRef region As Region)
        Dim left, top, right, bottom As Single
        CellBounds.GetCellBounds(cellType, index, left, top, right, bottom)
        region = New Region(New RectangleF(left, top, Math.Max(right - left, 6.0F), Math.Max(bottom - top, 6.0F)))
    End Sub
End Module
