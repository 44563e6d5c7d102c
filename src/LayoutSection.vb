Module LayoutSection
    ''' <summary>
    ''' Reads section 9, the grid layout: the column widths 0 to MaxColumns and then the row
    ''' heights 0 to MaxRows, each an Int32; the grid positions are then rebuilt from them.
    ''' </summary>
    Friend Sub ReadLayout(ByVal reader As IO.BinaryReader)
        For i As Integer = 0 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnWidths(i) = reader.ReadInt32()
        Next
        For i As Integer = 0 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowHeights(i) = reader.ReadInt32()
        Next
        CellGeometry.Recalculate()
    End Sub
End Module
