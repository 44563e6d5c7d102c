Module CellBounds
    ''' <summary>
    ''' The edges of catalog item index on the layout grid (CellGeometry kind 1); the box does not
    ''' depend on the owner (page, cell or type code) the callers pass first.
    ''' </summary>
    Friend Sub GetCellBounds(ByVal owner As Integer, ByVal index As Integer, ByRef left As Single, ByRef top As Single, ByRef right As Single, ByRef bottom As Single)
        Dim bounds As Rectangle
        CellGeometry.GetCellRectangle(1, index, bounds)
        left = bounds.Left
        top = bounds.Top
        right = bounds.Right
        bottom = bounds.Bottom
    End Sub

    ''' <summary>
    ''' Makes tileIndex the selected tile of the page.
    ''' </summary>
    Friend Sub SelectCell(ByVal pageIndex As Integer, ByVal tileIndex As Integer)
        ClipRegionHelpers.SelectedTile = tileIndex
    End Sub

    ''' <summary>
    ''' The area to repaint (ClipRegionHelpers.DirtyRegion) becomes the current clip of Graphics2,
    ''' the cell box ClipArea.SetBounds has just set.
    ''' </summary>
    Friend Sub ResetBounds()
        If ClipRegionHelpers.DirtyRegion IsNot Nothing Then ClipRegionHelpers.DirtyRegion.Dispose()
        ClipRegionHelpers.DirtyRegion = ClipRegionHelpers.Graphics2.Clip
    End Sub
End Module
