Module CellInvalidator
    ''' <summary>
    ''' The main window repaints the box of cell cellIndex (ClipRegionHelpers.CellBounds) on layer,
    ''' -1 standing for every layer; changed tells whether anything was marked.
    ''' </summary>
    Friend Sub Invalidate(ByVal layer As Integer, ByVal cellIndex As Integer, ByRef changed As Boolean)
        changed = False
        If layer <> -1 AndAlso layer <> ExportState.CurrentLayer Then Exit Sub
        Dim bounds As Rectangle = ClipRegionHelpers.CellBounds(cellIndex)
        If bounds.IsEmpty OrElse TimingState.MainWindow Is Nothing Then Exit Sub
        TimingState.MainWindow.Invalidate(bounds, True)
        changed = True
    End Sub
End Module
