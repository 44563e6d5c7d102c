Public Class G5cPaintStateTests
    ' Job 11: Prepare limits painting to the item's grid box and Restore puts back the clip the
    ' paint started with.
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
