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

    ''' <summary>
    ''' The frame border width (ClipRegionHelpers.BorderWidth) that the layers' borders take.
    ''' </summary>
    Friend Sub SetBorderWidth(ByVal width As Integer)
        ClipRegionHelpers.BorderWidth = width
    End Sub

    ''' <summary>
    ''' The item (kind 1) whose file is path, compared without case; Integer.MinValue when no item
    ''' has that file.
    ''' </summary>
    Friend Sub LookupItem(ByVal path As String, ByVal kind As Integer, ByRef id As Integer)
        id = Integer.MinValue
        If kind <> 1 OrElse ClipRegionHelpers.ClipPaths Is Nothing Then Exit Sub
        For i As Integer = 1 To ClipRegionHelpers.ClipPaths.GetUpperBound(0)
            If String.Equals(ClipRegionHelpers.ClipPaths(i), path, StringComparison.OrdinalIgnoreCase) Then
                id = i
                Exit Sub
            End If
        Next
    End Sub
End Module
