Module UndoHistory
    ''' <summary>
    ''' Forgets every undo step: counts and position back to 0, the stored regions disposed.
    ''' </summary>
    Friend Sub Clear()
        Dim i As Integer
        If ClipRegionHelpers.UndoRegions IsNot Nothing Then
            For i = 0 To ClipRegionHelpers.UndoRegions.Length - 1
                If ClipRegionHelpers.UndoRegions(i) IsNot Nothing Then ClipRegionHelpers.UndoRegions(i).Dispose()
                ClipRegionHelpers.UndoRegions(i) = Nothing
            Next
        End If
        ClipRegionHelpers.UndoIndex = 0
        ClipRegionHelpers.UndoCount = 0
        ClipRegionHelpers.UndoTotal = 0
        ClipRegionHelpers.UndoPosition = 0
        ClipRegionHelpers.UndoAction = 0
        ClipRegionHelpers.UndoAvailable = False
    End Sub
End Module
