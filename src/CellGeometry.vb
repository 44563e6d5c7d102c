Module CellGeometry
    ''' <summary>
    ''' The outer rectangle of an item on the layout grid. Each kind keeps its grid start and span
    ''' in its own table, as TextDrawing.ComputeCenterPoint reads them; the edges are the grid's
    ''' column and row positions. Any other kind gives an empty rectangle at the grid origin.
    ''' </summary>
    Friend Sub GetCellRectangle(ByVal kind As Integer, ByVal index As Integer, ByRef bounds As Rectangle)
        Dim firstColumn, firstRow, lastColumn, lastRow As Integer
        Select Case kind
            Case 1
                With FontCatalog.Items(index)
                    firstColumn = .Column
                    firstRow = .Row
                    lastColumn = firstColumn + .ColumnSpan
                    lastRow = firstRow + .RowSpan
                End With
            Case 2
                With TableDefaults.Columns(index)
                    firstColumn = .X
                    firstRow = .Y
                    lastColumn = firstColumn + .Width
                    lastRow = firstRow + .Height
                End With
            Case 3
                With ScaleItems.Items(index)
                    firstColumn = .X
                    firstRow = .Y
                    lastColumn = firstColumn + .Width
                    lastRow = firstRow + .Height
                End With
            Case 5
                With ToolbarStrings.Lists(index)
                    firstColumn = .Column
                    firstRow = .Row
                    lastColumn = firstColumn + .ColumnSpan
                    lastRow = firstRow + .RowSpan
                End With
            Case 6
                With MeasurementSet.Labels(index)
                    firstColumn = .X
                    firstRow = .Y
                    lastColumn = firstColumn + .Width
                    lastRow = firstRow + .Height
                End With
            Case 7
                With RichTextDefaults.Controls(index)
                    firstColumn = .X
                    firstRow = .Y
                    lastColumn = firstColumn + .Width
                    lastRow = firstRow + .Height
                End With
        End Select
        bounds = Rectangle.FromLTRB(ClipRegionHelpers.ColumnPositions(firstColumn), ClipRegionHelpers.RowPositions(firstRow), ClipRegionHelpers.ColumnPositions(lastColumn), ClipRegionHelpers.RowPositions(lastRow))
    End Sub

    Friend Sub GetCellBounds(ByVal kind As Integer, ByVal index As Integer, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        Dim bounds As Rectangle
        GetCellRectangle(kind, index, bounds)
        left = bounds.Left
        top = bounds.Top
        width = bounds.Width
        height = bounds.Height
    End Sub
End Module
