Module SelectionHelpers
    ''' <summary>
    ''' The selected item, or ClipRegionHelpers.NoSelection (-1) when none is selected.
    ''' </summary>
    Friend Sub GetSelectedIndex(ByRef index As Integer)
        index = ClipRegionHelpers.SelectedIndex
    End Sub

    ''' <summary>
    ''' Makes item index of kind the selection.
    ''' </summary>
    Friend Sub SetSelection(ByVal kind As Integer, ByVal index As Integer)
        ClipRegionHelpers.SelectionKind = kind
        ClipRegionHelpers.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Drops the parts of the selection asked for: the selected item, the selected tile, the list
    ''' of selected pairs.
    ''' </summary>
    Friend Sub Reset(ByVal item As Boolean, ByVal tile As Boolean, ByVal pairs As Boolean)
        If item Then ClipRegionHelpers.SelectedIndex = ClipRegionHelpers.NoSelection
        If tile Then ClipRegionHelpers.SelectedTile = ClipRegionHelpers.NoSelection
        If pairs Then
            ClipRegionHelpers.SelectedCount = 0
            ClipRegionHelpers.HasSelection = False
        End If
    End Sub
End Module
