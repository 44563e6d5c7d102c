Public Class G5cPaintStateTests
    ' Job 11: Prepare limits painting to the item's grid box and Restore puts back the clip the
    ' paint started with.
    <Fact>
    Public Sub PrepareAndRestorePairAroundAPaint()
        For i As Integer = 0 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnPositions(i) = i * 10
        Next
        For i As Integer = 0 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowPositions(i) = i * 10
        Next
        ReDim ToolbarStrings.Lists(1)
        ToolbarStrings.Lists(1).Column = 1 : ToolbarStrings.Lists(1).Row = 1
        ToolbarStrings.Lists(1).ColumnSpan = 1 : ToolbarStrings.Lists(1).RowSpan = 1
        Using screen As New Bitmap(40, 40)
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(screen)
            ClipRegionHelpers.Graphics2.SetClip(New Rectangle(0, 0, 30, 30))
            RegionPainter.Prepare(5, 1)
            Assert.Equal(New RectangleF(10, 10, 10, 10), ClipRegionHelpers.Graphics2.ClipBounds)
            RegionPainter.Restore(0, 0)
            Assert.Equal(New RectangleF(0, 0, 30, 30), ClipRegionHelpers.Graphics2.ClipBounds)
            ClipRegionHelpers.Graphics2.Dispose()
        End Using
    End Sub

    ' Job 6: selecting sets the selected item; hiding drops the selection.
    <Fact>
    Public Sub SelectionIsSetAndHidden()
        SelectionTools.SetSelection(3)
        Assert.Equal(3, ClipRegionHelpers.SelectedIndex)
        ClipRegionHelpers.HasSelection = True
        SelectionTools.HideAll()
        Assert.Equal(ClipRegionHelpers.NoSelection, ClipRegionHelpers.SelectedIndex)
        Assert.False(ClipRegionHelpers.HasSelection)
    End Sub
End Class
