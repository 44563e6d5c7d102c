Module ColumnMetrics
    ''' <summary>
    ''' Text columns keep the page margin (ExportState.PageMargin) at both sides, the column gap
    ''' (ExportState.ColumnGap) between them, and are never narrower than a cell
    ''' (ClipRegionHelpers.MinCellWidth).
    ''' </summary>
    Friend Sub GetColumnMetrics(ByRef margin As Integer, ByRef columnGap As Integer, ByRef minColumnWidth As Integer)
        margin = ExportState.PageMargin
        columnGap = ExportState.ColumnGap
        minColumnWidth = ClipRegionHelpers.MinCellWidth
    End Sub
End Module
