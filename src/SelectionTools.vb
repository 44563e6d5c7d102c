Module SelectionTools
    ''' <summary>
    ''' Makes index the selected item; ClipRegionHelpers.NoSelection (-1) selects none.
    ''' </summary>
    Friend Sub SetSelection(ByVal index As Integer)
        ClipRegionHelpers.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Drops the selection, so nothing is shown as selected.
    ''' </summary>
    Friend Sub HideAll()
        ClipRegionHelpers.SelectedIndex = ClipRegionHelpers.NoSelection
        ClipRegionHelpers.HasSelection = False
    End Sub

    ''' <summary>
    ''' Repaints the selected item, if any, so its highlight follows the current layout.
    ''' </summary>
    Friend Sub Update()
        If ClipRegionHelpers.SelectedIndex <> ClipRegionHelpers.NoSelection Then
            ScoreUpdater.RepaintItem(ClipRegionHelpers.SelectedIndex, True)
        End If
    End Sub
End Module
