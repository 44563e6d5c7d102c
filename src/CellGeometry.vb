Module CellGeometry
    ''' <summary>
    ''' The outer rectangle of an item on the layout grid. Each kind keeps its grid start and span
    ''' in its own table (GetGridSpan); the edges are the grid's column and row
    ''' positions. Any other kind gives an empty rectangle at the grid origin.
    ''' </summary>
    Friend Sub GetCellRectangle(ByVal kind As Integer, ByVal index As Integer, ByRef bounds As Rectangle)
        Dim firstColumn, firstRow, lastColumn, lastRow As Integer
        GetGridSpan(kind, index, firstColumn, firstRow, lastColumn, lastRow)
        bounds = Rectangle.FromLTRB(ClipRegionHelpers.ColumnPositions(firstColumn), ClipRegionHelpers.RowPositions(firstRow), ClipRegionHelpers.ColumnPositions(lastColumn), ClipRegionHelpers.RowPositions(lastRow))
    End Sub

    ''' <summary>
    ''' The grid columns and rows an item spans, from its kind's table.
    ''' </summary>
    Friend Sub GetGridSpan(ByVal itemKind As Integer, ByVal index As Integer, ByRef firstColumn As Integer, ByRef firstRow As Integer, ByRef lastColumn As Integer, ByRef lastRow As Integer)
        ' Each kind reads a different item table; the end column and row are start plus span. Any
        ' other kind gives 0 for all four.
        Dim column, row, columnSpan, rowSpan As Integer
        Select Case itemKind
            Case 1
                With FontCatalog.Items(index)
                    column = .Column : row = .Row : columnSpan = .ColumnSpan : rowSpan = .RowSpan
                End With
            Case 2
                With TableDefaults.Columns(index)
                    column = .X : row = .Y : columnSpan = .Width : rowSpan = .Height
                End With
            Case 3
                With ScaleItems.Items(index)
                    column = .X : row = .Y : columnSpan = .Width : rowSpan = .Height
                End With
            Case 4
                With SlideStore.Records(index)
                    column = .X : row = .Y : columnSpan = .Width : rowSpan = .Height
                End With
            Case 5
                With ToolbarStrings.Lists(index)
                    column = .Column : row = .Row : columnSpan = .ColumnSpan : rowSpan = .RowSpan
                End With
            Case 6
                With MeasurementSet.Labels(index)
                    column = .X : row = .Y : columnSpan = .Width : rowSpan = .Height
                End With
            Case 7
                With RichTextDefaults.Controls(index)
                    column = .X : row = .Y : columnSpan = .Width : rowSpan = .Height
                End With
        End Select
        firstColumn = column
        firstRow = row
        lastColumn = column + columnSpan
        lastRow = row + rowSpan
    End Sub

    Friend Sub GetCellBounds(ByVal kind As Integer, ByVal index As Integer, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        Dim bounds As Rectangle
        GetCellRectangle(kind, index, bounds)
        left = bounds.Left
        top = bounds.Top
        width = bounds.Width
        height = bounds.Height
    End Sub

    ''' <summary>
    ''' Rebuilds the grid positions from the column widths and row heights, starting at 0. A size
    ''' below the minimum counts as the minimum, so every column and row stays visible.
    ''' </summary>
    Friend Sub Recalculate()
        Dim i As Integer
        ClipRegionHelpers.ColumnPositions(0) = 0
        For i = 1 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnPositions(i) = ClipRegionHelpers.ColumnPositions(i - 1) + Math.Max(ClipRegionHelpers.ColumnWidths(i - 1), ClipRegionHelpers.MinCellWidth)
        Next i
        ClipRegionHelpers.RowPositions(0) = 0
        For i = 1 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowPositions(i) = ClipRegionHelpers.RowPositions(i - 1) + Math.Max(ClipRegionHelpers.RowHeights(i - 1), ClipRegionHelpers.MinCellHeight)
        Next i
    End Sub

    ''' <summary>
    ''' Clears the chosen (selected) flag of every cell.
    ''' </summary>
    Friend Sub ResetCells()
        Dim i As Integer
        For i = 1 To ClipRegionHelpers.PixelCount
            ClipRegionHelpers.Chosen(i) = False
        Next i
    End Sub
End Module
