Module LayoutHelpers
    ''' <summary>
    ''' The rectangle of one grid cell: from its column and row positions to those of the next
    ''' column and row.
    ''' </summary>
    Friend Sub GetCellBounds(ByVal column As Integer, ByVal row As Integer, ByRef bounds As Rectangle)
        bounds = Rectangle.FromLTRB(ClipRegionHelpers.ColumnPositions(column), ClipRegionHelpers.RowPositions(row), ClipRegionHelpers.ColumnPositions(column + 1), ClipRegionHelpers.RowPositions(row + 1))
    End Sub

    ''' <summary>
    ''' Before the view is resized: the canvas is to be redrawn once the new size is laid out.
    ''' </summary>
    Friend Sub BeginResize()
        RenderFlags.NeedsRedraw = True
    End Sub
End Module
