Public Class PaintStateTests
    ' Selecting sets the selected item; hiding drops the selection.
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
