Module CellLayout
    ''' <summary>
    ''' Text starts at the top left of the cell's inner box (inside its border).
    ''' </summary>
    Friend Sub GetTextOrigin(ByVal layer As Integer, ByVal cellIndex As Integer, ByRef originX As Single, ByRef originY As Single)
        Dim bounds As Rectangle
        DisplayRoutines.GetCellBounds(layer, cellIndex, bounds)
        originX = bounds.Left
        originY = bounds.Top
    End Sub
End Module
