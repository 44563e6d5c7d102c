Module SelectionHelpers
    ''' <summary>
    ''' The selected item, or ClipRegionHelpers.NoSelection (-1) when none is selected.
    ''' </summary>
    Friend Sub GetSelectedIndex(ByRef index As Integer)
        index = ClipRegionHelpers.SelectedIndex
    End Sub
End Module
