Module Frame
    ''' <summary>
    ''' A (kind, id) pair has left a selection list: when it was the active object, no object is
    ''' active any more (kind 0, id -1, as an empty entry); the selection remains while pairs do.
    ''' </summary>
    Friend Sub ReleaseSelection(ByVal kind As Integer, ByVal id As Integer)
        If ClipRegionHelpers.ActiveObjectKind = kind AndAlso ClipRegionHelpers.ActiveObjectIndex = id Then
            ClipRegionHelpers.ActiveObjectKind = 0
            ClipRegionHelpers.ActiveObjectIndex = -1
        End If
        ClipRegionHelpers.HasSelection = ClipRegionHelpers.SelectedCount > 0
    End Sub
End Module
