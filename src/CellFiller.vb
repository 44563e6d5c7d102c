Module CellFiller
    ''' <summary>
    ''' Fills a column cell with the column's draw colour; its axis colour frames the cell and its
    ''' grid colour draws the lines over the fill.
    ''' </summary>
    Friend Sub FillCell(ByVal columnIndex As Integer, ByVal bounds As Rectangle)
        Dim brush As New SolidBrush(TableDefaults.Columns(columnIndex).DrawColor)
        ClipRegionHelpers.Graphics2.FillRectangle(brush, bounds)
        brush.Dispose()
    End Sub
End Module
