Public Class CellLayoutTests
    <Fact>
    Public Sub LayerViewSizeSetsEveryGridEdgeAndKeepsTheMinimumCell()
        CellLayout.Apply(24)
        Assert.Equal(48, ClipRegionHelpers.ColumnPositions(2))
        Assert.Equal(72, ClipRegionHelpers.RowPositions(3))
        CellLayout.Apply(4)
        Assert.Equal(2 * ClipRegionHelpers.MinCellWidth, ClipRegionHelpers.ColumnPositions(2))
    End Sub
End Class
