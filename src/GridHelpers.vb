Module GridHelpers
    ''' <summary>
    ''' Sets every grid column and row back to the default cell size and rebuilds the grid
    ''' positions from them.
    ''' </summary>
    Friend Sub Reset()
        For i As Integer = 0 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnWidths(i) = ClipRegionHelpers.DefaultCellWidth
        Next
        For i As Integer = 0 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowHeights(i) = ClipRegionHelpers.DefaultCellHeight
        Next
        CellGeometry.Recalculate()
    End Sub
End Module
