Public Class G5cPaintStateTests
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
